/*
 * Wraps one SolidWorks surface finish symbol: it copies the symbol's type, lay direction and text
 * fields into strings, or takes them from plain values, then compares symbols field by field and
 * works out how wide each one is drawn. IsEqual, IsLT and IsGT compare the text fields in a fixed
 * order, so callers can match symbols and sort them. CalculateWidthHeight measures each text on a
 * scratch note, splits the width into a part left and a part right of an anchor, and stores both
 * in shared fields. CalculatePos then reads those fields to place symbols one after another along
 * a running x cursor, so it must run after the width is computed.
 */
using System;
using System.Globalization;
using System.Linq;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace DraveTra.QuaneRa
{
    public class SFSymbol
    {
        /// <summary>
        /// Slot numbers passed to ISFSymbol.GetText, one for each text field that Init reads.
        /// </summary>
        private const int TextMaterialRemovalAllowance = 1;
        private const int TextProductionMethod = 2;
        private const int TextSamplingLength = 3;
        private const int TextOtherRoughnessValue = 4;
        private const int TextMaximumRoughness = 5;
        private const int TextMinimumRoughness = 6;
        private const int TextRoughnessSpacing = 7;
        private const int TextRoughnessValue1 = 8;
        private const int TextRoughnessValue2 = 9;
        private const int TextRoughnessValue3 = 10;

        /// <summary>
        /// The wrapped SolidWorks symbol. Only Init sets it, so after Init2 alone it is still null.
        /// </summary>
        private ISFSymbol myISFSymbol;

        //symboltype
        private bool use2002ForCalculation;
        /// <summary>
        /// Read from the symbol in Init or given to Init2. It picks which sizing branch
        /// CalculateWidthHeight takes and whether the texture type is compared.
        /// </summary>
        private swSFSymType_e symbolType;
        /// <summary>
        /// Only read for the three JIS symbol types. For any other type it keeps its earlier value,
        /// which is the enum default on a new instance.
        /// </summary>
        private swSFSymType_e textureType;
        
        //annotation value
        private string maximumRoughness;
        /// <summary>
        /// The constructor sets each text field to an empty string, and Init2 uses empty strings in
        /// place of "#N/A". The comparisons and GetTextWidth rely on these fields being non-null.
        /// </summary>
        private string minimumRoughness;
        private string materialRemovalAllowance;
        private string productionMethod;
        private string samplingLength;
        private string otherRoughnessValue;
        private string roughnessSpacing;
        private swSFLaySym_e directionOfLay;
        private string roughnessValue1;
        private string roughnessValue2;
        private string roughnessValue3;
        
        //measures
        private double width;//Width in drawing measures
        /// <summary>
        /// CalculateWidthHeight never writes this field; it changes only through the Height setter.
        /// </summary>
        private double height;//Height in drawing measures
        /// <summary>
        /// The widths left and right of the symbol's anchor point. CalculateWidthHeight sets them
        /// and CalculatePos reads leftWidth to place the anchor.
        /// </summary>
        internal double leftWidth;
        internal double rightWidth;
        /// <summary>
        /// CalculateWidthHeight resets auxiliaryLeft to 0 on its 2002 path for the standard symbol
        /// types.
        /// </summary>
        internal double auxiliaryLeft;
        internal double auxiliaryRight;
        /// <summary>
        /// Set by CalculatePos to the anchor point, which is the running cursor plus leftWidth, not
        /// the symbol's left edge.
        /// </summary>
        private double xPos;//XPos in drawing measures
        private double yPos;//YPos in drawing measures

        /// <summary>
        /// Set only by Init, from the symbol's GetAnnotation result.
        /// </summary>
        internal Annotation annotation;
        public ISFSymbol GetSWSFSymbol { get { return this.myISFSymbol; } }

        /// <summary>
        /// Copies everything from a live symbol, always returns true, and does not measure
        /// anything. Call CalculateWidthHeight afterwards to get the sizes.
        /// </summary>
        public bool Init(ISFSymbol poSFSymbol, bool use2002ForCalculationSymbol)
        {
            myISFSymbol = poSFSymbol;

            symbolType = (swSFSymType_e)poSFSymbol.GetSymbol();
            // Only JIS symbols carry a surface texture variant, which sets the frame height
            // multiplier used later when sizing.
            if (symbolType == swSFSymType_e.swSFJIS_Machining_Req || symbolType == swSFSymType_e.swSFJIS_Basic
                || symbolType == swSFSymType_e.swSFJIS_No_Machining)
            {
                textureType = (swSFSymType_e)poSFSymbol.GetSymbolSurfaceTexture();
            }
            // The text slots are read in this order; each constant picks the matching text on the
            // symbol.
            maximumRoughness = poSFSymbol.GetText(TextMaximumRoughness);
            minimumRoughness = poSFSymbol.GetText(TextMinimumRoughness);
            materialRemovalAllowance = poSFSymbol.GetText(TextMaterialRemovalAllowance);
            productionMethod = poSFSymbol.GetText(TextProductionMethod);
            samplingLength = poSFSymbol.GetText(TextSamplingLength);
            otherRoughnessValue = poSFSymbol.GetText(TextOtherRoughnessValue);
            roughnessSpacing = poSFSymbol.GetText(TextRoughnessSpacing);
            // The API's integer lay code is cast straight to the enum. CalculateWidthHeight treats
            // any non-zero value as a lay mark that needs extra space.
            directionOfLay = (swSFLaySym_e)poSFSymbol.GetDirectionOfLay();
            roughnessValue1 = poSFSymbol.GetText(TextRoughnessValue1);
            roughnessValue2 = poSFSymbol.GetText(TextRoughnessValue2);
            roughnessValue3 = poSFSymbol.GetText(TextRoughnessValue3);

            // The cast assumes GetAnnotation returns an Annotation object.
            this.annotation = (Annotation)poSFSymbol.GetAnnotation();
            use2002ForCalculation = use2002ForCalculationSymbol;
            return true;
        }

        /// <summary>
        /// Builds a symbol from plain values such as table cells, without a SolidWorks object. It
        /// always returns true. textureType, annotation and the wrapped ISFSymbol keep their
        /// earlier values, so a JIS symbol built this way has no texture variant set unless one was
        /// set before.
        /// </summary>
        public bool Init2(
            swSFSymType_e piType,
            string psMaximumRoughness,
            string psMinimumRoughness,
            string psMaterialRemovalAllowance,
            string psProductionMethod,         
            string psSamplingLength,
            string psOtherRoughnessValue,
            string psRoughnessSpacing,
            swSFLaySym_e piDirectionOfLay,
            string psRoughnessValue1,
            string psRoughnessValue2,
            string psRoughnessValue3,
            bool use2002ForCalculationSymbol)
        {
            symbolType = piType;
            // Each text argument equal to "#N/A" is stored as an empty string. This way a missing
            // value compares and measures the same as a blank text read by Init.
            if (psMaximumRoughness == "#N/A")
            {
                maximumRoughness = "";
            }
            else
            {
                maximumRoughness = psMaximumRoughness;
            }
            if (psMinimumRoughness == "#N/A")
            {
                minimumRoughness = "";
            }
            else
            {
                minimumRoughness = psMinimumRoughness;
            }
            if (psMaterialRemovalAllowance == "#N/A")
            {
                materialRemovalAllowance = "";
            }
            else
            {
                materialRemovalAllowance = psMaterialRemovalAllowance;
            }
            if (psProductionMethod == "#N/A")
            {
                productionMethod = "";
            }
            else
            {
                productionMethod = psProductionMethod;
            }
            if (psSamplingLength == "#N/A")
            {
                samplingLength = "";
            }
            else
            {
                samplingLength = psSamplingLength;
            }
            if (psOtherRoughnessValue == "#N/A")
            {
                otherRoughnessValue = "";
            }
            else
            {
                otherRoughnessValue = psOtherRoughnessValue;
            }
            if (psRoughnessSpacing == "#N/A")
            {
                roughnessSpacing = "";
            }
            else
            {
                roughnessSpacing = psRoughnessSpacing;
            }
            // The lay direction is taken as given, with no "#N/A" check, because it is an enum and
            // not a string.
            directionOfLay = piDirectionOfLay;
            if (psRoughnessValue1 == "#N/A")
            {
                roughnessValue1 = "";
            }
            else
            {
                roughnessValue1 = psRoughnessValue1;
            }
            if (psRoughnessValue2 == "#N/A")
            {
                roughnessValue2 = "";
            }
            else
            {
                roughnessValue2 = psRoughnessValue2;
            }
            if (psRoughnessValue3 == "#N/A")
            {
                roughnessValue3 = "";
            }
            else
            {
                roughnessValue3 = psRoughnessValue3;
            }

            use2002ForCalculation = use2002ForCalculationSymbol;
            return true;
        }

        /// <summary>
        /// Read-only views of the stored fields. The four measures below have setters so callers
        /// can override the computed layout.
        /// </summary>
        public String RoughnessValue1 { get { return this.roughnessValue1; } }
        public String RoughnessValue2 { get { return this.roughnessValue2; } }
        public String RoughnessValue3 { get { return this.roughnessValue3; } }

        public swSFSymType_e SFSymbolGetType { get { return this.symbolType; } }
        public swSFSymType_e SFSymbolTextureGetType { get { return this.textureType; } }
        public String MaximumRoughness { get { return this.maximumRoughness; } }
        public String MinimumRoughness { get { return this.minimumRoughness; } }
        public String MaterialRemovalAllowance { get { return this.materialRemovalAllowance; } }
        public String ProductionMethod { get { return this.productionMethod; } }
        public String SamplingLength { get { return this.samplingLength; } }
        public String OtherRoughnessValue { get { return this.otherRoughnessValue; } }
        public String RoughnessSpacing { get { return this.roughnessSpacing; } }
        public swSFLaySym_e DirectionOfLay { get { return this.directionOfLay; } }
        public double Width { get { return this.width; } set { width = value; } }
        public double Height { get { return this.height; } set { height = value; } }
        public double XPos { get { return this.xPos; } set { xPos = value; } }
        public double YPos { get { return this.yPos; } set { yPos = value; } }

        /// <summary>
        /// Compares with production method included.
        /// </summary>
        public bool IsEqual(SFSymbol poSFSymbol)
        {
            return IsEqual(poSFSymbol, true);//Keep Backwards Compatibility
        }
        /// <summary>
        /// Uses ordinal string equality on every text field and the lay direction, and stops at the
        /// first difference. The argument must not be null, because its fields are read directly.
        /// </summary>
        public bool IsEqual(SFSymbol poSFSymbol, bool compareproductionmethod)
        {
            if (this.maximumRoughness != poSFSymbol.MaximumRoughness)
            {
                return false;
            }
            if (this.minimumRoughness != poSFSymbol.MinimumRoughness)
            {
                return false;
            }
            if (this.materialRemovalAllowance != poSFSymbol.MaterialRemovalAllowance)
            {
                return false;
            }
            // When compareproductionmethod is false, two symbols that differ only in production
            // method count as equal. IsLT and IsGT use this to break ties on production method.
            if (compareproductionmethod && this.productionMethod != poSFSymbol.ProductionMethod)
            {
                return false;
            }
            if (this.samplingLength != poSFSymbol.SamplingLength)
            {
                return false;
            }
            if (this.otherRoughnessValue != poSFSymbol.OtherRoughnessValue)
            {
                return false;
            }
            if (this.roughnessSpacing != poSFSymbol.RoughnessSpacing)
            {
                return false;
            }
            if (this.directionOfLay != poSFSymbol.DirectionOfLay)
            {
                return false;
            }
            if (this.roughnessValue1 != poSFSymbol.roughnessValue1)
            {
                return false;
            }
            if (this.roughnessValue2 != poSFSymbol.roughnessValue2)
            {
                return false;
            }
            if (this.roughnessValue3 != poSFSymbol.roughnessValue3)
            {
                return false;
            }
            // The symbol type is compared after all the texts, so two symbols with the same texts
            // but different symbol types are not equal.
            if (this.symbolType != poSFSymbol.symbolType)
            {
                return false;
            }
            // The texture variant only counts for JIS types, which matches Init reading it only
            // for those types.
            if (this.symbolType == swSFSymType_e.swSFJIS_Basic
                || this.symbolType == swSFSymType_e.swSFJIS_No_Machining
                || this.symbolType == swSFSymType_e.swSFJIS_Machining_Req)
            {
                if (this.textureType != poSFSymbol.textureType)
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Makes a number string readable under the invariant culture by turning any comma into a
        /// period. For example, "0,8" becomes "0.8". The period replacement that follows leaves the
        /// string as it is.
        /// </summary>
        public string ConvertDecimalSeparator(string value)
        {   
            string decimalSeparator = "";
            var tmpDecimalSeparator = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator;
            decimalSeparator = ".";
            //Converting decimal separator
            if (value.Contains(","))
            {
                value = value.Replace(",", decimalSeparator);
            }

            if (value.Contains("."))
            {
                value = value.Replace(".", decimalSeparator);
            }
            return value;
        }
        /// <summary>
        /// Checks the fields in a fixed order: maximum, minimum, allowance, sampling length, other
        /// value, spacing, then production method. It returns true as soon as one field of this
        /// symbol compares lower. A field that compares higher does not end the check. String
        /// fields use culture-aware CompareTo.
        /// </summary>
        public bool IsLT(SFSymbol poSFSymbol)
        {
            if (this.maximumRoughness.CompareTo(poSFSymbol.MaximumRoughness) < 0)
            {
                return true;
            }
            if (this.minimumRoughness.CompareTo(poSFSymbol.MinimumRoughness) < 0)
            {
                return true;
            }
            if (this.materialRemovalAllowance.CompareTo(poSFSymbol.MaterialRemovalAllowance) < 0)
            {
                return true;
            }
            if (this.samplingLength.CompareTo(poSFSymbol.SamplingLength) < 0)
            {
                return true;
            }
            // Values such as "6.3 max" are compared by number, not as text. As strings, "12.5max"
            // would sort before "6.3 max".
            String sThis = otherRoughnessValue.ToLower();
            String sThat = poSFSymbol.OtherRoughnessValue.ToLower();
            // Both sides must contain "max" for the numeric path. If only one does, the raw
            // strings are compared instead.
            if (sThis.Contains(@"max") && sThat.Contains(@"max"))
            {
                // Tracing "6.3 max" and "12.5max": removing "max" and trimming leaves "6.3" and
                // "12.5", and 6.3 < 12.5 gives true.
                sThis = sThis.Replace(@"max", "").Trim();
                sThat = sThat.Replace(@"max", "").Trim();
                double dThis;
                try
                {
                    dThis = Convert.ToDouble(ConvertDecimalSeparator(sThis), CultureInfo.InvariantCulture); //Using ConvertDecimalSeparator to be compatible with different Culture info
                }
                catch
                {
                    // Text that does not parse, such as "ra 6.3" once "max" is removed, counts as
                    // 0. It therefore ranks below every positive value.
                    dThis = 0;
                }

                double dThat;
                try
                {
                    dThat = Convert.ToDouble(ConvertDecimalSeparator(sThat), CultureInfo.InvariantCulture);//Using ConvertDecimalSeparator to be compatible with different Culture info
                }
                catch
                {
                    dThat = 0;
                }
                if (dThis < dThat)
                {
                    return true;
                }
            }
            else if (otherRoughnessValue.CompareTo(poSFSymbol.OtherRoughnessValue) < 0)
            {
                return true;
            }
            // Spacing is compared on both paths. It is reached only when no earlier check returned
            // true.
            if (roughnessSpacing.CompareTo(poSFSymbol.RoughnessSpacing) < 0)
            {
                return true;
            }
            // When every field except production method matches, production method decides, with
            // the order reversed: the symbol whose production method string compares higher counts
            // as less. IsGT uses the mirror of this test.
            if (IsEqual(poSFSymbol, false) && productionMethod.CompareTo(poSFSymbol.ProductionMethod) > 0)
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Mirrors IsLT with every comparison reversed, including the numeric "max" handling and
        /// the reversed production method tie-break.
        /// </summary>
        public bool IsGT(SFSymbol poSFSymbol)
        {
            if (this.maximumRoughness.CompareTo(poSFSymbol.MaximumRoughness) > 0)
            {
                return true;
            }
            if (this.minimumRoughness.CompareTo(poSFSymbol.MinimumRoughness) > 0)
            {
                return true;
            }
            if (this.materialRemovalAllowance.CompareTo(poSFSymbol.MaterialRemovalAllowance) > 0)
            {
                return true;
            }
            if (this.samplingLength.CompareTo(poSFSymbol.SamplingLength) > 0)
            {
                return true;
            }
            String sThis = otherRoughnessValue.ToLower();
            String sThat = poSFSymbol.OtherRoughnessValue.ToLower();
            // Same numeric path as IsLT. Unparsable values become 0, so "abc max" is never greater
            // than "1 max".
            if (sThis.Contains(@"max") && sThat.Contains(@"max"))
            {
                sThis = sThis.Replace(@"max", "").Trim();
                sThat = sThat.Replace(@"max", "").Trim();
                double dThis;
                try
                {
                    dThis = Convert.ToDouble(ConvertDecimalSeparator(sThis), CultureInfo.InvariantCulture);
                }
                catch
                {
                    dThis = 0;
                }
                double dThat;
                try
                {
                    dThat = Convert.ToDouble(ConvertDecimalSeparator(sThat), CultureInfo.InvariantCulture);
                }
                catch
                {
                    dThat = 0;
                }
                if (dThis > dThat)
                {
                    return true;
                }
            }
            else if (otherRoughnessValue.CompareTo(poSFSymbol.OtherRoughnessValue) > 0)
            {
                return true;
            }
            if (roughnessSpacing.CompareTo(poSFSymbol.RoughnessSpacing) > 0)
            {
                return true;
            }
            // A smaller production method string counts as greater, the reverse of IsLT.
            if (IsEqual(poSFSymbol, false) && productionMethod.CompareTo(poSFSymbol.ProductionMethod) < 0)
            {
                return true;
            }
            return false;
        }
        /// <summary>
        /// Works out leftWidth and rightWidth in the same units as pdHeight, which scales every
        /// fixed margin, and stores their sum in width. Height is not changed. The note is used as
        /// a measuring tool: each measurement replaces its text. If the symbol type matches no
        /// case, leftWidth and rightWidth keep their earlier values, which are zero on a new
        /// instance.
        /// </summary>
        public bool CalculateWidthHeight(ref INote poNote, double pdHeight)
        {

            double dSFSymbolTextBIGaugeMaxSize;
            double dSFSymbolTextBIGaugeMinSize;
            double dSFSymbolTextBIGaugeProdSize;

            double dSFSymbolMaxSize;
            double dSFSymbolMinSize;
            double dSFSymbolProdSize;
            double dSFSymbolLengthSize;
            double dSFSymbolOtherSize;
            double dSFSymbolSpacingSize;
            double dSFSymbolJISValue1;
            double dSFSymbolJISValue2;
            double dSFSymbolJISValue3;
            double dSFSymbolJISValue4;

            // The frame multiplier for JIS symbols comes from the texture variant: 1 to 4 for
            // variants 1 to 4, and 1 otherwise. A taller frame makes its term grow by half a text
            // height per step.
            double dSFSymbolFrameHeight = 1.0;
            
            // The first switch only sets leftWidth, the part left of the anchor.
            switch(symbolType)
            {
                case swSFSymType_e.swSFBasic:
                case swSFSymType_e.swSFMachining_Req:
                case swSFSymType_e.swSFDont_Machine:
                    // The 2002 path sizes the left part from the allowance text alone: pdHeight
                    // plus the allowance width. It also clears auxiliaryLeft.
                    if (use2002ForCalculation)
                    {
                        dSFSymbolTextBIGaugeProdSize = GetTextWidth(poNote, materialRemovalAllowance);
                        dSFSymbolTextBIGaugeProdSize = 1.0 * pdHeight + dSFSymbolTextBIGaugeProdSize;

                        leftWidth = 0;
                        auxiliaryLeft = 0;

                        if (dSFSymbolTextBIGaugeProdSize > leftWidth)
                        {
                            leftWidth = dSFSymbolTextBIGaugeProdSize;
                        }
                    }
                    else
                    {
                        // Example with pdHeight 3.5 and text widths of 10 for maximum, 6 for
                        // minimum and 0 for allowance: the candidates are 13.5, 9.5 and 3.5, so
                        // leftWidth is 13.5.
                        dSFSymbolMaxSize = GetTextWidth(poNote, maximumRoughness);
                        dSFSymbolMinSize = GetTextWidth(poNote, minimumRoughness);
                        dSFSymbolProdSize = GetTextWidth(poNote, materialRemovalAllowance);


                        dSFSymbolLengthSize = 1.0 * pdHeight + dSFSymbolMaxSize;
                        dSFSymbolOtherSize = 1.0 * pdHeight + dSFSymbolMinSize;
                        dSFSymbolSpacingSize = 1.0 * pdHeight + dSFSymbolProdSize;

                        leftWidth = 0;

                        if (dSFSymbolLengthSize > leftWidth)
                        {
                            leftWidth = dSFSymbolLengthSize;
                        }
                        if (dSFSymbolOtherSize > leftWidth)
                        {
                            leftWidth = dSFSymbolOtherSize;
                        }
                        if (dSFSymbolSpacingSize > leftWidth)
                        {
                            leftWidth = dSFSymbolSpacingSize;
                        }
                    }
                    break;
                // JIS basic and no-machining symbols center their texts, so only half of each text
                // width counts toward the left.
                case swSFSymType_e.swSFJIS_No_Machining:
                case swSFSymType_e.swSFJIS_Basic:
                    dSFSymbolFrameHeight = 1.0;
                    if (textureType == swSFSymType_e.swSFJIS_Surface_Texture_1)
                    {
                        dSFSymbolFrameHeight = 1.0;
                    }
                    else if (textureType == swSFSymType_e.swSFJIS_Surface_Texture_2)
                    {
                        dSFSymbolFrameHeight = 2.0;
                    }
                    else if (textureType == swSFSymType_e.swSFJIS_Surface_Texture_3)
                    {
                        dSFSymbolFrameHeight = 3.0;
                    }
                    else if (textureType == swSFSymType_e.swSFJIS_Surface_Texture_4)
                    {
                        dSFSymbolFrameHeight = 4.0;
                    }

                    dSFSymbolMaxSize = GetTextWidth(poNote, maximumRoughness);
                    dSFSymbolMinSize = GetTextWidth(poNote, minimumRoughness);

                    // Because text widths are never negative, these two candidates are at least
                    // pdHeight. The check further down therefore fires only when both texts are
                    // empty and the frame term does not go past pdHeight.
                    dSFSymbolLengthSize = 1.0 * pdHeight + dSFSymbolMaxSize/2 ;
                    dSFSymbolOtherSize = 1.0 * pdHeight + dSFSymbolMinSize/2 ;
                    dSFSymbolJISValue1 = dSFSymbolFrameHeight * pdHeight/2  ;
                
                    leftWidth = 0;
                
                    if (dSFSymbolLengthSize > leftWidth)
                    {
                        leftWidth = dSFSymbolLengthSize;
                    }
                    if (dSFSymbolOtherSize > leftWidth)
                    {
                        leftWidth = dSFSymbolOtherSize;
                    }
                    if (dSFSymbolJISValue1 > leftWidth)
                    {
                        leftWidth = dSFSymbolJISValue1;
                    }
                    // With pdHeight 2, empty texts and texture 2, all candidates are 2, which is
                    // below 2.00000001, so leftWidth becomes 4. With texture 4 the frame term is
                    // already 4, and it stays.
                    if (leftWidth < (1.0 * pdHeight + 0.00000001))
                    {
                        leftWidth = 2.0*pdHeight;
                    }
                    break;
                // Same as the JIS basic case, except that the text widths count in full rather
                // than halved.
                case swSFSymType_e.swSFJIS_Machining_Req:
                    dSFSymbolFrameHeight = 1.0;
                    if (textureType == swSFSymType_e.swSFJIS_Surface_Texture_1)
                    {
                        dSFSymbolFrameHeight = 1.0;
                    }
                    else if (textureType == swSFSymType_e.swSFJIS_Surface_Texture_2)
                    {
                        dSFSymbolFrameHeight = 2.0;
                    }
                    else if (textureType == swSFSymType_e.swSFJIS_Surface_Texture_3)
                    {
                        dSFSymbolFrameHeight = 3.0;
                    }
                    else if (textureType == swSFSymType_e.swSFJIS_Surface_Texture_4)
                    {
                        dSFSymbolFrameHeight = 4.0;
                    }

                    dSFSymbolMaxSize = GetTextWidth(poNote, maximumRoughness);
                    dSFSymbolMinSize = GetTextWidth(poNote, minimumRoughness);

                    dSFSymbolLengthSize = 1.0 * pdHeight + dSFSymbolMaxSize;
                    dSFSymbolOtherSize = 1.0 * pdHeight + dSFSymbolMinSize;
                    dSFSymbolJISValue1 = dSFSymbolFrameHeight * pdHeight/2  ;
                
                    leftWidth = 0;
                
                    if (dSFSymbolLengthSize > leftWidth)
                    {
                        leftWidth = dSFSymbolLengthSize;
                    }
                    if (dSFSymbolOtherSize > leftWidth)
                    {
                        leftWidth = dSFSymbolOtherSize;
                    }
                    if (dSFSymbolJISValue1 > leftWidth)
                    {
                        leftWidth = dSFSymbolJISValue1;
                    }
                    if (leftWidth < (1.0 * pdHeight + 0.00000001))
                    {
                        leftWidth = 2.0*pdHeight;
                    }
                    break;
            }

            // The second switch only sets rightWidth, the part right of the anchor.
            switch(symbolType)
            {
                case swSFSymType_e.swSFBasic:
                case swSFSymType_e.swSFMachining_Req:
                case swSFSymType_e.swSFDont_Machine:
                    // The 2002 path takes the widest of the production method and the three
                    // roughness values, each plus 2 times pdHeight.
                    if (use2002ForCalculation)
                    {
                        dSFSymbolTextBIGaugeMaxSize = GetTextWidth(poNote, productionMethod);
                        dSFSymbolTextBIGaugeMinSize = GetTextWidth(poNote, roughnessValue1);
                        dSFSymbolTextBIGaugeProdSize = GetTextWidth(poNote, roughnessValue2);
                        dSFSymbolProdSize = GetTextWidth(poNote, materialRemovalAllowance);
                        dSFSymbolJISValue4 = 2.0 * pdHeight + GetTextWidth(poNote, roughnessValue3);
                        dSFSymbolLengthSize = 2.0 * pdHeight + dSFSymbolTextBIGaugeMaxSize;
                        dSFSymbolOtherSize = 2.0 * pdHeight + dSFSymbolTextBIGaugeMinSize;
                        dSFSymbolSpacingSize = 2.0 * pdHeight + dSFSymbolTextBIGaugeProdSize;

                        rightWidth = 0;

                        if (dSFSymbolLengthSize > rightWidth)
                        {
                            rightWidth = dSFSymbolLengthSize;
                        }
                        if (dSFSymbolOtherSize > rightWidth)
                        {
                            rightWidth = dSFSymbolOtherSize;
                        }
                        if (dSFSymbolSpacingSize > rightWidth)
                        {
                            rightWidth = dSFSymbolSpacingSize;
                        }
                        if (dSFSymbolJISValue4 > rightWidth)
                        {
                            rightWidth = dSFSymbolJISValue4;
                        }
                    }
                    else
                    {
                        // Example with pdHeight 3.5, production method 8, sampling length 5, other
                        // value 4 and spacing 0: the first line gives 15, the combined line gives
                        // 7 + 5 + 4 + 3.5 = 19.5 and the spacing line gives 3.5. rightWidth is
                        // 19.5, or 26.5 if a lay mark is present.
                        dSFSymbolProdSize = GetTextWidth(poNote, productionMethod);
                        dSFSymbolLengthSize = GetTextWidth(poNote, samplingLength);
                        dSFSymbolOtherSize = GetTextWidth(poNote, otherRoughnessValue);
                        dSFSymbolSpacingSize = GetTextWidth(poNote, roughnessSpacing);

                        dSFSymbolJISValue1 = 2.0 * pdHeight + dSFSymbolProdSize;
                        dSFSymbolJISValue2 = 2.0 * pdHeight + dSFSymbolLengthSize + dSFSymbolOtherSize;
                        // The extra pdHeight is only added when an other roughness value exists,
                        // to make a gap after the sampling length.
                        if (dSFSymbolOtherSize > 0.0)
                        {
                            dSFSymbolJISValue2 = dSFSymbolJISValue2 + pdHeight;
                        }
                        dSFSymbolJISValue3 = 1.0 * pdHeight + dSFSymbolSpacingSize;

                        rightWidth = 0;

                        if (dSFSymbolJISValue1 > rightWidth)
                        {
                            rightWidth = dSFSymbolJISValue1;
                        }
                        if (dSFSymbolJISValue2 > rightWidth)
                        {
                            rightWidth = dSFSymbolJISValue2;
                        }
                        if (dSFSymbolJISValue3 > rightWidth)
                        {
                            rightWidth = dSFSymbolJISValue3;
                        }
                        // Any lay value other than the zero enum value adds 2 times pdHeight for
                        // the lay mark.
                        if (this.DirectionOfLay != 0)
                        {
                            rightWidth = rightWidth + 2.0 * pdHeight;
                        }
                    }
                    break;
                case swSFSymType_e.swSFJIS_No_Machining:
                case swSFSymType_e.swSFJIS_Basic:
                    dSFSymbolFrameHeight = 1.0;
                    if (textureType == swSFSymType_e.swSFJIS_Surface_Texture_1)
                    {
                        dSFSymbolFrameHeight = 1.0;
                    }
                    else if (textureType == swSFSymType_e.swSFJIS_Surface_Texture_2)
                    {
                        dSFSymbolFrameHeight = 2.0;
                    }
                    else if (textureType == swSFSymType_e.swSFJIS_Surface_Texture_3)
                    {
                        dSFSymbolFrameHeight = 3.0;
                    }
                    else if (textureType == swSFSymType_e.swSFJIS_Surface_Texture_4)
                    {
                        dSFSymbolFrameHeight = 4.0;
                    }

                    dSFSymbolMaxSize = GetTextWidth(poNote, maximumRoughness);
                    dSFSymbolMinSize = GetTextWidth(poNote, minimumRoughness);

                    dSFSymbolLengthSize = dSFSymbolMaxSize/2 ;
                    dSFSymbolOtherSize = dSFSymbolMinSize/2 ;
                    dSFSymbolJISValue1 = dSFSymbolFrameHeight * pdHeight/2;
                    // No-machining symbols use a fixed 2 times pdHeight in place of the frame
                    // term.
                    if (symbolType == swSFSymType_e.swSFJIS_No_Machining)
                    {
                        dSFSymbolJISValue1 = 2*pdHeight;
                    }
                
                    rightWidth = 0;
                
                    if (dSFSymbolLengthSize > rightWidth)
                    {
                        rightWidth = dSFSymbolLengthSize;
                    }
                    if (dSFSymbolOtherSize > rightWidth)
                    {
                        rightWidth = dSFSymbolOtherSize;
                    }
                    if (dSFSymbolJISValue1 > rightWidth)
                    {
                        rightWidth = dSFSymbolJISValue1;
                    }
                    // The frame term is at least half of pdHeight, so this floor only takes effect
                    // when pdHeight is zero or close to it.
                    if (rightWidth < (0.00000001))
                    {
                        rightWidth = 1.0*pdHeight;
                    }
                    break;
                case swSFSymType_e.swSFJIS_Machining_Req:
                    dSFSymbolFrameHeight = 1.0;
                    if (textureType == swSFSymType_e.swSFJIS_Surface_Texture_1)
                    {
                        dSFSymbolFrameHeight = 1.0;
                    }
                    else if (textureType == swSFSymType_e.swSFJIS_Surface_Texture_2)
                    {
                        dSFSymbolFrameHeight = 2.0;
                    }
                    else if (textureType == swSFSymType_e.swSFJIS_Surface_Texture_3)
                    {
                        dSFSymbolFrameHeight = 3.0;
                    }
                    else if (textureType == swSFSymType_e.swSFJIS_Surface_Texture_4)
                    {
                        dSFSymbolFrameHeight = 4.0;
                    }
                    
                    dSFSymbolMaxSize = GetTextWidth(poNote, maximumRoughness);
                    dSFSymbolMinSize = GetTextWidth(poNote, minimumRoughness);

                    // A JIS machining symbol's right part is 2 times pdHeight plus the widest of
                    // the two texts and the full frame height.
                    dSFSymbolLengthSize = 2.0 * pdHeight + dSFSymbolMaxSize;
                    dSFSymbolOtherSize = 2.0 * pdHeight + dSFSymbolMinSize;
                    dSFSymbolJISValue1 = 2.0 * pdHeight + dSFSymbolFrameHeight * pdHeight ;
                
                    rightWidth = 0;
                
                    if (dSFSymbolLengthSize > rightWidth)
                    {
                        rightWidth = dSFSymbolLengthSize;
                    }
                    if (dSFSymbolOtherSize > rightWidth)
                    {
                        rightWidth = dSFSymbolOtherSize;
                    }
                    if (dSFSymbolJISValue1 > rightWidth)
                    {
                        rightWidth = dSFSymbolJISValue1;
                    }
                    break;
            }

            // For the example above this gives 13.5 + 26.5 = 40.
            this.width = leftWidth + rightWidth;
            return true;
        }

        /// <summary>
        /// Measures a string by putting it into the note and reading the note's extent. The width
        /// is taken as element 3 minus element 0 of that array.
        /// </summary>
        private double GetTextWidth(INote e, string o)
        {
            // Empty text measures 0 without touching the note. A null string would throw here.
            if (o.Length == 0)
            {
                return 0.0;
            }
            // If the note rejects the text, the width counts as 0, so that field adds only its
            // fixed margin.
            if (!e.SetText(o) )
            {
                return 0.0;
            }
            double[] meExtent = (double[])e.GetExtent();
            return meExtent[3] - meExtent[0];
        }

        /// <summary>
        /// Lays symbols out left to right with a shared cursor. It needs leftWidth and width from
        /// CalculateWidthHeight, and always returns true.
        /// </summary>
        public bool CalculatePos(ref double pdXPos, double pdYPos)
        {

            this.xPos = pdXPos + this.leftWidth;
            // Example: a cursor of 10, leftWidth 13.5 and width 40 give xPos 23.5 and move the
            // cursor to 50, where the next symbol starts.
            pdXPos = pdXPos + this.width;
            this.yPos = pdYPos;
            return true;
        }
        /// <summary>
        /// Starting every text field as an empty string keeps CompareTo, ToLower and GetTextWidth
        /// from getting null before Init or Init2 runs.
        /// </summary>
        public SFSymbol()
        {

            maximumRoughness = "";
            minimumRoughness = "";
            materialRemovalAllowance = "";
            productionMethod = "";
            samplingLength = "";
            otherRoughnessValue = "";
            roughnessSpacing = "";
            roughnessValue1 = "";
            roughnessValue2 = "";
            roughnessValue3 = "";
        }
    }
}
