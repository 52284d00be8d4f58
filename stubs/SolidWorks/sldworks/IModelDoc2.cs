// Stand-in for the SolidWorks API interface IModelDoc2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IModelDoc2
    {
        void ClearSelection2(bool All);
        ConfigurationManager ConfigurationManager { get; }
        bool DeleteConfiguration(string ConfigName);
        bool DeleteSelection(bool Confirm);
        bool EditRebuild3();
        ModelDocExtension Extension { get; }
        object FirstFeature();
        bool ForceRebuild3(bool TopOnly);
        object GetActiveConfiguration();
        int GetConfigurationCount();
        object GetConfigurationNames();
        object GetCustomInfoNames2(string Configuration);
        int GetCustomInfoType3(string Configuration, string FieldName);
        string GetCustomInfoValue(string Configuration, string FieldName);
        object GetNext();
        string GetPathName();
        string GetTitle();
        int GetType();
        int GetUserPreferenceIntegerValue(int UserPreferenceValue);
        bool IsOpenedViewOnly();
        int Save2(bool Silent);
        bool Save3(int Options, ref int Errors, ref int Warnings);
        int SaveAs3(string NewName, int SaveAsVersion, int Options);
        bool SelectByID(string SelectionString, string ObjectType, double X, double Y, double Z);
        object SelectionManager { get; }
        void SetSaveFlag();
        bool ShowConfiguration(string ConfigurationName);
    }
}
