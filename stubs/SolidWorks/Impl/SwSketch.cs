// Stand-in for a SolidWorks sketch (its feature and its Sketch object): the points of a 3D sketch
// of a model, or the block instances of the sketch of a drawing view; it keeps no sketch
// relations.
using System;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwSketch : SwPlainFeature, Sketch
    {
        private readonly ViewData view;

        /// <summary>A sketch of the model, as the document file holds it.</summary>
        public SwSketch(SwDocument document, SketchData data) : base(document)
        {
            Data = data;
        }

        /// <summary>The sketch of a drawing view.</summary>
        public SwSketch(SwDocument document, ViewData view) : base(document)
        {
            this.view = view;
        }

        public SketchData Data { get; }

        /// <summary>A 3D sketch lies in the model's space, a view's sketch in the model's plane at its origin.</summary>
        public MathTransform ModelToSketchTransform => SwMathTransform.Identity;

        public override string Name
        {
            get { return Data.Name; }
            set { Data.Name = value; document.Dirty = true; }
        }

        public int GetSketchBlockInstanceCount() => view?.BlockInstances.Count ?? 0;

        /// <summary>No sketch relations are kept.</summary>
        public object RelationManager => null;

        public override bool Equals(object obj) => obj is SwSketch other && (Data != null ? other.Data == Data : other.view != null && other.view == view);

        public override int GetHashCode() => Data?.GetHashCode() ?? view.GetHashCode();

        public override dynamic GetNextFeature() => document.NextFeature(this);

        public dynamic GetSketchBlockInstances() => view == null || view.BlockInstances.Count == 0 ? null : view.BlockInstances.Select(b => (object)new SwSketchBlockInstance(document, view, b)).ToArray();

        public object GetSketchPoints2() => Data.Points.Select(p => (object)new SwSketchPoint(document, this, p)).ToArray();

        public int GetSketchPointsCount2() => Data.Points.Count;

        protected override int FeatureType => (int)swFeatureNameID_e.swTnPSketch;

        public override string GetTypeName2() => Data.Is3D ? "3DProfileFeature" : "ProfileFeature";

        public bool Is3D() => Data.Is3D;

        protected override swSelectType_e SelectType => swSelectType_e.swSelSKETCHES;
    }
}
