/*
 * Holds the editable text and enum settings of one surface finish symbol as a plain property bag
 * derived from SFSymbolData, so it can go wherever that base type is expected. Every property
 * reads or writes its backing field directly, with no validation, conversion or change
 * notification, so roughness values and limits stay as raw strings. The constructor sets the six
 * string fields to empty text, while the lay, profile direction and angle fields keep their type
 * defaults until a caller sets them.
 */
using System.Runtime.CompilerServices;
using SolidWorks.Interop.swconst;

namespace DraveTra.QuaneRa.Models
{
	public class Iso21920SymbolData : SFSymbolData
	{
		private string _productionMethod;

		private string _roughnessValue1;

		private string _roughnessValue2;

		private string _roughnessValue3;

		private string _maximumRoughness;

		private string _minimumRoughness;

		/// <summary>
		/// The constructor does not set this, so a new instance reports whichever enum value is
		/// numerically zero.
		/// </summary>
		private swSFLaySym_e _directionOfLay;

		private swSFProfileDirection_e _profileDirection;

		/// <summary>
		/// Starts at 0.0, and the setter accepts any double, including negative values or NaN; no
		/// unit is fixed here.
		/// </summary>
		private double _profileAngle;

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

		public swSFProfileDirection_e ProfileDirection
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _profileDirection;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_profileDirection = value;
			}
		}

		public double ProfileAngle
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _profileAngle;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_profileAngle = value;
			}
		}

		/// <summary>
		/// Empty strings instead of null let callers read or join these values without null checks,
		/// though a setter can still store null later.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public Iso21920SymbolData()
		{
			_productionMethod = "";
			_roughnessValue1 = "";
			_roughnessValue2 = "";
			_roughnessValue3 = "";
			_maximumRoughness = "";
			_minimumRoughness = "";
		}
	}
}
