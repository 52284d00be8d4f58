// Stand-in for the SolidWorks ModelDocExtension of a document.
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

        public bool DeleteSelection2(int Options) => document.DeleteSelection(false);

        public int AnnotationViewCount { get; set; }
        public object AnnotationViews { get; set; }
        public CustomPropertyManager CustomPropertyManager(string ConfigName) { throw new System.NotImplementedException(); }
        public int GetAnnotationCount() { throw new System.NotImplementedException(); }
        public object GetAnnotations() { throw new System.NotImplementedException(); }
        public int GetOLEObjectCount(int Options) { throw new System.NotImplementedException(); }
        public object GetOLEObjects(int Options) { throw new System.NotImplementedException(); }
        public int GetUserPreferenceInteger(int UserPreferenceValue, int UserPreferenceOption) { throw new System.NotImplementedException(); }
        public bool SelectByID2(string Name, string Type, double X, double Y, double Z, bool Append, int Mark, Callout Callout, int SelectOption) { throw new System.NotImplementedException(); }
        public bool SetUserPreferenceToggle(int UserPreferenceValue, int UserPreferenceOption, bool Value) { throw new System.NotImplementedException(); }
    }
}
