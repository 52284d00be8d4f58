// Stand-in for the SolidWorks API interface IModelDoc2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    /// <summary>
    /// Declares only part of the SolidWorks IModelDoc2 interface and carries no behavior. Code
    /// built against this stub can reach only these members, such as the selection, configuration,
    /// save and view calls.
    /// </summary>
    public interface IModelDoc2
    {
        object ActiveView { get; }
        void ClearSelection();
        void ClearSelection2(bool All);
        ConfigurationManager ConfigurationManager { get; }
        bool CreateGroup();
        bool DeleteConfiguration(string ConfigName);
        bool DeleteNamedView(string ViewName);
        bool DeleteSelection(bool Confirm);
        void EditCopy();
        void EditDelete();
        bool EditRebuild3();
        void EditSketch();
        ModelDocExtension Extension { get; }
        FeatureManager FeatureManager { get; }
        dynamic FirstFeature();
        bool ForceRebuild3(bool TopOnly);
        object GetActiveConfiguration();
        object GetActiveSketch2();
        int GetBendState();
        int GetBlockingState();
        dynamic GetConfigurationByName(string Name);
        int GetConfigurationCount();
        dynamic GetConfigurationNames();
        object GetCustomInfoNames2(string Configuration);
        int GetCustomInfoType3(string Configuration, string FieldName);
        string GetCustomInfoValue(string Configuration, string FieldName);
        int GetFeatureManagerWidth();
        object GetFirstAnnotation();
        object GetFirstAnnotation2();
        object GetFirstModelView();
        dynamic GetLayerManager();
        dynamic GetNext();
        string GetPathName();
        bool GetSaveFlag();
        int GetTessellationQuality();
        string GetTitle();
        int GetType();
        int GetUserPreferenceIntegerValue(int UserPreferenceValue);
        dynamic GetUserPreferenceTextFormat(int UserPreferenceValue);
        bool GetUserPreferenceToggle(int UserPreferenceValue);
        void GraphicsRedraw2();
        void Insert3DSketch();
        dynamic InsertNote(string Text);
        void InsertSketch();
        bool IsOpenedViewOnly();
        ModelViewManager ModelViewManager { get; }
        object Parameter(string StringIn);
        void ResetBlockingState();
        void SetBlockingState(int StateID);
        string this[int FieldId] { get; }
        void NameView(string VName);
        int Save2(bool Silent);
        bool Save3(int Options, ref int Errors, ref int Warnings);
        int SaveAs3(string NewName, int SaveAsVersion, int Options);
        bool SaveAs4(string Name, int Version, int Options, ref int Errors, ref int Warnings);
        bool SelectByID(string SelectionString, string ObjectType, double X, double Y, double Z);
        dynamic SelectionManager { get; }
        bool SelectMidpoint();
        void SetAddToDB(bool Setting);
        int SetFeatureManagerWidth(int Width);
        void SetSaveFlag();
        bool SetUserPreferenceToggle(int UserPreferenceValue, bool OnFlag);
        bool ShowConfiguration(string ConfigurationName);
        bool ShowConfiguration2(string ConfigurationName);
        void ShowNamedView2(string VName, int ViewId);
        SketchManager SketchManager { get; }
        IndexedProperty<string> SummaryInfo { get; }
        void ViewZoomout();
        void ViewZoomtofit2();
        void ViewZoomToSelection();
        bool Visible { get; set; }
        void WindowRedraw();
    }
}
