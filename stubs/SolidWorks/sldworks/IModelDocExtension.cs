// Stand-in for the SolidWorks API interface IModelDocExtension (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    /// <summary>
    /// Declares only part of the SolidWorks IModelDocExtension interface and carries no behavior.
    /// Code built against it can call only these members.
    /// </summary>
    public interface IModelDocExtension
    {
        bool AlignDimensions(int ArrangeOption, double Spacing);
        int AnnotationViewCount { get; }
        object AnnotationViews { get; }
        MassProperty CreateMassProperty();
        NamedProperty<CustomPropertyManager> CustomPropertyManager { get; }
        bool DeleteAttachment(string FileName);
        bool DeleteSelection2(int Options);
        bool EditDimensionProperties(int TolType, double TolMax, double TolMin, string TolMaxFit, string TolMinFit, bool UseDocPrec, int Precision, int ArrowsIn, bool UseDocArrows, int Arrow1, int Arrow2, string PrefixText, string SuffixText, bool ShowValue, string CalloutText1, string CalloutText2, string CenterText, bool CloseToDim, int WhichConfigurations, object Config_names);
        CustomPropertyManager get_CustomPropertyManager(string ConfigName);
        int GetAnnotationCount();
        object GetAnnotations();
        int GetAttachmentCount();
        object GetAttachments(ref object Attachments);
        object GetCoordinateSystemTransformByName(string NameIn);
        object GetLastFeatureAdded();
        int GetOLEObjectCount(int Options);
        object GetOLEObjects(int Options);
        int GetUserPreferenceInteger(int UserPreferenceValue, int UserPreferenceOption);
        bool GetUserPreferenceToggle(int UserPreferenceValue, int UserPreferenceOption);
        bool GetWhatsWrong(out object Features, out object ErrorCodes, out object Warnings);
        int GetWhatsWrongCount();
        bool InsertAttachment(string FileName, bool Link);
        TableAnnotation InsertGeneralTableAnnotation(bool UseAnchorPoint, double X, double Y, int AnchorType, string TableTemplate, int Rows, int Columns);
        SFSymbol InsertSurfaceFinishSymbol3(int SymType, int LeaderType, double LocX, double LocY, double LocZ, int LaySymbol, int ArrowType, string MachAllowance, string OtherVals, string ProdMethod, string SampleLen, string MaxRoughness, string MinRoughness, string RoughnessSpacing);
        bool IsFutureVersion();
        bool SaveAs(string Name, int Version, int Options, object ExportData, ref int Errors, ref int Warnings);
        bool SaveAs3(string Name, int Version, int Options, object ExportData, object AdvancedSaveAsOptions, ref int Errors, ref int Warnings);
        bool SelectByID2(string Name, string Type, double X, double Y, double Z, bool Append, int Mark, object Callout, int SelectOption);
        bool SetUserPreferenceToggle(int UserPreferenceValue, int UserPreferenceOption, bool Value);
        int ToolboxPartType { get; set; }
    }
}
