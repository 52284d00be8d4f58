// Stand-in for the SolidWorks API interface IModelDoc2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IModelDoc2
    {
        void ClearSelection2(bool All);
        ConfigurationManager ConfigurationManager { get; }
        bool DeleteSelection(bool Confirm);
        bool EditRebuild3();
        ModelDocExtension Extension { get; }
        FeatureManager FeatureManager { get; }
        dynamic FirstFeature();
        bool ForceRebuild3(bool TopOnly);
        object GetActiveConfiguration();
        int GetBlockingState();
        dynamic GetConfigurationByName(string Name);
        int GetConfigurationCount();
        dynamic GetConfigurationNames();
        string GetCustomInfoValue(string Configuration, string FieldName);
        object GetNext();
        string GetPathName();
        int GetTessellationQuality();
        string GetTitle();
        int GetType();
        int GetUserPreferenceIntegerValue(int UserPreferenceValue);
        bool IsOpenedViewOnly();
        string this[int FieldId] { get; }
        bool Save3(int Options, ref int Errors, ref int Warnings);
        bool SelectByID(string SelectionString, string ObjectType, double X, double Y, double Z);
        object SelectionManager { get; }
        void SetSaveFlag();
        bool ShowConfiguration2(string Name);
        IndexedProperty<string> SummaryInfo { get; }
        void ViewZoomtofit2();
    }
}
