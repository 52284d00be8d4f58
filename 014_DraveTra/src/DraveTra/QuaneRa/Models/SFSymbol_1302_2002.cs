/*
 * Models a surface finish symbol whose text fields live in an SFSymbolData_1302_2002 object. Init
 * copies the texts and lay direction out of a SolidWorks ISFSymbol into that object and stores it
 * through the typed Init overload. IsEqual and IsLT compare two symbols field by field, and the
 * static Sort orders a list by the RA or RZ prefix and then by the parsed number of one chosen
 * field. CalculateWidthHeight measures the texts against a note to set LeftMargin and PaddingTop,
 * and it sets WidthValue to their sum.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace DraveTra.QuaneRa.Models
{
    public class SFSymbol_1302_2002 : SFSymbol
    {
        public override bool Init(ISFSymbol sfSymbol)
        {
            // The base Init runs first so base state is filled before the data is attached; this
            // method returns true whatever either Init call returns.
            base.Init(sfSymbol);
            // Each field is read from its own swSurfaceFinishSymbolText_e slot; the current
            // SymbolTypeValue is passed back, so the typed overload reassigns the same type.
            Init(SymbolTypeValue, new SFSymbolData_1302_2002()
            {
                MaterialRemovalAllowance = sfSymbol.GetText((int)swSurfaceFinishSymbolText_e.swSFSymbolMaterialRemovalAllowance),
                ProductionMethod = sfSymbol.GetText((int)swSurfaceFinishSymbolText_e.swSFSymbolProductionMethod),
                RoughnessValue1 = sfSymbol.GetText((int)swSurfaceFinishSymbolText_e.swSFSymbolRoughnessValue1),
                RoughnessValue2 = sfSymbol.GetText((int)swSurfaceFinishSymbolText_e.swSFSymbolRoughnessValue2),
                RoughnessValue3 = sfSymbol.GetText((int)swSurfaceFinishSymbolText_e.swSFSymbolRoughnessValue3),
                MaximumRoughness = sfSymbol.GetText((int)swSurfaceFinishSymbolText_e.swSFSymbolMaximumRoughness),
                MinimumRoughness = sfSymbol.GetText((int)swSurfaceFinishSymbolText_e.swSFSymbolMinimumRoughness),
                DirectionOfLay = (swSFLaySym_e)sfSymbol.GetDirectionOfLay()
            }
            );
            return true;
        }

        /// <summary>
        /// The type is stored even when the data is rejected; on a wrong data type it returns false
        /// and leaves the previous SymbolDataValue in place.
        /// </summary>
        public override bool Init(swSFSymType_e symType, SFSymbolData data)
        {
            SymbolTypeValue = symType;
            if (data is SFSymbolData_1302_2002)
            {
                SymbolDataValue = data;
                return true;
            }
            return false;
        }

        public override bool IsEqual(SFSymbol symbol)
        {
            return IsEqual(symbol, true);
        }

        /// <summary>
        /// Checks run in order: symbol type, then texture type for the three JIS types only, then
        /// every text field and the lay direction; if either side lacks SFSymbolData_1302_2002 data
        /// the result is false.
        /// </summary>
        public override bool IsEqual(SFSymbol symbol, bool compareProductionMethod)
        {
            if (SymbolTypeValue != symbol.SymbolTypeValue)
                return false;
            if (SymbolTypeValue == swSFSymType_e.swSFJIS_Basic || SymbolTypeValue == swSFSymType_e.swSFJIS_No_Machining || SymbolTypeValue == swSFSymType_e.swSFJIS_Machining_Req)
            {
                if (TextureTypeValue != symbol.TextureTypeValue)
                    return false;
            }
            var symbData = symbol.SymbolDataValue as SFSymbolData_1302_2002;
            if (symbData != null && SymbolDataValue is SFSymbolData_1302_2002 data)
            {
                // IsLT passes false here so that two symbols differing only in production method
                // count as equal.
                if (compareProductionMethod)
                {
                    if (data.ProductionMethod != symbData.ProductionMethod)
                        return false;
                }
                if (data.MaximumRoughness != symbData.MaximumRoughness)
                    return false;
                if (data.MinimumRoughness != symbData.MinimumRoughness)
                    return false;
                if (data.MaterialRemovalAllowance != symbData.MaterialRemovalAllowance)
                    return false;
                if (data.RoughnessValue1 != symbData.RoughnessValue1)
                    return false;
                if (data.RoughnessValue2 != symbData.RoughnessValue2)
                    return false;
                if (data.RoughnessValue3 != symbData.RoughnessValue3)
                    return false;
                if (data.DirectionOfLay != symbData.DirectionOfLay)
                    return false;
                return true;
            }
            return false;
        }

        /// <summary>
        /// Returns a new list and leaves symbolList as it is; every element must be an
        /// SFSymbol_1302_2002 whose data is SFSymbolData_1302_2002, or the casts in the key
        /// functions throw InvalidCastException.
        /// </summary>
        public static List<SFSymbol> Sort(List<SFSymbol> symbolList, swSurfaceFinishSymbolText_e sortBy,
            bool sortByRa = true, bool sortAscending = true)
        {
            Func<SFSymbol_1302_2002, string> func;
            switch (sortBy)
            {
                case swSurfaceFinishSymbolText_e.swSFSymbolMaterialRemovalAllowance:
                    func = s => ((SFSymbolData_1302_2002)s.SymbolDataValue).MaterialRemovalAllowance;
                    break;
                case swSurfaceFinishSymbolText_e.swSFSymbolProductionMethod:
                    func = s => ((SFSymbolData_1302_2002)s.SymbolDataValue).ProductionMethod;
                    break;
                // Sorting by MaximumRoughness reads RoughnessValue2, not the MaximumRoughness
                // field.
                case swSurfaceFinishSymbolText_e.swSFSymbolMaximumRoughness:
                    func = s => ((SFSymbolData_1302_2002)s.SymbolDataValue).RoughnessValue2;
                    break;
                // Sorting by MinimumRoughness reads RoughnessValue1, the same text as the
                // RoughnessValue1 case.
                case swSurfaceFinishSymbolText_e.swSFSymbolMinimumRoughness:
                    func = s => ((SFSymbolData_1302_2002)s.SymbolDataValue).RoughnessValue1;
                    break;
                case swSurfaceFinishSymbolText_e.swSFSymbolRoughnessValue1:
                    func = s => ((SFSymbolData_1302_2002)s.SymbolDataValue).RoughnessValue1;
                    break;
                case swSurfaceFinishSymbolText_e.swSFSymbolRoughnessValue2:
                    func = s => ((SFSymbolData_1302_2002)s.SymbolDataValue).RoughnessValue2;
                    break;
                case swSurfaceFinishSymbolText_e.swSFSymbolRoughnessValue3:
                    func = s => ((SFSymbolData_1302_2002)s.SymbolDataValue).RoughnessValue3;
                    break;
                // Any other enum value, including the lay and other text slots, sorts by
                // RoughnessValue3.
                default:
                    func = s => ((SFSymbolData_1302_2002)s.SymbolDataValue).RoughnessValue3;
                    break;
            }
            // The first key is 0 for the preferred prefix ("RA" when sortByRa, else "RZ") and 1
            // for anything else, so preferred symbols come first; for example, with RA 3.2, RZ 0.8
            // and RA 1.6 ascending the result is RA 1.6, RA 3.2, RZ 0.8.
            var list = symbolList
                .OrderBy(s => ParseSurfaceValue(func((SFSymbol_1302_2002)s)).Prefix != (sortByRa ? "RA" : "RZ") ? 1 : 0);
            // The numeric Wert only orders symbols inside each prefix group; OrderBy is stable, so
            // equal keys keep their input order.
            return (sortAscending ? list.ThenBy(s => ParseSurfaceValue(func((SFSymbol_1302_2002)s)).Wert) 
                : list.ThenByDescending(s => ParseSurfaceValue(func((SFSymbol_1302_2002)s)).Wert)).Cast<SFSymbol>().ToList();
        }

        /// <summary>
        /// The first switch sets LeftMargin and the second sets PaddingTop, both from measured text
        /// widths scaled by pdHeight. For symbol types not listed, neither margin changes but
        /// WidthValue is still recomputed. If the data has the wrong type, nothing is changed. The
        /// method returns true in every case.
        /// </summary>
        public override bool CalculateWidthHeight(ref INote poNote, double pdHeight)
        {
            double nencoding;
            double nR1;
            double nR2;
            double nR1W;
            double nR2W;
            double nMin;
            double nR33;
            // nFakt stays 1 unless a JIS texture type of 2, 3 or 4 raises it; any other texture
            // value keeps the factor at 1.
            double nFakt = 1;

            if (SymbolDataValue is SFSymbolData_1302_2002 data)
            {
                switch (SymbolTypeValue)
                {
                    case swSFSymType_e.swSFBasic:
                    case swSFSymType_e.swSFMachining_Req:
                    case swSFSymType_e.swSFDont_Machine:

                        // Material
                        nMin = MeasureTextWidth(poNote, data.MaterialRemovalAllowance);
                        // For example, with pdHeight 2 and a material allowance width of 3,
                        // LeftMargin becomes 5.
                        nencoding = 1 * pdHeight + nMin;
                        // The non-JIS path resets LeftMargin before taking the width, while the
                        // JIS paths take the maximum with the existing value, so there a larger
                        // earlier margin never shrinks.
                        LeftMargin = 0;
                        PaddingBottom = 0;
                        if (nencoding > LeftMargin)
                            LeftMargin = nencoding;
                        break;

                    case swSFSymType_e.swSFJIS_No_Machining:
                    case swSFSymType_e.swSFJIS_Basic:

                        nFakt = 1;
                        if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_1)
                            nFakt = 1;
                        else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_2)
                            nFakt = 2;
                        else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_3)
                            nFakt = 3;
                        else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_4)
                            nFakt = 4;

                        // Max
                        nR1 = MeasureTextWidth(poNote, data.MaximumRoughness);
                        // Roughness texts are halved here because they count only half their width
                        // toward the left side; the JIS machining case further down uses full
                        // widths.
                        nR1W = 1 * pdHeight + nR1 / 2;
                        // Min
                        nR2 = MeasureTextWidth(poNote, data.MinimumRoughness);
                        nR2W = 1 * pdHeight + nR2 / 2;

                        nencoding = (nFakt * pdHeight) / 2;
                        LeftMargin = Math.Max(LeftMargin, Math.Max(Math.Max(nR1W, nR2W), nencoding));
                        // The fallback applies when nothing exceeds one text height; for example,
                        // if both widths are zero, the margin so far is not above pdHeight and the
                        // texture factor is 1 or 2, then LeftMargin = pdHeight, which is below the
                        // threshold, so it becomes 2 * pdHeight.
                        if (LeftMargin < 1 * pdHeight + 0.00000001)
                            LeftMargin = 2 * pdHeight;
                        break;

                    case swSFSymType_e.swSFJIS_Machining_Req:

                        nFakt = 1;
                        if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_1)
                            nFakt = 1;
                        else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_2)
                            nFakt = 2;
                        else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_3)
                            nFakt = 3;
                        else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_4)
                            nFakt = 4;

                        // Max
                        nR1 = MeasureTextWidth(poNote, data.MaximumRoughness);
                        nR1W = 1 * pdHeight + nR1;
                        // Min
                        nR2 = MeasureTextWidth(poNote, data.MinimumRoughness);
                        nR2W = 1 * pdHeight + nR2;

                        nencoding = (nFakt * pdHeight) / 2;
                        LeftMargin = Math.Max(LeftMargin, Math.Max(Math.Max(nR1W, nR2W), nencoding));
                        if (LeftMargin < 1 * pdHeight + 0.00000001)
                            LeftMargin = 2 * pdHeight;
                        break;
                }

                // PaddingTop is always combined by Math.Max with its existing value and is never
                // reset, so repeated calls can only keep or grow it.
                switch (SymbolTypeValue)
                {
                    case swSFSymType_e.swSFBasic:
                    case swSFSymType_e.swSFMachining_Req:
                    case swSFSymType_e.swSFDont_Machine:

                        // Prod
                        nMin = MeasureTextWidth(poNote, data.ProductionMethod);
                        nR1 = MeasureTextWidth(poNote, data.RoughnessValue1);
                        nR2 = MeasureTextWidth(poNote, data.RoughnessValue2);
                        nencoding = MeasureTextWidth(poNote, data.MaterialRemovalAllowance);
                        nR33 = 2 * pdHeight + MeasureTextWidth(poNote, data.RoughnessValue3);

                        nR1W = 2 * pdHeight + nMin;
                        nR2W = 2 * pdHeight + nR1;
                        // nFakt is reused here as the width slot for RoughnessValue2, not as a
                        // texture factor.
                        nFakt = 2 * pdHeight + nR2;

                        // For example, with pdHeight 2 and text widths 1, 4, 3 and 2 for
                        // production method, RoughnessValue1, RoughnessValue2 and RoughnessValue3,
                        // the candidates are 3, 6, 5 and 4, so PaddingTop becomes at least 6.
                        PaddingTop = Math.Max(Math.Max(Math.Max(Math.Max(PaddingTop, nR1W), nR2W), nFakt), nR33);
                        break;
                    case swSFSymType_e.swSFJIS_No_Machining:
                    case swSFSymType_e.swSFJIS_Basic:

                        nFakt = 1;
                        if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_1)
                            nFakt = 1;
                        else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_2)
                            nFakt = 2;
                        else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_3)
                            nFakt = 3;
                        else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_4)
                            nFakt = 4;

                        nR1 = MeasureTextWidth(poNote, data.MaximumRoughness);
                        nR2 = MeasureTextWidth(poNote, data.MinimumRoughness);

                        nR1W = nR1 / 2;
                        nR2W = nR2 / 2;

                        nFakt = (nFakt * pdHeight) / 2;
                        // No_Machining ignores the texture factor and reserves a fixed two text
                        // heights.
                        if (SymbolTypeValue == swSFSymType_e.swSFJIS_No_Machining)
                        {
                            nFakt = 2 * pdHeight;
                        }

                        PaddingTop = Math.Max(Math.Max(Math.Max(PaddingTop, nR1W), nR2W), nFakt);
                        // This fallback only applies when every candidate and the earlier
                        // PaddingTop are zero or negative, as with zero widths and a zero
                        // pdHeight.
                        if (PaddingTop < 0.00000001)
                        {
                            PaddingTop = 1 * pdHeight;
                        }
                        break;

                    case swSFSymType_e.swSFJIS_Machining_Req:

                        nFakt = 1;
                        if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_1)
                            nFakt = 1;
                        else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_2)
                            nFakt = 2;
                        else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_3)
                            nFakt = 3;
                        else if (TextureTypeValue == swSFSymType_e.swSFJIS_Surface_Texture_4)
                            nFakt = 4;

                        nR1 = MeasureTextWidth(poNote, data.MaximumRoughness);
                        nR2 = MeasureTextWidth(poNote, data.MinimumRoughness);

                        nR1W = 2 * pdHeight + nR1;
                        nR2W = 2 * pdHeight + nR2;

                        // For example, texture 3 with pdHeight 2 gives 2 * 2 + 3 * 2 = 10 as the
                        // minimum top padding.
                        nFakt = 2 * pdHeight + (nFakt * pdHeight);

                        PaddingTop = Math.Max(Math.Max(Math.Max(PaddingTop, nR1W), nR2W), nFakt);
                        break;
                }
                // For example, a LeftMargin of 5 and a PaddingTop of 6 give a WidthValue of 11.
                WidthValue = LeftMargin + PaddingTop;
            }
            return true;
        }

        public override bool IsLT(SFSymbol symbol)
        {
            // Only two symbols that both carry SFSymbolData_1302_2002 are ordered; in every other
            // case the result is false. String CompareTo uses the current culture's comparison.
            if (symbol.SymbolDataValue is SFSymbolData_1302_2002 symbData && SymbolDataValue is SFSymbolData_1302_2002 data)
            {
                // Each key returns true when this symbol is smaller and false when it is larger;
                // only an equal key falls through to the next one.
                if (data.MaximumRoughness.CompareTo(symbData.MaximumRoughness) < 0)
                    return true;
                if (data.MaximumRoughness.CompareTo(symbData.MaximumRoughness) > 0)
                    return false;

                if (data.MinimumRoughness.CompareTo(symbData.MinimumRoughness) < 0)
                    return true;
                if (data.MinimumRoughness.CompareTo(symbData.MinimumRoughness) > 0)
                    return false;

                if (data.MaterialRemovalAllowance.CompareTo(symbData.MaterialRemovalAllowance) < 0)
                    return true;
                if (data.MaterialRemovalAllowance.CompareTo(symbData.MaterialRemovalAllowance) > 0)
                    return false;

                // RoughnessValue3 is lower-cased so that "max" is found whatever its
                // capitalisation.
                var s1 = data.RoughnessValue3.ToLower();
                var s2 = symbData.RoughnessValue3.ToLower();
                if (s1.Contains("max") && s2.Contains("max"))
                {
                    // Replace removes every occurrence of "max", so for example "Max 1.6" becomes
                    // "1.6".
                    s1 = s1.Replace("max", "").Trim();
                    s2 = s2.Replace("max", "").Trim();

                    double d1;
                    double d2;
                    try
                    {
                        // A text that still fails to parse counts as 0, so for example "max abc"
                        // sorts below "max 0.5".
                        d1 = Convert.ToDouble(ConvertDecimalSeparator(s1), CultureInfo.InvariantCulture);
                    }
                    catch
                    {
                        d1 = 0;
                    }
                    try
                    {
                        d2 = Convert.ToDouble(ConvertDecimalSeparator(s2), CultureInfo.InvariantCulture);
                    }
                    catch
                    {
                        d2 = 0;
                    }
                    // When d1 is not smaller, the method does not return false here; it falls
                    // through to the production method check below.
                    if (d1 < d2)
                    {
                        return true;
                    }
                }
                else if (data.RoughnessValue3.CompareTo(symbData.RoughnessValue3) < 0)
                {
                    return true;
                }

                // The production method only breaks ties between symbols equal in every other
                // field, type and texture included, and it orders in reverse, so the larger
                // production method counts as less.
                if (IsEqual(symbol, false))
                {
                    if (data.ProductionMethod.CompareTo(symbData.ProductionMethod) > 0)
                        return true;
                }
            }
            return false;
        }
    }
}
