/*
 * Holds the surface-finish data of the 1302 1992 variant and compares, orders and sizes symbols
 * that carry it. Init reads each text field and the lay direction from a live ISFSymbol into an
 * SFSymbolData_1302_1992. Every other method reads that data back through SymbolDataValue. IsEqual
 * and IsLT compare two symbols field by field; Sort orders a list by one chosen text field.
 * CalculateWidthHeight turns measured text widths into LeftMargin, PaddingTop and WidthValue.
 * Until an Init has stored data of this derived type, the comparisons return false and the sizing
 * leaves the margins as they were.
 */
namespace DraveTra.QuaneRa.Models {
	using System;
	using System.Collections.Generic;
	using System.Linq;
	using SolidWorks.Interop.sldworks;
	using SolidWorks.Interop.swconst;

	public class SFSymbol_1302_1992 : SFSymbol {
		/// <summary>
		/// The base Init runs first, then each text slot is read by its enum index. The data goes
		/// through the two-argument Init with the current SymbolTypeValue, so only the data
		/// changes. The inner result is not checked, so this returns true once the reads succeed.
		/// </summary>
		public override bool Init(ISFSymbol sfSymbol) {
			// First initialize the base class
			base.Init(sfSymbol);

			// Now create the object of derived class and add it to symbol.
			var data = new SFSymbolData_1302_1992() {
				MaximumRoughness = sfSymbol.GetText((int)swSurfaceFinishSymbolText_e.swSFSymbolMaximumRoughness),
				MinimumRoughness = sfSymbol.GetText((int)swSurfaceFinishSymbolText_e.swSFSymbolMinimumRoughness),
				MaterialRemovalAllowance = sfSymbol.GetText((int)swSurfaceFinishSymbolText_e.swSFSymbolMaterialRemovalAllowance),
				ProductionMethod = sfSymbol.GetText((int)swSurfaceFinishSymbolText_e.swSFSymbolProductionMethod),
				SamplingLength = sfSymbol.GetText((int)swSurfaceFinishSymbolText_e.swSFSymbolSamplingLength),
				OtherRoughnessValue = sfSymbol.GetText((int)swSurfaceFinishSymbolText_e.swSFSymbolOtherRoughnessValue),
				RoughnessSpacing = sfSymbol.GetText((int)swSurfaceFinishSymbolText_e.swSFSymbolRoughnessSpacing),
				DirectionOfLay = (swSFLaySym_e)sfSymbol.GetDirectionOfLay(),
			};
			this.Init(this.SymbolTypeValue, data);

			// we are good
			return true;
		}

		/// <summary>
		/// The type is assigned before the data check. So on data of another class, SymbolTypeValue
		/// has already changed, SymbolDataValue keeps its old object, and false is returned.
		/// </summary>
		public override bool Init(swSFSymType_e symType, SFSymbolData data) {
			// First initialize the variables of base class via inheritance
			this.SymbolTypeValue = symType;

			// Now create the object of derived class and add it to symbol.
			if (data is SFSymbolData_1302_1992) {
				this.SymbolDataValue = data;
			} else {
				return false;
			}

			// we are good
			return true;
		}

		/// <summary>
		/// This is the full comparison, with ProductionMethod included.
		/// </summary>
		public override bool IsEqual(SFSymbol symbol) {
			return IsEqual(symbol, true);
		}

		/// <summary>
		/// Equal means the same symbol type, the same texture type for the three JIS types, and
		/// every text field equal under ordinal string equality. Passing false skips
		/// ProductionMethod, which IsLT uses to find symbols that differ only there.
		/// </summary>
		public override bool IsEqual(SFSymbol symbol, bool compareProductionMethod) {
			// First compare the base class variable
			if (SymbolTypeValue != symbol.SymbolTypeValue) {
				return false;
			}

			// for JIS the surface texture has to match as well
			if ((SymbolTypeValue == swSFSymType_e.swSFJIS_Basic)
				|| (SymbolTypeValue == swSFSymType_e.swSFJIS_No_Machining)
				|| (SymbolTypeValue == swSFSymType_e.swSFJIS_Machining_Req)) {
				// Texture type is compared only for JIS types, so two non-JIS symbols with
				// different TextureTypeValue can still be equal.
				if (TextureTypeValue != symbol.TextureTypeValue) {
					return false;
				}
			}


			// Second compare the derived class variables
			var deriveObj = symbol.SymbolDataValue as SFSymbolData_1302_1992;
			// Both sides must carry derived data. If either does not, the symbols count as
			// unequal, even when neither has data.
			if (deriveObj != null) {
				var current = SymbolDataValue as SFSymbolData_1302_1992;
				if (((current) != null)) {
					if (compareProductionMethod && (current.ProductionMethod != deriveObj.ProductionMethod)) {
						return false;
					}

					if (current.MaximumRoughness != deriveObj.MaximumRoughness) {
						return false;
					}

					if (current.MinimumRoughness != deriveObj.MinimumRoughness) {
						return false;
					}

					if (current.MaterialRemovalAllowance != deriveObj.MaterialRemovalAllowance) {
						return false;
					}

					if (current.SamplingLength != deriveObj.SamplingLength) {
						return false;
					}

					if (current.OtherRoughnessValue != deriveObj.OtherRoughnessValue) {
						return false;
					}

					if (current.RoughnessSpacing != deriveObj.RoughnessSpacing) {
						return false;
					}

					if (current.DirectionOfLay != deriveObj.DirectionOfLay) {
						return false;
					}

					// All specifications found to be similar.
					return true;
				}
			}

			// either this obj or deriveObj does not exist
			return false;
		}

		/// <summary>
		/// Returns a new list and does not reorder the input. Every element must be
		/// SFSymbol_1302_1992 holding derived data, or a cast throws InvalidCastException when
		/// ToList runs. Ordering has two levels. The first puts symbols whose parsed prefix matches
		/// the chosen marker first; sortByRa picks which marker. The second orders by Wert inside
		/// each group. sortAscending reverses only the second level.
		/// </summary>
		public static List<SFSymbol> Sort(List<SFSymbol> symbolList, swSurfaceFinishSymbolText_e sortBy, bool sortByRa = true, bool sortAscending = true) {
			Func<SFSymbol_1302_1992, string> getTextToProcess = null;

			switch (sortBy) {
				case swSurfaceFinishSymbolText_e.swSFSymbolMaterialRemovalAllowance:
					getTextToProcess = (s) => ((SFSymbolData_1302_1992)s.SymbolDataValue).MaterialRemovalAllowance;
					break;
				case swSurfaceFinishSymbolText_e.swSFSymbolProductionMethod:
					getTextToProcess = (s) => ((SFSymbolData_1302_1992)s.SymbolDataValue).ProductionMethod;
					break;
				case swSurfaceFinishSymbolText_e.swSFSymbolSamplingLength:
					getTextToProcess = (s) => ((SFSymbolData_1302_1992)s.SymbolDataValue).SamplingLength;
					break;
				case swSurfaceFinishSymbolText_e.swSFSymbolOtherRoughnessValue:
					getTextToProcess = (s) => ((SFSymbolData_1302_1992)s.SymbolDataValue).OtherRoughnessValue;
					break;
				case swSurfaceFinishSymbolText_e.swSFSymbolMaximumRoughness:
					getTextToProcess = (s) => ((SFSymbolData_1302_1992)s.SymbolDataValue).MaximumRoughness;
					break;
				case swSurfaceFinishSymbolText_e.swSFSymbolMinimumRoughness:
					getTextToProcess = (s) => ((SFSymbolData_1302_1992)s.SymbolDataValue).MinimumRoughness;
					break;
				case swSurfaceFinishSymbolText_e.swSFSymbolRoughnessSpacing:
					getTextToProcess = (s) => ((SFSymbolData_1302_1992)s.SymbolDataValue).RoughnessSpacing;
					break;
				// Any other text enum value falls back to OtherRoughnessValue.
				default:
					getTextToProcess = (s) => ((SFSymbolData_1302_1992)s.SymbolDataValue).OtherRoughnessValue;
					break;
			}

			IOrderedEnumerable<SFSymbol> sortedSymbol = symbolList.OrderBy(s =>
				{
					var prefix = ParseSurfaceValue((getTextToProcess((SFSymbol_1302_1992)s))).Prefix;

					if (sortByRa) {
						return prefix == StringTable.OT6dmPHBZC(23450) ? 0 : 1;
					} else {
						return prefix == StringTable.OT6dmPHBZC(23458) ? 0 : 1;
					}
				});

			// Example, ascending: A (prefix matches, Wert 3), B (no match, Wert 1), C (matches,
			// Wert 1) have keys (0,3), (1,1), (0,1) and sort as C, A, B. Descending gives A, C, B,
			// so B stays last.
			return sortAscending ? sortedSymbol.ThenBy(i => ParseSurfaceValue(getTextToProcess((SFSymbol_1302_1992)i)).Wert).Cast<SFSymbol>().ToList() :
				sortedSymbol.ThenByDescending(i => ParseSurfaceValue(getTextToProcess((SFSymbol_1302_1992)i)).Wert).Cast<SFSymbol>().ToList();
		}

		/// <summary>
		/// Returns true in every case; if the data is not the derived type, nothing changes.
		/// LeftMargin is the largest candidate from the left-hand texts and PaddingTop the largest
		/// from the upper texts. Each candidate is a multiple of pdHeight plus measured widths. A
		/// symbol type not named in a switch keeps its old margin, but WidthValue is still
		/// recomputed from it.
		/// </summary>
		public override bool CalculateWidthHeight(ref SolidWorks.Interop.sldworks.INote poNote, double pdHeight) {
			double charWidth;
			double w1;
			double space1;
			double space2;
			double ch1;
			double ch2;
			double ch3;
			double ch4;
			double ch5;

			double factor = 1.0;
			var deriveObj = this.SymbolDataValue as SFSymbolData_1302_1992;
			if (deriveObj != null) {
				// Calculate the maximum width.
				switch (SymbolTypeValue) {
					case swSFSymType_e.swSFBasic:
					case swSFSymType_e.swSFMachining_Req:
					case swSFSymType_e.swSFDont_Machine:
						w1 = MeasureTextWidth(poNote, deriveObj.MaximumRoughness);
						ch2 = MeasureTextWidth(poNote, deriveObj.MinimumRoughness);
						ch4 = MeasureTextWidth(poNote, deriveObj.MaterialRemovalAllowance);
						// Each candidate is one text height of gap plus one text width, and the
						// margin takes the largest. Example: pdHeight 2 and widths 5, 3, 0 give
						// candidates 7, 5, 2, so LeftMargin is 7.
						ch1 = 1.0 * pdHeight + w1;
						ch3 = 1.0 * pdHeight + ch2;
						ch5 = 1.0 * pdHeight + ch4;
						this.LeftMargin = 0.0;
						if (ch1 > this.LeftMargin) {
							this.LeftMargin = ch1;
						}
						if (ch3 > this.LeftMargin) {
							this.LeftMargin = ch3;
						}
						if (ch5 > this.LeftMargin) {
							this.LeftMargin = ch5;
						}
						break;
					case swSFSymType_e.swSFJIS_No_Machining:
					case swSFSymType_e.swSFJIS_Basic:
						factor = 1.0;
						// Texture types 1 to 4 set factor 1 to 4, and any other texture keeps 1.
						// ch5 then sizes the margin to the texture mark.
						if (this.TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_1) {
							factor = 1;
						} else if (this.TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_2) {
							factor = 2;
						} else if (this.TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_3) {
							factor = 3;
						} else if (this.TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_4) {
							factor = 4;
						}
						w1 = MeasureTextWidth(poNote, deriveObj.MaximumRoughness);
						ch2 = MeasureTextWidth(poNote, deriveObj.MinimumRoughness);
						// JIS basic and no-machining count only half of each roughness width.
						ch1 = 1.0 * pdHeight + (w1 / 2.0);
						ch3 = 1.0 * pdHeight + (ch2 / 2.0);
						ch5 = factor * pdHeight / 2;
						this.LeftMargin = 0.0;
						if (ch1 > this.LeftMargin) {
							this.LeftMargin = ch1;
						}
						if (ch3 > this.LeftMargin) {
							this.LeftMargin = ch3;
						}
						if (ch5 > this.LeftMargin) {
							this.LeftMargin = ch5;
						}

						// A margin within 1E-08 of one text height is raised to two heights.
						// Example: pdHeight 2, empty texts and factor 1 give max(2, 2, 1) = 2,
						// which is below 2 + 1E-08, so LeftMargin becomes 4. With factor 3, ch5 is
						// 3, so no raise.
						if (this.LeftMargin < (1.0 * pdHeight) + 1E-08) {
							this.LeftMargin = 2.0 * pdHeight;
						}
						break;
					case swSFSymType_e.swSFJIS_Machining_Req:
						factor = 1;
						if (this.TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_1) {
							factor = 1;
						} else if (this.TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_2) {
							factor = 2;
						} else if (this.TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_3) {
							factor = 3;
						} else if (this.TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_4) {
							factor = 4;
						}
						w1 = MeasureTextWidth(poNote, deriveObj.MaximumRoughness);
						ch2 = MeasureTextWidth(poNote, deriveObj.MinimumRoughness);
						// Unlike the other JIS types, machining-required counts the full roughness
						// widths.
						ch1 = 1.0 * pdHeight + w1;
						ch3 = 1.0 * pdHeight + ch2;
						ch5 = factor * pdHeight / 2;
						this.LeftMargin = 0.0;
						if (ch1 > this.LeftMargin) {
							this.LeftMargin = ch1;
						}
						if (ch3 > this.LeftMargin) {
							this.LeftMargin = ch3;
						}
						if (ch5 > this.LeftMargin) {
							this.LeftMargin = ch5;
						}

						if (this.LeftMargin < (1.0 * pdHeight) + 1E-08) {
							this.LeftMargin = 2.0 * pdHeight;
						}
						break;
				}

				// Calculate the maximum height
				switch (SymbolTypeValue) {
					case swSFSymType_e.swSFBasic:
					case swSFSymType_e.swSFMachining_Req:
					case swSFSymType_e.swSFDont_Machine:
						space1 = MeasureTextWidth(poNote, deriveObj.ProductionMethod);
						space2 = MeasureTextWidth(poNote, deriveObj.SamplingLength);
						w1 = MeasureTextWidth(poNote, deriveObj.OtherRoughnessValue);
						charWidth = MeasureTextWidth(poNote, deriveObj.RoughnessSpacing);
						// ch3 stacks the sampling-length and other-roughness widths, plus one more
						// height as a gap when the other-roughness text has width. Example:
						// pdHeight 2 and widths 4, 3, 5, 1 give 8, 14, 3, so PaddingTop is 14, or
						// 18 with a lay symbol.
						ch1 = (2.0 * pdHeight) + space1;
						ch3 = (2.0 * pdHeight) + space2 + w1;
						if (w1 > 0) {
							ch3 += pdHeight;
						}
						ch5 = (1.0 * pdHeight) + charWidth;
						this.PaddingTop = 0.0;
						if (ch1 > this.PaddingTop) {
							this.PaddingTop = ch1;
						}
						if (ch3 > this.PaddingTop) {
							this.PaddingTop = ch3;
						}
						if (ch5 > this.PaddingTop) {
							this.PaddingTop = ch5;
						}
						// Make room for the direction of lay symbol.
						if (deriveObj.DirectionOfLay != swSFLaySym_e.swSFNone) {
							this.PaddingTop += 2 * pdHeight;
						}
						break;

					case swSFSymType_e.swSFJIS_No_Machining:
					case swSFSymType_e.swSFJIS_Basic:
						factor = 1.0;
						if (this.TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_1) {
							factor = 1;
						} else if (this.TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_2) {
							factor = 2;
						} else if (this.TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_3) {
							factor = 3;
						} else if (this.TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_4) {
							factor = 4;
						}
						w1 = MeasureTextWidth(poNote, deriveObj.MaximumRoughness);
						ch2 = MeasureTextWidth(poNote, deriveObj.MinimumRoughness);
						ch1 = (w1 / 2.0);
						ch3 = (ch2 / 2.0);
						ch5 = factor * pdHeight / 2;
						// For no-machining, the texture term is replaced by a fixed two heights,
						// whatever the factor.
						if (this.SymbolTypeValue == swSFSymType_e.swSFJIS_No_Machining) {
							ch5 = 2.0 * pdHeight;
						}
						this.PaddingTop = 0.0;
						if (ch1 > this.PaddingTop) {
							this.PaddingTop = ch1;
						}
						if (ch3 > this.PaddingTop) {
							this.PaddingTop = ch3;
						}
						if (ch5 > this.PaddingTop) {
							this.PaddingTop = ch5;
						}
						// Padding under 1E-08 needs all three candidates to be about zero, and
						// then falls back to one text height.
						if (PaddingTop < 1E-08) {
							this.PaddingTop = (1.0 * pdHeight);
						}
						break;
					case swSFSymType_e.swSFJIS_Machining_Req:
						factor = 1;
						if (this.TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_1) {
							factor = 1;
						} else if (this.TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_2) {
							factor = 2;
						} else if (this.TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_3) {
							factor = 3;
						} else if (this.TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_4) {
							factor = 4;
						}
						w1 = MeasureTextWidth(poNote, deriveObj.MaximumRoughness);
						ch2 = MeasureTextWidth(poNote, deriveObj.MinimumRoughness);
						ch1 = (2.0 * pdHeight) + (w1);
						ch3 = (2.0 * pdHeight) + (ch2);
						// The texture term here is two heights plus factor heights. Example:
						// factor 3 and pdHeight 2 give ch5 = 4 + 6 = 10.
						ch5 = (2.0 * pdHeight) + (factor * pdHeight);
						this.PaddingTop = 0.0;
						if (ch1 > this.PaddingTop) {
							this.PaddingTop = ch1;
						}
						if (ch3 > this.PaddingTop) {
							this.PaddingTop = ch3;
						}
						if (ch5 > this.PaddingTop) {
							this.PaddingTop = ch5;
						}
						break;
				}

				WidthValue = (this.LeftMargin + this.PaddingTop);
			}

			return true;
		}

		/// <summary>
		/// This is a strict less-than over the derived data. It returns false when either side
		/// lacks that data or every compared field ties. String fields use string.CompareTo, which
		/// follows the current culture, so its order need not match the ordinal equality in
		/// IsEqual.
		/// </summary>
		public override bool IsLT(SFSymbol symbol) {
			var deriveObj = symbol.SymbolDataValue as SFSymbolData_1302_1992;
			if (deriveObj != null) {
				var current = this.SymbolDataValue as SFSymbolData_1302_1992;
				if ((current != null)) {
					// Each field is checked in order. Any field that is smaller returns true at
					// once, and any field that is larger returns false at once. A field that is
					// equal passes on to the next check.
					if (current.MaximumRoughness.CompareTo(deriveObj.MaximumRoughness) != 0) {
						return current.MaximumRoughness.CompareTo(deriveObj.MaximumRoughness) < 0;
					}

					if (current.MinimumRoughness.CompareTo(deriveObj.MinimumRoughness) != 0) {
						return current.MinimumRoughness.CompareTo(deriveObj.MinimumRoughness) < 0;
					}

					if (current.MaterialRemovalAllowance.CompareTo(deriveObj.MaterialRemovalAllowance) != 0) {
						return current.MaterialRemovalAllowance.CompareTo(deriveObj.MaterialRemovalAllowance) < 0;
					}

					if (current.SamplingLength.CompareTo(deriveObj.SamplingLength) != 0) {
						return current.SamplingLength.CompareTo(deriveObj.SamplingLength) < 0;
					}

					// Values that both carry the same unit are compared by their numbers.
					string ra50 = current.OtherRoughnessValue.ToLower();
					string ra75 = deriveObj.OtherRoughnessValue.ToLower();

					// When both lowercased OtherRoughnessValue texts contain the same marker, the
					// marker is stripped and the rest is compared as numbers. Example: "9.0" and
					// "12.5" give 9 < 12.5, though string order puts "12.5" first.
					if (ra50.Contains(StringTable.OT6dmPHBZC(23314)) && ra75.Contains(StringTable.OT6dmPHBZC(23314))) {
						ra50 = ra50.Replace(StringTable.OT6dmPHBZC(23314), "").Trim();
						ra75 = ra75.Replace(StringTable.OT6dmPHBZC(23314), "").Trim();

						double dblValue50;
						double dblValue75;

						try {
							dblValue50 = Convert.ToDouble(ConvertDecimalSeparator(ra50), System.Globalization.CultureInfo.InvariantCulture);
						} catch {
							// Text that fails to parse counts as 0, so it orders before any
							// positive value.
							dblValue50 = 0;
						}

						try {
							dblValue75 = Convert.ToDouble(ConvertDecimalSeparator(ra75), System.Globalization.CultureInfo.InvariantCulture);
						} catch {
							dblValue75 = 0;
						}

						// Equal numbers fall through to RoughnessSpacing without the string
						// branch. So "1.60" and "1.6" with the marker tie here.
						if (dblValue50 != dblValue75) {
							return dblValue50 < dblValue75;
						}
					} else if (current.OtherRoughnessValue.CompareTo(deriveObj.OtherRoughnessValue) != 0) {
						return current.OtherRoughnessValue.CompareTo(deriveObj.OtherRoughnessValue) < 0;
					}

					if (current.RoughnessSpacing.CompareTo(deriveObj.RoughnessSpacing) != 0) {
						return current.RoughnessSpacing.CompareTo(deriveObj.RoughnessSpacing) < 0;
					}

					// When the symbols differ only in ProductionMethod, the one whose
					// ProductionMethod compares greater counts as less. IsEqual(symbol, false)
					// also requires the same symbol type and, for JIS, the same texture type,
					// which the checks above do not test.
					if ((this.IsEqual(symbol, false)) && (current.ProductionMethod.CompareTo(deriveObj.ProductionMethod) > 0)) {
						return true;
					}
				}
			}

			// all the values are equal.
			// Return false
			return false;
		}
	}
}
