// Stand-in for the SolidWorks API interface IModelDoc2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IModelDoc2
    {
        object ActiveView { get; }
        void ClearSelection();
        void ClearSelection2(bool All);
        bool DeleteSelection(bool Confirm);
        bool EditRebuild3();
        ModelDocExtension Extension { get; }
        object FirstFeature();
        bool ForceRebuild3(bool TopOnly);
        object GetActiveConfiguration();
        string GetCustomInfoValue(string Configuration, string FieldName);
        object GetFirstModelView();
        object GetNext();
        string GetPathName();
        bool GetSaveFlag();
        string GetTitle();
        int GetType();
        int GetUserPreferenceIntegerValue(int UserPreferenceValue);
        object InsertNote(string Text);
        bool IsOpenedViewOnly();
        bool Save3(int Options, ref int Errors, ref int Warnings);
        bool SelectByID(string SelectionString, string ObjectType, double X, double Y, double Z);
        object SelectionManager { get; }
        void SetSaveFlag();
        object SketchManager { get; }
        string SummaryInfo(int FieldId);
        void ViewZoomout();
        void ViewZoomToSelection();
    }
}
