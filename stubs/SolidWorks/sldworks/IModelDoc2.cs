// Stand-in for the SolidWorks API interface IModelDoc2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IModelDoc2
    {
        void ClearSelection2(bool All);
        bool DeleteNamedView(string ViewName);
        bool DeleteSelection(bool Confirm);
        bool EditRebuild3();
        ModelDocExtension Extension { get; }
        bool ForceRebuild3(bool TopOnly);
        object GetActiveConfiguration();
        int GetBendState();
        object GetConfigurationNames();
        string GetCustomInfoValue(string Configuration, string FieldName);
        int GetFeatureManagerWidth();
        object GetNext();
        string GetPathName();
        string GetTitle();
        int GetType();
        int GetUserPreferenceIntegerValue(int UserPreferenceValue);
        bool IsOpenedViewOnly();
        void NameView(string VName);
        bool Save3(int Options, ref int Errors, ref int Warnings);
        bool SelectByID(string SelectionString, string ObjectType, double X, double Y, double Z);
        object SelectionManager { get; }
        int SetFeatureManagerWidth(int Width);
        void SetSaveFlag();
        bool ShowConfiguration2(string ConfigurationName);
        void ShowNamedView2(string VName, int ViewId);
        void ViewZoomtofit2();
        bool Visible { get; set; }
    }
}
