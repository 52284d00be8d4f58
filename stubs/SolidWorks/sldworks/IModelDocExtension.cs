// Stand-in for the SolidWorks API interface IModelDocExtension (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IModelDocExtension
    {
        int AnnotationViewCount { get; }
        object AnnotationViews { get; }
        CustomPropertyManager CustomPropertyManager(string ConfigName);
        bool DeleteSelection2(int Options);
        int GetAnnotationCount();
        object GetAnnotations();
        int GetOLEObjectCount(int Options);
        object GetOLEObjects(int Options);
        int GetUserPreferenceInteger(int UserPreferenceValue, int UserPreferenceOption);
        bool SelectByID2(string Name, string Type, double X, double Y, double Z, bool Append, int Mark, Callout Callout, int SelectOption);
        bool SetUserPreferenceToggle(int UserPreferenceValue, int UserPreferenceOption, bool Value);
    }
}
