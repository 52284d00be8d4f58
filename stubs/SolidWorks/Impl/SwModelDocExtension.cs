// Stand-in for the SolidWorks ModelDocExtension of a document.
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwModelDocExtension : ModelDocExtension
    {
        private readonly SwDocument document;

        public SwModelDocExtension(SwDocument document)
        {
            this.document = document;
        }

        public NamedProperty<CustomPropertyManager> CustomPropertyManager => new NamedProperty<CustomPropertyManager>(get_CustomPropertyManager);

        public bool DeleteSelection2(int Options) => document.DeleteSelection(false);

        /// <summary>Sets the tolerance (swTolType_e and limits) of the selected display dimension.</summary>
        public bool EditDimensionProperties(int TolType, double TolMax, double TolMin, string TolMaxFit, string TolMinFit, bool UseDocPrec, int Precision, int ArrowsIn, bool UseDocArrows, int Arrow1, int Arrow2, string PrefixText, string SuffixText, bool ShowValue, string CalloutText1, string CalloutText2, string CenterText, bool CloseToDim, int WhichConfigurations, object Config_names)
        {
            if (!(((SwSelectionMgr)document.SelectionManager).GetSelectedObject6(1, -1) is SwDisplayDimension dimension))
                return false;
            dimension.Data.ToleranceType = TolType;
            dimension.Data.ToleranceMax = TolMax;
            dimension.Data.ToleranceMin = TolMin;
            document.Dirty = true;
            return true;
        }

        /// <summary>The file's own properties for "", else those of the named configuration
        /// (null when there is none).</summary>
        public CustomPropertyManager get_CustomPropertyManager(string ConfigName)
        {
            if (string.IsNullOrEmpty(ConfigName))
                return new SwCustomPropertyManager(document, document.Data.Properties);
            ConfigurationData configuration = document.Data.Configurations.FirstOrDefault(c => c.Name == ConfigName);
            return configuration == null ? null : new SwCustomPropertyManager(document, configuration.Properties);
        }

        /// <summary>The document's option as set in the application's options (0 when not set).</summary>
        public int GetUserPreferenceInteger(int UserPreferenceValue, int UserPreferenceOption) => document.Application.GetUserPreferenceIntegerValue(UserPreferenceValue);

        /// <summary>The document's own option (false when not set).</summary>
        public bool GetUserPreferenceToggle(int UserPreferenceValue, int UserPreferenceOption) => document.GetDocumentToggle(UserPreferenceValue);

        /// <summary>Inserts the symbol on the current sheet at the point last selected (the
        /// sheet picked with SelectByID), with its texts by swSurfaceFinishSymbolText_e index.</summary>
        public SFSymbol InsertSurfaceFinishSymbol3(int SymType, int LeaderType, double LocX, double LocY, double LocZ, int LaySymbol, int ArrowType, string MachAllowance, string OtherVals, string ProdMethod, string SampleLen, string MaxRoughness, string MinRoughness, string RoughnessSpacing)
        {
            SheetData sheet = document.CurrentSheet;
            if (sheet == null)
                return null;
            double[] point = document.LastSelectionPoint();
            var symbol = new SurfaceFinishSymbolData { Symbol = SymType, DirectionOfLay = LaySymbol, X = point[0], Y = point[1], Layer = document.Data.CurrentLayer };
            symbol.Texts.AddRange(new[] { "", MachAllowance, ProdMethod, SampleLen, OtherVals, MaxRoughness, MinRoughness, RoughnessSpacing, "", "", "" }.Select(t => t ?? ""));
            sheet.SFSymbols.Add(symbol);
            document.Dirty = true;
            return new SwSFSymbol(document, sheet, symbol);
        }

        public bool SelectByID2(string Name, string Type, double X, double Y, double Z, bool Append, int Mark, object Callout, int SelectOption)
        {
            if (!Append)
                document.ClearSelection2(true);
            return document.SelectByName(Name, X, Y, Mark);
        }

        public bool SetUserPreferenceToggle(int UserPreferenceValue, int UserPreferenceOption, bool Value)
        {
            document.SetDocumentToggle(UserPreferenceValue, Value);
            return true;
        }
    }
}
