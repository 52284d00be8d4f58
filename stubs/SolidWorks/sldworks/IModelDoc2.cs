// Stand-in for the SolidWorks API interface IModelDoc2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IModelDoc2
    {
        void ClearSelection2(bool All);
        object ConfigurationManager { get; }
        bool DeleteSelection(bool Confirm);
        void EditDelete();
        bool EditRebuild3();
        void EditSketch();
        ModelDocExtension Extension { get; }
        object FeatureManager { get; }
        object FirstFeature();
        bool ForceRebuild3(bool TopOnly);
        object GetActiveConfiguration();
        object GetActiveSketch2();
        string GetCustomInfoValue(string Configuration, string FieldName);
        object GetFirstAnnotation();
        object GetFirstAnnotation2();
        object GetNext();
        string GetPathName();
        string GetTitle();
        int GetType();
        int GetUserPreferenceIntegerValue(int UserPreferenceValue);
        bool GetUserPreferenceToggle(int UserPreferenceToggle);
        void Insert3DSketch();
        object InsertNote(string Text);
        void InsertSketch();
        bool IsOpenedViewOnly();
        void ResetBlockingState();
        bool Save3(int Options, ref int Errors, ref int Warnings);
        bool SelectByID(string SelectionString, string ObjectType, double X, double Y, double Z);
        object SelectionManager { get; }
        bool SelectMidpoint();
        void SetAddToDB(bool Setting);
        void SetBlockingState(int StateIn);
        void SetSaveFlag();
        bool SetUserPreferenceToggle(int UserPreferenceValue, bool OnFlag);
        object SketchManager { get; }
    }
}
