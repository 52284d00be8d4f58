// Stand-in for the SolidWorks Feature of a block definition (name, selection, deletion with its
// instances).
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwBlockFeature : Feature
    {
        private readonly SwDocument document;
        private readonly BlockData block;

        public SwBlockFeature(SwDocument document, BlockData block)
        {
            this.document = document;
            this.block = block;
        }

        /// <summary>A block feature keeps no history.</summary>
        public string CreatedBy => "";

        public CustomPropertyManager CustomPropertyManager => null;

        public string DateCreated => "";

        public string DateModified => "";

        public string Name
        {
            get { return block.Name; }
            set
            {
                foreach (SheetData sheet in document.Data.Sheets)
                    foreach (ViewData view in SwSketchBlockDefinition.ViewsOf(sheet))
                        view.BlockInstances.FindAll(b => b.Block == block.Name).ForEach(b => b.Block = value);
                block.Name = value;
                document.Dirty = true;
            }
        }

        internal bool Delete()
        {
            foreach (SheetData sheet in document.Data.Sheets)
                foreach (ViewData view in SwSketchBlockDefinition.ViewsOf(sheet))
                    view.BlockInstances.RemoveAll(b => b.Block == block.Name);
            bool removed = document.Data.BlockDefinitions.Remove(block);
            document.Dirty |= removed;
            return removed;
        }

        public int GetCreatedVersion() => 0;

        public dynamic GetDefinition() => null;

        public object GetFirstDisplayDimension() => null;

        public dynamic GetFirstSubFeature() => null;

        public int GetModifiedVersion() => 0;

        public object GetNextDisplayDimension(object DispDim) => null;

        public dynamic GetNextFeature() => null;

        public dynamic GetNextSubFeature() => null;

        /// <summary>swFeatureNameID_e: none of those the callers ask for.</summary>
        int IFeature.GetType() => 0;

        public string GetTypeName() => GetTypeName2();

        public object GetOwnerFeature() => null;

        public object GetSpecificFeature2() => null;

        public string GetTypeName2() => "SketchBlockDef";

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

        public object GetSpecificFeature() { throw new System.NotImplementedException(); }

        public bool IsSuppressed() { throw new System.NotImplementedException(); }
    }
}
