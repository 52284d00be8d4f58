// Stand-in for the Feature of an attribute in the feature tree; the attributes follow the
// document's features there. An attribute's feature keeps no history, properties or references.
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwAttributeFeature : Feature
    {
        private readonly SwDocument document;
        private readonly AttributeData data;

        public SwAttributeFeature(SwDocument document, AttributeData data)
        {
            this.document = document;
            this.data = data;
        }

        public string CreatedBy => "";

        public CustomPropertyManager CustomPropertyManager => null;

        public string DateCreated => "";

        public string DateModified => "";

        public int GetCreatedVersion() => 0;

        public dynamic GetDefinition() => null;

        public object GetFirstDisplayDimension() => null;

        public dynamic GetFirstSubFeature() => null;

        public int GetModifiedVersion() => 0;

        public object GetNextDisplayDimension(object DisplayDimension) => null;

        public dynamic GetNextFeature()
        {
            int index = document.Data.Attributes.IndexOf(data) + 1;
            return index < document.Data.Attributes.Count ? new SwAttributeFeature(document, document.Data.Attributes[index]) : null;
        }

        public dynamic GetNextSubFeature() => null;

        /// <summary>swFeatureNameID_e: none of those the callers ask for.</summary>
        int IFeature.GetType() => 0;

        public object GetOwnerFeature() => null;

        public object GetSpecificFeature() => GetSpecificFeature2();

        public dynamic GetSpecificFeature2() => new SwAttribute(document, data);

        public string GetTypeName() => GetTypeName2();

        public string GetTypeName2() => "Attribute";

        public bool IsSuppressed() => false;

        public void ListExternalFileReferences2(out object ModelPathName, out object ComponentPathName, out object Feature, out object DataType, out object Status, out object RefEntity, out object FeatComp, out int ConfigOption, out string ConfigName)
        {
            ModelPathName = ComponentPathName = Feature = DataType = Status = RefEntity = FeatComp = null;
            ConfigOption = 0;
            ConfigName = "";
        }

        public int ListExternalFileReferencesCount() => 0;

        public string Name
        {
            get { return data.Name; }
            set { data.Name = value; document.Dirty = true; }
        }

        public bool Select2(bool Append, int Mark)
        {
            var selection = (SwSelectionMgr)document.SelectionManager;
            if (!Append)
                selection.Clear();
            selection.Select(this, (int)swSelectType_e.swSelNOTHING, Mark);
            return true;
        }
    }
}
