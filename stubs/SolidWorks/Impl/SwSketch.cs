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
    public class SwSketch : Sketch, Feature
    {
        private readonly SwDocument document;
        private readonly ViewData view;

        /// <summary>A sketch of the model, as the document file holds it.</summary>
        public SwSketch(SwDocument document, SketchData data)
        {
            this.document = document;
            Data = data;
        }

        /// <summary>The sketch of a drawing view.</summary>
        public SwSketch(SwDocument document, ViewData view)
        {
            this.document = document;
            this.view = view;
        }

        /// <summary>The stand-in keeps no feature history for these features.</summary>
        public string CreatedBy => "";

        public CustomPropertyManager CustomPropertyManager => null;

        public SketchData Data { get; }

        /// <summary>A 3D sketch lies in the model's space, a view's sketch in the model's plane at its origin.</summary>
        public MathTransform ModelToSketchTransform => SwMathTransform.Identity;

        public string Name
        {
            get { return Data.Name; }
            set { Data.Name = value; document.Dirty = true; }
        }

        public int GetSketchBlockInstanceCount() => view?.BlockInstances.Count ?? 0;

        /// <summary>No sketch relations are kept.</summary>
        public object RelationManager => null;

        public override bool Equals(object obj) => obj is SwSketch other && (Data != null ? other.Data == Data : other.view != null && other.view == view);

        public string DateCreated => "";

        public string DateModified => "";

        public object GetDefinition() => null;

        public int GetCreatedVersion() => 0;

        public object GetFirstDisplayDimension() => null;

        public dynamic GetFirstSubFeature() => null;

        public override int GetHashCode() => Data?.GetHashCode() ?? view.GetHashCode();

        public int GetModifiedVersion() => 0;

        public object GetNextDisplayDimension(object DisplayDimension) => null;

        public dynamic GetNextFeature() => document.NextFeature(this);

        public dynamic GetNextSubFeature() => null;

        public dynamic GetSketchBlockInstances() => view == null || view.BlockInstances.Count == 0 ? null : view.BlockInstances.Select(b => (object)new SwSketchBlockInstance(document, view, b)).ToArray();

        public object GetSketchPoints2() => Data.Points.Select(p => (object)new SwSketchPoint(document, this, p)).ToArray();

        public int GetSketchPointsCount2() => Data.Points.Count;

        public object GetOwnerFeature() => null;

        public object GetSpecificFeature() => this;

        public object GetSpecificFeature2() => this;

        int IFeature.GetType() => (int)swFeatureNameID_e.swTnPSketch;

        public string GetTypeName() => GetTypeName2();

        public string GetTypeName2() => Data.Is3D ? "3DProfileFeature" : "ProfileFeature";

        public bool Is3D() => Data.Is3D;

        public bool IsSuppressed() => false;

        public void ListExternalFileReferences2(out object ModelPathName, out object ComponentPathName, out object Feature, out object DataType, out object Status, out object RefEntity, out object FeatComp, out int ConfigOption, out string ConfigName)
        {
            ModelPathName = ComponentPathName = Feature = DataType = Status = RefEntity = FeatComp = null;
            ConfigOption = 0;
            ConfigName = "";
        }

        public int ListExternalFileReferencesCount() => 0;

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
