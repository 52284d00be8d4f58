// Stand-in for what the stand-in's features outside the document's feature tree data share: no
// history, custom properties, dimensions, sub-features or external references; Select2 selects
// the feature through the document's selection manager.
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public abstract class SwPlainFeature : Feature
    {
        protected readonly SwDocument document;

        protected SwPlainFeature(SwDocument document)
        {
            this.document = document;
        }

        /// <summary>The stand-in keeps no feature history for these features.</summary>
        public string CreatedBy => "";

        public CustomPropertyManager CustomPropertyManager => null;

        public string DateCreated => "";

        public string DateModified => "";

        /// <summary>swFeatureNameID_e of the feature: by default none of those the callers ask for.</summary>
        protected virtual int FeatureType => 0;

        public abstract string Name { get; set; }

        /// <summary>swSelectType_e that Select2 selects the feature as.</summary>
        protected virtual swSelectType_e SelectType => swSelectType_e.swSelNOTHING;

        public int GetCreatedVersion() => 0;

        public dynamic GetDefinition() => null;

        public object GetFirstDisplayDimension() => null;

        public dynamic GetFirstSubFeature() => null;

        public int GetModifiedVersion() => 0;

        public object GetNextDisplayDimension(object DisplayDimension) => null;

        /// <summary>The next feature of the tree (see SwDocument.Features); by default none.</summary>
        public virtual dynamic GetNextFeature() => null;

        public dynamic GetNextSubFeature() => null;

        public object GetOwnerFeature() => null;

        public object GetSpecificFeature() => GetSpecificFeature2();

        public virtual dynamic GetSpecificFeature2() => this;

        int IFeature.GetType() => FeatureType;

        public string GetTypeName() => GetTypeName2();

        public abstract string GetTypeName2();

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
            selection.Select(this, (int)SelectType, Mark, null, SelectionPoint);
            return true;
        }

        /// <summary>The point at which Select2 selects the feature; by default none.</summary>
        protected virtual double[] SelectionPoint => null;
    }
}
