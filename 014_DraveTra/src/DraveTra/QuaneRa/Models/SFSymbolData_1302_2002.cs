/*
 * Property bag for a surface finish symbol variant with three separate roughness value slots,
 * maximum and minimum limits, material removal allowance and production method, all stored as
 * text, plus a lay direction enum. As in the other SFSymbolData subclasses, the accessors pass
 * values straight through, and the constructor sets each string field to empty text. Unlike
 * Iso21920SymbolData, it has a material removal allowance but no profile direction or angle.
 */
using System.Runtime.CompilerServices;
using SolidWorks.Interop.swconst;

namespace DraveTra.QuaneRa.Models
{
	public class SFSymbolData_1302_2002 : SFSymbolData
	{
		private string _materialRemovalAllowance;

		private string _productionMethod;

		/// <summary>
		/// The three numbered slots are independent strings, and nothing here requires them to be
		/// filled in order or checks that they hold numbers.
		/// </summary>
		private string _roughnessValue1;

		private string _roughnessValue2;

		private string _roughnessValue3;

		private string _maximumRoughness;

		private string _minimumRoughness;

		/// <summary>
		/// The constructor leaves this at the enum's zero value until a caller sets it.
		/// </summary>
		private swSFLaySym_e _directionOfLay;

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

		public string RoughnessValue1
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _roughnessValue1;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_roughnessValue1 = value;
			}
		}

		public string RoughnessValue2
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _roughnessValue2;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_roughnessValue2 = value;
			}
		}

		public string RoughnessValue3
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _roughnessValue3;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_roughnessValue3 = value;
			}
		}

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
		/// Empty initial text lets callers test with string.IsNullOrEmpty or append values without
		/// first guarding against null.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public SFSymbolData_1302_2002()
		{
			_materialRemovalAllowance = "";
			_productionMethod = "";
			_roughnessValue1 = "";
			_roughnessValue2 = "";
			_roughnessValue3 = "";
			_maximumRoughness = "";
			_minimumRoughness = "";
		}
	}
}
