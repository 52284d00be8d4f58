// Stand-in for a SolidWorks Feature of the design tree (cut-list folders and their body
// folders), walked with GetNextFeature / GetFirstSubFeature / GetNextSubFeature.
using System.Collections.Generic;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwTreeFeature : Feature
    {
        private readonly SwDocument document;
        private readonly List<FeatureData> siblings;

        public SwTreeFeature(SwDocument document, List<FeatureData> siblings, FeatureData data)
        {
            this.document = document;
            this.siblings = siblings;
            Data = data;
        }

        public string CreatedBy => Data.CreatedBy ?? "";

        public CustomPropertyManager CustomPropertyManager => new SwCustomPropertyManager(document, Data.Properties);

        public string DateCreated => Data.Created ?? "";

        public string DateModified => Data.Modified ?? "";

        public FeatureData Data { get; }

        public string Name
        {
            get => Data.Name;
            set { Data.Name = value; document.Dirty = true; }
        }

        public int GetCreatedVersion() => Data.CreatedVersion;

        /// <summary>The definition of a "SheetMetal" feature; null for other features.</summary>
        public dynamic GetDefinition() => Data.Type == "SheetMetal" ? new SwSheetMetalFeatureData(Data) : null;

        public dynamic GetFirstSubFeature() => Data.SubFeatures.Count == 0 ? null : new SwTreeFeature(document, Data.SubFeatures, Data.SubFeatures[0]);

        public int GetModifiedVersion() => Data.ModifiedVersion;

        public dynamic GetNextFeature() => Next();

        public dynamic GetNextSubFeature() => Next();

        public string GetTypeName2() => Data.Type;

        private SwTreeFeature Next()
        {
            int index = siblings.IndexOf(Data) + 1;
            return index < siblings.Count ? new SwTreeFeature(document, siblings, siblings[index]) : null;
        }

        public bool Select2(bool Append, int Mark)
        {
            var selection = (SwSelectionMgr)document.SelectionManager;
            if (!Append)
                selection.Clear();
            selection.Select(this, Data.Type == "CutListFolder" || Data.Type == "SolidBodyFolder" ? 107 : 0, Mark);
            return true;
        }

        public object GetFirstDisplayDimension() { throw new System.NotImplementedException(); }

        public object GetNextDisplayDimension(object DisplayDimension) { throw new System.NotImplementedException(); }

        public object GetSpecificFeature() { throw new System.NotImplementedException(); }

        public object GetSpecificFeature2() { throw new System.NotImplementedException(); }

        public bool IsSuppressed() { throw new System.NotImplementedException(); }
    }
}
