// Stand-in for a SolidWorks sketch (its feature and its Sketch object): its points.
using System;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwSketch : Sketch, Feature
    {
        private readonly SwDocument document;

        public SwSketch(SwDocument document, SketchData data)
        {
            this.document = document;
            Data = data;
        }

        public SketchData Data { get; }

        public string Name
        {
            get { return Data.Name; }
            set { Data.Name = value; document.Dirty = true; }
        }

        /// <summary>A 3D sketch lies in the model's space.</summary>
        public object ModelToSketchTransform
        {
            get { return SwMathTransform.Identity; }
            set { throw new NotSupportedException("the stand-in keeps 3D sketches only"); }
        }

        public override bool Equals(object obj) => obj is SwSketch other && other.Data == Data;

        public object GetDefinition() => null;

        public override int GetHashCode() => Data.GetHashCode();

        public object GetNextFeature() => document.NextFeature(this);

        public object GetSketchPoints2() => Data.Points.Select(p => (object)new SwSketchPoint(document, this, p)).ToArray();

        public int GetSketchPointsCount2() => Data.Points.Count;

        public object GetSpecificFeature2() => this;

        int IFeature.GetType() => (int)swFeatureNameID_e.swTnPSketch;

        public string GetTypeName2() => Data.Is3D ? "3DProfileFeature" : "ProfileFeature";

        public bool Is3D() => Data.Is3D;

        public bool Select2(bool Append, int Mark)
        {
            var selection = (SwSelectionMgr)document.SelectionManager;
            if (!Append)
                selection.Clear();
            selection.Select(this, (int)swSelectType_e.swSelSKETCHES, Mark);
            return true;
        }
    }
}
