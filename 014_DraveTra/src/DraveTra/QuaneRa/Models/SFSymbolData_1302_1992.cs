/*
 * Property bag for another set of surface finish symbol fields, derived from SFSymbolData like the
 * other symbol data classes. It carries seven free-text values, including sampling length,
 * roughness spacing and material removal allowance, plus one lay direction enum from the
 * SolidWorks constants. Each accessor reads or writes its field directly with no checks, and the
 * constructor makes every string empty so a new instance never returns null text.
 */
using System.Runtime.CompilerServices;
using SolidWorks.Interop.swconst;

namespace DraveTra.QuaneRa.Models
{
	public class SFSymbolData_1302_1992 : SFSymbolData
	{
		private string _maximumRoughness;

		private string _minimumRoughness;

		/// <summary>
		/// Kept as text, so a numeric allowance and any unit or tolerance notation are stored
		/// exactly as entered and are not parsed here.
		/// </summary>
		private string _materialRemovalAllowance;

		private string _productionMethod;

		private string _samplingLength;

		private string _otherRoughnessValue;

		private string _roughnessSpacing;

		/// <summary>
		/// This is the only field the constructor leaves alone, so it holds the enum's zero value
		/// until set.
		/// </summary>
		private swSFLaySym_e _directionOfLay;

		public string MaximumRoughness
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _maximumRoughness;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_maximumRoughness = value;
			}
		}

		public string MinimumRoughness
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _minimumRoughness;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_minimumRoughness = value;
			}
		}

		public string MaterialRemovalAllowance
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _materialRemovalAllowance;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_materialRemovalAllowance = value;
			}
		}

		public string ProductionMethod
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _productionMethod;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_productionMethod = value;
			}
		}

		public string SamplingLength
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _samplingLength;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_samplingLength = value;
			}
		}

		public string OtherRoughnessValue
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _otherRoughnessValue;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_otherRoughnessValue = value;
			}
		}

		public string RoughnessSpacing
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _roughnessSpacing;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_roughnessSpacing = value;
			}
		}

		public swSFLaySym_e DirectionOfLay
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _directionOfLay;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_directionOfLay = value;
			}
		}

		/// <summary>
		/// A setter may still assign null afterwards, so the empty-string guarantee holds only
		/// until a caller overrides a value.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public SFSymbolData_1302_1992()
		{
			_maximumRoughness = "";
			_minimumRoughness = "";
			_materialRemovalAllowance = "";
			_productionMethod = "";
			_samplingLength = "";
			_otherRoughnessValue = "";
			_roughnessSpacing = "";
		}
	}
}
