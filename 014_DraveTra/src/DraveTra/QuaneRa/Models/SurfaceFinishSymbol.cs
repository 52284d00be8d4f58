/*
 * Models a SolidWorks surface finish symbol whose texts are kept as Iso21920SymbolData, and
 * supports comparing, ordering, sorting and sizing these symbols. The API-facing Init reads the
 * symbol's texts, lay direction and profile settings, then passes them to the second Init, which
 * stores the type and accepts only Iso21920SymbolData. IsEqual and IsLT compare those fields field
 * by field, and IsLT uses IsEqual for its final tie-break. Sort orders a list by one chosen text,
 * parsed into a prefix and a number. CalculateWidthHeight measures texts with the given note,
 * grows LeftMargin and PaddingTop, and stores their sum in WidthValue.
 */
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Runtime.CompilerServices;

namespace DraveTra.QuaneRa.Models
{
    public class SurfaceFinishSymbol : SFSymbol
    {
        /// <summary>
        /// Builds the ISO data from the API symbol and stores it. It returns true even when the
        /// second Init rejects the data.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override bool Init(ISFSymbol sfSymbol)
        {
            // Runs before the data is built, so the SymbolTypeValue passed on below is whatever
            // value is current after the base call.
            base.Init(sfSymbol);

            // Roughness, production method and extreme-roughness fields are read as raw text. Lay
            // direction and profile direction are cast from the API's integer values to their
            // enums, and ProfileAngle is copied as stored (radians, judging by the conversion done
            // in CalculateWidthHeight).
            var data = new Iso21920SymbolData
            {
                ProductionMethod = sfSymbol.GetText((int)swSurfaceFinishSymbolText_e.swSFSymbolProductionMethod),
                RoughnessValue1 = sfSymbol.GetText((int)swSurfaceFinishSymbolText_e.swSFSymbolRoughnessValue1),
                RoughnessValue2 = sfSymbol.GetText((int)swSurfaceFinishSymbolText_e.swSFSymbolRoughnessValue2),
                RoughnessValue3 = sfSymbol.GetText((int)swSurfaceFinishSymbolText_e.swSFSymbolRoughnessValue3),
                MaximumRoughness = sfSymbol.GetText((int)swSurfaceFinishSymbolText_e.swSFSymbolMaximumRoughness),
                MinimumRoughness = sfSymbol.GetText((int)swSurfaceFinishSymbolText_e.swSFSymbolMinimumRoughness),
                DirectionOfLay = (swSFLaySym_e)sfSymbol.GetDirectionOfLay(),
                ProfileDirection = (swSFProfileDirection_e)sfSymbol.ProfileDirection,
                ProfileAngle = sfSymbol.ProfileAngle
            };
            Init(SymbolTypeValue, data);
            return true;
        }

        /// <summary>
        /// Sets the symbol type first and keeps the data only if it is Iso21920SymbolData.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override bool Init(swSFSymType_e symType, SFSymbolData data)
        {
            // The type is assigned even when the data is rejected, so a false result still leaves
            // the new type in place with the old SymbolDataValue.
            SymbolTypeValue = symType;
            if (data is Iso21920SymbolData data21920)
            {
                SymbolDataValue = data21920;
                return true;
            }
            return false;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override bool IsEqual(SFSymbol symbol)
        {
            return IsEqual(symbol, true);
        }

        /// <summary>
        /// Two symbols are equal only when their types match, JIS types also match on texture, both
        /// hold Iso21920SymbolData, and every ISO field matches. Pass false for
        /// compareProductionMethod to ignore the production method; IsLT does this for its
        /// tie-break.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override bool IsEqual(SFSymbol symbol, bool compareProductionMethod)
        {
            if (SymbolTypeValue != symbol.SymbolTypeValue)
            {
                return false;
            }
            // Texture type is compared only for the three JIS symbol types; for other types it is
            // ignored.
            if (SymbolTypeValue == swSFSymType_e.swSFJIS_Basic || SymbolTypeValue == swSFSymType_e.swSFJIS_No_Machining || SymbolTypeValue == swSFSymType_e.swSFJIS_Machining_Req)
            {
                if (TextureTypeValue != symbol.TextureTypeValue)
                {
                    return false;
                }
            }
            // If either side lacks Iso21920SymbolData, the method returns false, even when both
            // sides lack it.
            if (symbol.SymbolDataValue is Iso21920SymbolData data21920)
            {
                if (SymbolDataValue is Iso21920SymbolData data21920_2)
                {
                    // String fields are compared with != in C#, which is ordinal and
                    // case-sensitive, so "Ra 1.6" and "ra 1.6" count as different.
                    if (compareProductionMethod && data21920_2.ProductionMethod != data21920.ProductionMethod)
                    {
                        return false;
                    }
                    if (data21920_2.RoughnessValue1 != data21920.RoughnessValue1)
                    {
                        return false;
                    }
                    if (data21920_2.RoughnessValue2 != data21920.RoughnessValue2)
                    {
                        return false;
                    }
                    if (data21920_2.RoughnessValue3 != data21920.RoughnessValue3)
                    {
                        return false;
                    }
                    if (data21920_2.MaximumRoughness != data21920.MaximumRoughness)
                    {
                        return false;
                    }
                    if (data21920_2.MinimumRoughness != data21920.MinimumRoughness)
                    {
                        return false;
                    }
                    if (data21920_2.DirectionOfLay != data21920.DirectionOfLay)
                    {
                        return false;
                    }
                    if (data21920_2.ProfileDirection != data21920.ProfileDirection)
                    {
                        return false;
                    }
                    // The profile angle is compared as an exact double, with no tolerance.
                    if (data21920_2.ProfileAngle != data21920.ProfileAngle)
                    {
                        return false;
                    }
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Returns a new list ordered by the text field chosen in sortBy; the input list is not
        /// reordered. Every element must be a SurfaceFinishSymbol holding Iso21920SymbolData,
        /// because the casts in the key selectors throw otherwise.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static List<SFSymbol> Sort(List<SFSymbol> symbolList, swSurfaceFinishSymbolText_e sortBy, bool sortByRa = true, bool sortAscending = true)
        {
            // Selects the text that both sort keys parse.
            Func<SurfaceFinishSymbol, string> abc;
            switch (sortBy)
            {
                case swSurfaceFinishSymbolText_e.swSFSymbolProductionMethod:
                    abc = (SurfaceFinishSymbol s) => ((Iso21920SymbolData) s.SymbolDataValue).ProductionMethod;
                    break;
                case swSurfaceFinishSymbolText_e.swSFSymbolRoughnessValue1:
                    abc = (SurfaceFinishSymbol s) => ((Iso21920SymbolData) s.SymbolDataValue).RoughnessValue1;
                    break;
                case swSurfaceFinishSymbolText_e.swSFSymbolRoughnessValue2:
                    abc = (SurfaceFinishSymbol s) => ((Iso21920SymbolData) s.SymbolDataValue).RoughnessValue2;
                    break;
                case swSurfaceFinishSymbolText_e.swSFSymbolRoughnessValue3:
                    abc = (SurfaceFinishSymbol s) => ((Iso21920SymbolData) s.SymbolDataValue).RoughnessValue3;
                    break;
                case swSurfaceFinishSymbolText_e.swSFSymbolMaximumRoughness:
                    abc = (SurfaceFinishSymbol s) => ((Iso21920SymbolData)s.SymbolDataValue).RoughnessValue2;
                    break;
                case swSurfaceFinishSymbolText_e.swSFSymbolMinimumRoughness:
                    abc = (SurfaceFinishSymbol s) => ((Iso21920SymbolData)s.SymbolDataValue).RoughnessValue1;
                    break;
                // Material removal allowance and any value not listed above sort by
                // RoughnessValue3.
                case swSurfaceFinishSymbolText_e.swSFSymbolMaterialRemovalAllowance:
                default:
                    abc = (SurfaceFinishSymbol s) => ((Iso21920SymbolData)s.SymbolDataValue).RoughnessValue3;
                    break;
            }
            // The first key puts symbols whose parsed prefix equals the target prefix before all
            // others. The target is "Ra" when sortByRa is true and Strings.ISO_SORT_PREFIX
            // otherwise. For example, with sortByRa set, "Ra 3.2" gets key 0 and a text with any
            // other prefix gets key 1. OrderBy is stable, so ties keep their input order.
            var r = symbolList.OrderBy(s => ParseSurfaceValue(abc((SurfaceFinishSymbol)s)).Prefix == (sortByRa ? "Ra" : Strings.ISO_SORT_PREFIX) ? 0 : 1);
            // Within each prefix group, symbols are ordered by the parsed numeric part (Wert),
            // ascending or descending. Each key re-parses the text for every element.
            return (sortAscending ? r.ThenBy(s => ParseSurfaceValue(abc((SurfaceFinishSymbol)s)).Wert) : r.ThenByDescending(s => ParseSurfaceValue(abc((SurfaceFinishSymbol)s)).Wert)).Cast<SFSymbol>().ToList();
        }

        /// <summary>
        /// Computes the symbol's left margin and the part to its right (PaddingTop) from measured
        /// text widths, then stores their sum in WidthValue. It does nothing unless the data is
        /// Iso21920SymbolData, and it always returns true. Both fields are raised with Max against
        /// their current values, so repeated calls never shrink them, except for the basic ISO
        /// types, whose LeftMargin is overwritten.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override bool CalculateWidthHeight(ref INote poNote, double pdHeight)
        {
            double widthProduction
                , widthRoughness1
                , widthRoughness2
                , widthRoughness3
                , widthProfile;
            // Number of arrow widths for JIS texture types 1 to 4. Any other texture keeps the
            // default of 1.
            double widthArrow = 1;
            // Fixed space for the production method, two text heights wide; it is the base of
            // every left-margin candidate.
            double widthProductionMethod = pdHeight * 2;
            if (SymbolDataValue is Iso21920SymbolData data21920)
            {
                // First pass: left margin. Symbol types not listed in either switch leave
                // LeftMargin and PaddingTop unchanged, and WidthValue becomes their previous sum.
                switch (SymbolTypeValue)
                {
                    case swSFSymType_e.swSFBasic:
                    case swSFSymType_e.swSFMachining_Req:
                    case swSFSymType_e.swSFDont_Machine:
                        {
                            // The three basic ISO types use a fixed left margin of two text
                            // heights, whatever the texts are.
                            LeftMargin = widthProductionMethod;
                        }
                        break;
                    case swSFSymType_e.swSFJIS_No_Machining:
                    case swSFSymType_e.swSFJIS_Basic:
                        {
                            widthArrow = 1;
                            if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_1)
                                widthArrow = 1;
                            else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_2)
                                widthArrow = 2;
                            else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_3)
                                widthArrow = 3;
                            else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_4)
                                widthArrow = 4;

                            widthRoughness1 = MeasureTextWidth(poNote, data21920.RoughnessValue1);
                            widthRoughness2 = MeasureTextWidth(poNote, data21920.RoughnessValue2);

                            // For these JIS types, only half of each roughness text and half of
                            // the arrow span lie left of the symbol. Example with pdHeight 3.5:
                            // widthProductionMethod is 7, and roughness widths 4 and 6 give 9 and
                            // 10. Texture 2 gives 7 + 2 * 3.5 / 2 = 10.5, so LeftMargin becomes at
                            // least 10.5.
                            var rc1 = widthProductionMethod + widthRoughness1 / 2.0;
                            var rc2 = widthProductionMethod + widthRoughness2 / 2.0;
                            var rc3 = widthProductionMethod + widthArrow * pdHeight / 2.0;
                            LeftMargin = new[] { LeftMargin, rc1, rc2, rc3 }.Max();
                            // A margin not above one text height, within a small tolerance, is
                            // replaced by two text heights.
                            if (LeftMargin < 1 * pdHeight + 0.00000001)
                                LeftMargin = 2 * pdHeight;
                        }
                        break;
                    case swSFSymType_e.swSFJIS_Machining_Req:
                        {
                            widthArrow = 1;
                            if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_1)
                                widthArrow = 1;
                            else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_2)
                                widthArrow = 2;
                            else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_3)
                                widthArrow = 3;
                            else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_4)
                                widthArrow = 4;

                            widthRoughness1 = MeasureTextWidth(poNote, data21920.RoughnessValue1);
                            widthRoughness2 = MeasureTextWidth(poNote, data21920.RoughnessValue2);

                            // Unlike the basic JIS types, the full roughness widths are added
                            // here, while the arrow still adds only half its span.
                            var rc1 = widthProductionMethod + widthRoughness1;
                            var rc2 = widthProductionMethod + widthRoughness2;
                            var rc3 = widthProductionMethod + widthArrow * pdHeight / 2.0;
                            LeftMargin = new[] { LeftMargin, rc1, rc2, rc3 }.Max();
                            if (LeftMargin < 1 * pdHeight + 0.00000001)
                                LeftMargin = 2 * pdHeight;
                        }
                        break;
                }

                // Second pass: width right of the margin, stored in PaddingTop.
                switch (SymbolTypeValue)
                {
                    case swSFSymType_e.swSFBasic:
                    case swSFSymType_e.swSFMachining_Req:
                    case swSFSymType_e.swSFDont_Machine:
                        {
                            widthProduction = MeasureTextWidth(poNote, data21920.ProductionMethod);
                            widthRoughness1 = MeasureTextWidth(poNote, data21920.RoughnessValue1);
                            widthRoughness2 = MeasureTextWidth(poNote, data21920.RoughnessValue2);
                            widthRoughness3 = MeasureTextWidth(poNote, data21920.RoughnessValue3);

                            // aa1 repeats the production method allowance, and bb1 is one text
                            // height of spacing added to every candidate.
                            var aa1 = widthProductionMethod;
                            var bb1 = pdHeight;

                            // The profile angle text is measured only when a profile direction
                            // other than the enum default is set. The angle is converted to
                            // degrees and rounded to two places, so π/6 radians is formatted from
                            // 30.
                            if (data21920.ProfileDirection != default(swSFProfileDirection_e))
                                widthProfile = MeasureTextWidth(poNote, string.Format(Strings.ISO_PROFILE_ANGLE_FORMAT, Math.Round(RadiansToDegrees(data21920.ProfileAngle), 2)));
                            else
                                widthProfile = 0;

                            // The production method line also carries the left allowance aa1; the
                            // three roughness lines carry only their own width. Each candidate
                            // starts at two text heights and adds spacing and the profile text
                            // width.
                            var rc1 = 2 * pdHeight + widthProduction + aa1 + bb1 + widthProfile;
                            var rc2 = 2 * pdHeight + widthRoughness1 + bb1 + widthProfile;
                            var rc3 = 2 * pdHeight + widthRoughness2 + bb1 + widthProfile;
                            var rc4 = 2 * pdHeight + widthRoughness3 + bb1 + widthProfile;
                            PaddingTop = new[] { PaddingTop, rc1, rc2, rc3, rc4 }.Max();

                        }
                        break;
                    case swSFSymType_e.swSFJIS_No_Machining:
                    case swSFSymType_e.swSFJIS_Basic:
                        {
                            widthArrow = 1;
                            if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_1)
                                widthArrow = 1;
                            else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_2)
                                widthArrow = 2;
                            else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_3)
                                widthArrow = 3;
                            else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_4)
                                widthArrow = 4;

                            // JIS types size this side from the maximum and minimum roughness
                            // texts rather than the three roughness values.
                            widthRoughness1 = MeasureTextWidth(poNote, data21920.MaximumRoughness);
                            widthRoughness2 = MeasureTextWidth(poNote, data21920.MinimumRoughness);

                            var rc1 = widthProductionMethod + widthRoughness1 / 2.0;
                            var rc2 = widthProductionMethod + widthRoughness2 / 2.0;
                            var rc3 = widthProductionMethod + widthArrow * pdHeight / 2.0;
                            // For the no-machining JIS type, the arrow candidate is a fixed two
                            // text heights instead of depending on the texture.
                            if (SymbolTypeValue == swSFSymType_e.swSFJIS_No_Machining)
                                rc3 = 2 * pdHeight;
                            PaddingTop = new[] { PaddingTop, rc1, rc2, rc3 }.Max();
                            // Falls back to one text height only when all candidates and the
                            // previous value are zero or negative.
                            if (PaddingTop < 0.00000001)
                                PaddingTop = 1 * pdHeight;
                        }
                        break;
                    case swSFSymType_e.swSFJIS_Machining_Req:
                        {
                            widthArrow = 1;
                            if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_1)
                                widthArrow = 1;
                            else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_2)
                                widthArrow = 2;
                            else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_3)
                                widthArrow = 3;
                            else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_4)
                                widthArrow = 4;

                            widthRoughness1 = MeasureTextWidth(poNote, data21920.MaximumRoughness);
                            widthRoughness2 = MeasureTextWidth(poNote, data21920.MinimumRoughness);

                            // Full widths for both roughness texts and the whole arrow span; there
                            // is no fallback minimum for this type.
                            var rc1 = widthProductionMethod + widthRoughness1;
                            var rc2 = widthProductionMethod + widthRoughness2;
                            var rc3 = widthProductionMethod + widthArrow * pdHeight;
                            PaddingTop = new[] { PaddingTop, rc1, rc2, rc3 }.Max();
                        }
                        break;
                }
                // The total width is recomputed only inside this branch; without ISO data
                // WidthValue keeps its previous value.
                WidthValue = LeftMargin + PaddingTop;
            }
            return true;
        }

        /// <summary>
        /// Example: π radians gives 180 degrees.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static double RadiansToDegrees(double radians)
        {
            return (radians * (180 / Math.PI));
        }

        /// <summary>
        /// Example: 90 degrees gives π/2 radians.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static double DegreesToRadians(double degrees)
        {
            return (degrees * (Math.PI / 180));
        }

        /// <summary>
        /// Returns true when this symbol orders before the given one. The order is checked in turn
        /// by maximum roughness, then minimum roughness, then RoughnessValue3, then a
        /// production-method tie-break. Any symbol without Iso21920SymbolData on either side gives
        /// false.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override bool IsLT(SFSymbol symbol)
        {
            string val1;
            string val2;
            double val12;
            double val22;

            if (symbol.SymbolDataValue is Iso21920SymbolData data21920)
            {
                if (SymbolDataValue is Iso21920SymbolData data21920_2)
                {
                    // The string comparisons use the current culture, not ordinal order. A greater
                    // maximum or minimum roughness returns false; otherwise checking continues with the next field.
                    if (data21920_2.MaximumRoughness.CompareTo(data21920.MaximumRoughness) < 0)
                    {
                        return true;
                    }
                    if (data21920_2.MaximumRoughness.CompareTo(data21920.MaximumRoughness) > 0)
                    {
                        return false;
                    }
                    if (data21920_2.MinimumRoughness.CompareTo(data21920.MinimumRoughness) < 0)
                    {
                        return true;
                    }
                    if (data21920_2.MinimumRoughness.CompareTo(data21920.MinimumRoughness) > 0)
                    {
                        return false;
                    }
                    // The third roughness value is lowercased only to detect and strip the maximum
                    // marker; the culture comparison in the other branch uses the original text.
                    val1 = data21920_2.RoughnessValue3.ToLower();
                    val2 = data21920.RoughnessValue3.ToLower();
                    // The values are compared numerically only when both texts contain the maximum
                    // marker. If the first is not smaller, no false is returned here, and checking
                    // falls through to the tie-break.
                    if (val1.Contains(Strings.ISO_ROUGHNESS_MAX) && (val2.Contains(Strings.ISO_ROUGHNESS_MAX)))
                    {
                        val1 = val1.Replace(Strings.ISO_ROUGHNESS_MAX, "").Trim();
                        val2 = val2.Replace(Strings.ISO_ROUGHNESS_MAX, "").Trim();
                        // The separator is normalised before parsing with the invariant culture,
                        // so a text that still fails to parse counts as 0 and sorts before any
                        // positive value.
                        try { val12 = Convert.ToDouble(ConvertDecimalSeparator(val1), CultureInfo.InvariantCulture); }
                        catch { val12 = 0; }
                        try { val22 = Convert.ToDouble(ConvertDecimalSeparator(val2), CultureInfo.InvariantCulture); }
                        catch { val22 = 0; }
                        if (val12 < val22)
                        {
                            return true;
                        }
                    }
                    else if (data21920_2.RoughnessValue3.CompareTo(data21920.RoughnessValue3) < 0)
                    {
                        return true;
                    }
                    // If the symbols are equal in all but production method, the one whose
                    // production method compares greater in the current culture counts as less.
                    // The IsEqual call also requires the same type and, for JIS types, the same
                    // texture.
                    if (IsEqual(symbol, false) && data21920_2.ProductionMethod.CompareTo(data21920.ProductionMethod) > 0)
                    {
                        return true;
                    }
                }
            }
            return false;
        }
    }
}
