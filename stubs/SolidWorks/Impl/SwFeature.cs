// Stand-in for a SolidWorks Feature; here the feature of a general table (name, selection,
// deletion).
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwFeature : Feature
    {
        private readonly SwDocument document;
        private readonly ViewData view;
        private readonly TableData table;

        public SwFeature(SwDocument document, ViewData view, TableData table)
        {
            this.document = document;
            this.view = view;
            this.table = table;
        }

        public dynamic GetFirstSubFeature() => null;

        /// <summary>A table's feature is not part of the stand-in's feature tree.</summary>
        public dynamic GetNextFeature() => null;

        public dynamic GetNextSubFeature() => null;

        public dynamic GetSpecificFeature2() => new SwGeneralTableFeature(document, view, table);
        /// <summary>A table feature keeps no history.</summary>
        public string CreatedBy => "";

        /// <summary>A table feature holds no custom properties.</summary>
        public CustomPropertyManager CustomPropertyManager => null;

        public string Name
        {
            get { return table.Name; }
            set { table.Name = value; document.Dirty = true; }
        }

        internal bool Delete()
        {
            bool removed = view.Tables.Remove(table);
            document.Dirty |= removed;
            return removed;
        }

        public string DateCreated => "";

        public string DateModified => "";

        public int GetCreatedVersion() => 0;

        public dynamic GetDefinition() => null;

        public object GetFirstDisplayDimension() => null;

        public int GetModifiedVersion() => 0;

        public object GetNextDisplayDimension(object DispDim) => null;

        /// <summary>swFeatureNameID_e of the feature: a table feature has none of those the callers ask for.</summary>
        int IFeature.GetType() => 0;

        public object GetOwnerFeature() => null;

        public string GetTypeName() => GetTypeName2();

        public string GetTypeName2() => "GeneralTableFeature";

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
            selection.Select(this, (int)swSelectType_e.swSelNOTHING, Mark);
            return true;
        }

        public bool IsSuppressed() { throw new System.NotImplementedException(); }

        public object GetSpecificFeature() { throw new System.NotImplementedException(); }
    }
}
