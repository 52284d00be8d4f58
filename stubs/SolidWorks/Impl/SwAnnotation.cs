// Stand-in for a SolidWorks Annotation: its position.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwAnnotation : Annotation
    {
        private readonly double[] position;

        public SwAnnotation(double[] position)
        {
            this.position = position;
        }

        /// <summary>The annotation's kind (swAnnotationType_e), given by its owner.</summary>
        public int AnnotationType { get; set; }

        public object GetPosition() => position;

        public new int GetType() => AnnotationType;

        public object AnnotationView { get; set; }
        public object GetAttachedEntities3() { throw new System.NotImplementedException(); }
        public int GetAttachedEntityCount3() { throw new System.NotImplementedException(); }
        public object GetAttachedEntityTypes() { throw new System.NotImplementedException(); }
        public object GetDisplayData() { throw new System.NotImplementedException(); }
        public int GetLeaderCount() { throw new System.NotImplementedException(); }
        public object GetLeaderPointsAtIndex(int Index) { throw new System.NotImplementedException(); }
        public int GetLeaderStyle() { throw new System.NotImplementedException(); }
        public string GetName() { throw new System.NotImplementedException(); }
        public object GetSpecificAnnotation() { throw new System.NotImplementedException(); }
        public object GetTextFormat(int Index) { throw new System.NotImplementedException(); }
        public int GetTextFormatCount() { throw new System.NotImplementedException(); }
        public bool IsDangling() { throw new System.NotImplementedException(); }
        public bool LoadStyle(string FileName) { throw new System.NotImplementedException(); }
        public object Owner { get; set; }
        public int OwnerType { get; set; }
        public bool Select2(bool AppendFlag, int Mark) { throw new System.NotImplementedException(); }
        public bool Select3(bool AppendFlag, SelectData Data) { throw new System.NotImplementedException(); }
        public bool SetPosition2(double X, double Y, double Z) { throw new System.NotImplementedException(); }
        public bool SetStyleName(string StyleName) { throw new System.NotImplementedException(); }
        public int Visible { get; set; }
    }
}
