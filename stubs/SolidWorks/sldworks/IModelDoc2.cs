// Stand-in for the SolidWorks API interface IModelDoc2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IModelDoc2
    {
        void ClearSelection2(bool All);
        bool DeleteSelection(bool Confirm);
        void EditCopy();
        void EditDelete();
        bool EditRebuild3();
        ModelDocExtension Extension { get; }
        FeatureManager FeatureManager { get; }
        dynamic FirstFeature();
        bool ForceRebuild3(bool TopOnly);
        object GetActiveConfiguration();
        string GetCustomInfoValue(string Configuration, string FieldName);
        int GetFeatureManagerWidth();
        dynamic GetLayerManager();
        dynamic GetNext();
        string GetPathName();
        string GetTitle();
        int GetType();
        int GetUserPreferenceIntegerValue(int UserPreferenceValue);
        dynamic GetUserPreferenceTextFormat(int UserPreferenceValue);
        void GraphicsRedraw2();
        dynamic InsertNote(string Text);
        bool IsOpenedViewOnly();
        void ResetBlockingState();
        bool Save3(int Options, ref int Errors, ref int Warnings);
        bool SaveAs4(string Name, int Version, int Options, ref int Errors, ref int Warnings);
        bool SelectByID(string SelectionString, string ObjectType, double X, double Y, double Z);
        dynamic SelectionManager { get; }
        void SetBlockingState(int StateID);
        int SetFeatureManagerWidth(int Width);
        void SetSaveFlag();
        SketchManager SketchManager { get; }
        void ViewZoomToSelection();
        void WindowRedraw();
    }
}
