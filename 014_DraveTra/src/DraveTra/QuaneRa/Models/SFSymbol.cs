/*
 * Models a SolidWorks surface finish symbol as an abstract base that one subclass per drawing
 * standard completes. CreateSymbol pairs each standard with its subclass and data type and hands
 * both to the abstract Init. InsertSurfaceFinishSymbol later reads SymbolDataValue to build a
 * native symbol through the model extension. Init(ISFSymbol) goes the other way and wraps an
 * existing native symbol. Static helpers split and parse the text values, and the instance helpers
 * measure text and place symbols left to right.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;


namespace DraveTra.QuaneRa.Models
{
    public abstract class SFSymbol
    {
        /// <summary>
        /// CreateSymbol handles each of these three members, and any other value throws.
        /// </summary>
        public enum SFSymbolStandard
        {
            Standard_1302_1992,
            Standard_1302_2002,
            Standard_21920_1
        }


        internal ISFSymbol SwSymbolValue;
        internal swSFSymType_e SymbolTypeValue;
        internal swSFSymType_e TextureTypeValue;
        /// <summary>
        /// Annotation of the wrapped native symbol, filled by Init(ISFSymbol).
        /// </summary>
        internal Annotation NoteAnnotation;
        /// <summary>
        /// InsertSurfaceFinishSymbol uses the runtime type of this object to choose which native
        /// insert call to make.
        /// </summary>
        internal SFSymbolData SymbolDataValue;
        internal double WidthValue;
        internal double HeightValue;
        /// <summary>
        /// SetPosition adds this to the symbol's X position, but not to the advance of the running
        /// offset.
        /// </summary>
        internal double LeftMargin;
        internal double PaddingTop;
        internal double PaddingBottom;
        internal double ReservedSpacing;
        internal double XPosValue;
        internal double YPosValue;


        protected SFSymbol()
        {
        }


        public ISFSymbol GetSWSFSymbol
        {
            get
            {
                return SwSymbolValue;
            }
        }


        public swSFSymType_e SFSymbolGetType
        {
            get
            {
                return SymbolTypeValue;
            }
        }


        public swSFSymType_e SFSymbolTextureGetType
        {
            get
            {
                return TextureTypeValue;
            }
        }


        public double Width
        {
            get
            {
                return WidthValue;
            }
            set
            {
                WidthValue = value;
            }
        }


        public double Height
        {
            get
            {
                return HeightValue;
            }
            set
            {
                HeightValue = value;
            }
        }


        public double XPos
        {
            get
            {
                return XPosValue;
            }
            set
            {
                XPosValue = value;
            }
        }


        public double YPos
        {
            get
            {
                return YPosValue;
            }
            set
            {
                YPosValue = value;
            }
        }


        /// <summary>
        /// Abstract initialiser used by CreateSymbol with a new data object for the chosen
        /// standard.
        /// </summary>
        public abstract bool Init(swSFSymType_e symType, SFSymbolData symbolData);
        public abstract bool IsEqual(SFSymbol symbol);
        public abstract bool IsEqual(SFSymbol symbol, bool compareProductionMethod);
        public abstract bool CalculateWidthHeight(ref INote poNote, double pdHeight);
        public abstract bool IsLT(SFSymbol symbol);


        /// <summary>
        /// Wraps an existing native symbol by keeping the interface and reading its symbol type and
        /// annotation from it. It returns true in every case.
        /// </summary>
        public virtual bool Init(ISFSymbol sfSymbol)
        {
            SwSymbolValue = sfSymbol;
            SymbolTypeValue = (swSFSymType_e)sfSymbol.GetSymbol();
            // The surface texture type is read only for the three JIS types. For every other type
            // TextureTypeValue keeps its earlier value.
            if (SymbolTypeValue == swSFSymType_e.swSFJIS_Machining_Req || SymbolTypeValue == swSFSymType_e.swSFJIS_Basic
                || SymbolTypeValue == swSFSymType_e.swSFJIS_No_Machining)
            {
                TextureTypeValue = (swSFSymType_e)sfSymbol.GetSymbolSurfaceTexture();
            }
            NoteAnnotation = sfSymbol.GetAnnotation();
            return true;
        }


        /// <summary>
        /// Factory for a new, not yet inserted symbol. The value returned by Init is ignored, so
        /// the caller only ever gets either a symbol object or an exception.
        /// </summary>
        public static SFSymbol CreateSymbol(SFSymbolStandard symbolStandard, swSFSymType_e symbolType)
        {
            SFSymbol symbol;
            switch (symbolStandard)
            {
            case SFSymbolStandard.Standard_1302_1992:
                symbol = new SFSymbol_1302_1992();
                symbol.Init(symbolType, new SFSymbolData_1302_1992());
                return symbol;
            case SFSymbolStandard.Standard_1302_2002:
                symbol = new SFSymbol_1302_2002();
                symbol.Init(symbolType, new SFSymbolData_1302_2002());
                return symbol;
            case SFSymbolStandard.Standard_21920_1:
                symbol = new SurfaceFinishSymbol();
                symbol.Init(symbolType, new Iso21920SymbolData());
                return symbol;
            default:
                throw new ArgumentException(StringTable.Get(23322));
            }
        }


        /// <summary>
        /// Inserts a native symbol at position zero and returns it. It returns null when
        /// SymbolDataValue matches none of the three data types, including when it is null.
        /// </summary>
        public SolidWorks.Interop.sldworks.SFSymbol InsertSurfaceFinishSymbol(IModelDocExtension modelDocExtension)
        {
            if (SymbolDataValue is SFSymbolData_1302_1992 data1992)
            {
                // The 1992 data supplies every text argument directly in the insert call.
                return modelDocExtension.InsertSurfaceFinishSymbol3((int)SFSymbolGetType, 0, 0.0, 0.0, 0.0, (int)data1992.DirectionOfLay, 10, data1992.MaterialRemovalAllowance, data1992.OtherRoughnessValue, data1992.ProductionMethod, data1992.SamplingLength, data1992.MaximumRoughness, data1992.MinimumRoughness, data1992.RoughnessSpacing);
            }
            if (SymbolDataValue is SFSymbolData_1302_2002 data2002)
            {
                // Here several text arguments are left empty, and the three roughness values are
                // written afterwards through SetText on the inserted symbol.
                SolidWorks.Interop.sldworks.SFSymbol swSymbol = modelDocExtension.InsertSurfaceFinishSymbol3((int)SFSymbolGetType, 0, 0.0, 0.0, 0.0, (int)data2002.DirectionOfLay, 10, data2002.MaterialRemovalAllowance, "", data2002.ProductionMethod, "", data2002.MaximumRoughness, data2002.MinimumRoughness, "");
                swSymbol.SetText(8, data2002.RoughnessValue1);
                swSymbol.SetText(9, data2002.RoughnessValue2);
                swSymbol.SetText(10, data2002.RoughnessValue3);
                return swSymbol;
            }
            if (SymbolDataValue is Iso21920SymbolData data21920)
            {
                // Same pattern as the 2002 case, but the material removal allowance is also passed
                // empty. Profile direction and angle are set on the returned object.
                SolidWorks.Interop.sldworks.SFSymbol swSymbol2 = modelDocExtension.InsertSurfaceFinishSymbol3((int)SFSymbolGetType, 0, 0.0, 0.0, 0.0, (int)data21920.DirectionOfLay, 10, "", "", data21920.ProductionMethod, "", data21920.MaximumRoughness, data21920.MinimumRoughness, "");
                swSymbol2.SetText(8, data21920.RoughnessValue1);
                swSymbol2.SetText(9, data21920.RoughnessValue2);
                swSymbol2.SetText(10, data21920.RoughnessValue3);
                swSymbol2.ProfileDirection = (int)data21920.ProfileDirection;
                swSymbol2.ProfileAngle = data21920.ProfileAngle;
                return swSymbol2;
            }
            return null;
        }


        /// <summary>
        /// ParseSurfaceValue calls this before parsing with the invariant culture. It replaces each
        /// occurrence of one string table entry with another.
        /// </summary>
        public static string ConvertDecimalSeparator(string value)
        {
            string text = StringTable.Get(7092);
            if (value.Contains(StringTable.Get(7098)))
            {
                value = value.Replace(StringTable.Get(7098), text);
            }
            if (value.Contains(StringTable.Get(7092)))
            {
                value = value.Replace(StringTable.Get(7092), text);
            }
            return value;
        }


        /// <summary>
        /// Measures text by writing it into the note and reading back the note's extent. As a
        /// result, the note is left holding this text. Empty text, or a failed SetText, returns 0
        /// without further work.
        /// </summary>
        internal double MeasureTextWidth(INote note, string text)
        {
            if (text.Length == 0)
            {
                return 0.0;
            }
            if (!note.SetText(text))
            {
                return 0.0;
            }
            double[] array = (double[])note.GetExtent();
            return array[3] - array[0];
        }


        /// <summary>
        /// Advances a running cursor, with xOffset passed by reference. Example: xOffset 2,
        /// LeftMargin 0.5 and Width 3 give an XPos of 2.5, and xOffset becomes 5 for the next
        /// symbol.
        /// </summary>
        internal bool SetPosition(ref double xOffset, double yPos)
        {
            XPosValue = xOffset + LeftMargin;
            xOffset += WidthValue;
            YPosValue = yPos;
            return true;
        }


        /// <summary>
        /// A null or empty value yields a single empty string rather than an empty sequence.
        /// Otherwise, one string table entry is removed, the rest is split by a regex pattern, and
        /// each piece that parses as an int is returned as a boxed int. Example: a piece "12"
        /// becomes the integer 12.
        /// </summary>
        internal static IEnumerable<object> SplitIntoTokens(string value)
        {
            if (string.IsNullOrEmpty(value))
            {
                return new object[1] { "" };
            }
            return from str in Regex.Split(value.Replace(StringTable.Get(15922), ""), StringTable.Get(23430))
				select int.TryParse(str, out var result) ? ((object)result) : ((object)str);
        }


        /// <summary>
        /// Checks three forms in order. First, a keyword plus a number, for example keyword then "
        /// 1.6", gives that keyword with 1.6. Second, a plain number gives an empty prefix with
        /// that number. Third, any other text is kept whole with a value of 0. Blank input gives an
        /// empty string and 0.
        /// </summary>
        internal static ParsedSurfaceValue ParseSurfaceValue(object value)
        {
            if (string.IsNullOrWhiteSpace(value.ToString()))
            {
                return new ParsedSurfaceValue(string.Empty, 0.0);
            }
            // The string is split at the first space only, so a number part that contains spaces
            // stays in one piece.
            string[] array = value.ToString().Split(new char[1] { ' ' }, 2);
            // The keyword comparison ignores case, but the prefix in the result keeps the casing
            // of the input.
            if (array.Length == 2 && (array[0].Equals(StringTable.Get(23450), StringComparison.InvariantCultureIgnoreCase) || array[0].Equals(StringTable.Get(23458), StringComparison.InvariantCultureIgnoreCase)) && double.TryParse(ConvertDecimalSeparator(array[1]), NumberStyles.Any, CultureInfo.InvariantCulture, out var result))
            {
                return new ParsedSurfaceValue(array[0], result);
            }
            if (double.TryParse(ConvertDecimalSeparator(value.ToString()), NumberStyles.Any, CultureInfo.InvariantCulture, out var result2))
            {
                return new ParsedSurfaceValue("", result2);
            }
            return new ParsedSurfaceValue(value.ToString(), 0.0);
        }
    }
}
