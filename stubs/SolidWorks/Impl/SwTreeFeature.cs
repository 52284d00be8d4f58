// Stand-in for a SolidWorks Feature of the feature tree (FeatureData): navigation to the next
// feature and the sub-features (GetNextFeature / GetFirstSubFeature / GetNextSubFeature), the body
// folder of a cut-list folder, the cut-list item's custom properties and the document a derived
// feature refers to.
using System.Collections.Generic;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwTreeFeature : Feature, BodyFolder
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
            set
            {
                Data.Name = value;
                document.Dirty = true;
            }
        }

        /// <summary>The feature of that name anywhere in the document's tree, or null.</summary>
        internal static SwTreeFeature Find(SwDocument document, List<FeatureData> features, string name)
        {
            foreach (FeatureData feature in features)
            {
                if (feature.Name == name)
                    return new SwTreeFeature(document, features, feature);
                SwTreeFeature found = Find(document, feature.SubFeatures, name);
                if (found != null)
                    return found;
            }
            return null;
        }

        /// <summary>The bodies of a body folder, each as its first face's feature.</summary>
        public object GetBodies() => Data.Bodies.Select(b => (object)new SwBody(document, b)).ToArray();

        public int GetBodyCount() => Data.Bodies.Count;

        public int GetCreatedVersion() => Data.CreatedVersion;

        /// <summary>The definition of a "SheetMetal" feature; null for other features.</summary>
        public dynamic GetDefinition() => Data.Type == "SheetMetal" ? new SwSheetMetalFeatureData(Data) : null;

        public object GetFirstDisplayDimension() => Data.Dimensions.Count == 0 ? null : new SwDisplayDimension(document, Data, Data.Dimensions[0]);

        public dynamic GetFirstSubFeature() => Data.SubFeatures.Count == 0 ? null : new SwTreeFeature(document, Data.SubFeatures, Data.SubFeatures[0]);

        public int GetModifiedVersion() => Data.ModifiedVersion;

        public object GetNextDisplayDimension(object DispDim) => ((DisplayDimension)DispDim).GetNext3();

        /// <summary>After the last top-level feature come the document's attributes.</summary>
        public dynamic GetNextFeature() => (object)Next() ?? (siblings == document.Data.Features ? document.FirstAttributeFeature() : null);

        public dynamic GetNextSubFeature() => Next();

        /// <summary>swFeatureNameID_e: none of those the callers ask for.</summary>
        int IFeature.GetType() => 0;

        public object GetSpecificFeature() { throw new System.NotImplementedException(); }

        /// <summary>The feature whose sub-feature this is (null at the top of the tree).</summary>
        public object GetOwnerFeature() => Owner(document.Data.Features, null);

        private SwTreeFeature Owner(System.Collections.Generic.List<FeatureData> features, FeatureData parent)
        {
            foreach (FeatureData feature in features)
            {
                if (feature == Data)
                    return parent == null ? null : new SwTreeFeature(document, features, parent);
                SwTreeFeature found = Owner(feature.SubFeatures, feature);
                if (found != null)
                    return found;
            }
            return null;
        }

        /// <summary>A cut-list folder is its own body folder.</summary>
        public object GetSpecificFeature2() => Data.Type == "CutListFolder" ? this : null;

        public string GetTypeName() => Data.Type;

        public string GetTypeName2() => Data.Type;

        public bool IsSuppressed() { throw new System.NotImplementedException(); }

        /// <summary>The referred document (one entry) and its configuration.</summary>
        public void ListExternalFileReferences2(out object ModelPathName, out object ComponentPathName, out object Feature, out object DataType, out object Status, out object RefEntity, out object FeatComp, out int ConfigOption, out string ConfigName)
        {
            bool referred = !string.IsNullOrEmpty(Data.Reference);
            ModelPathName = referred ? new object[] { Data.Reference } : null;
            ComponentPathName = referred ? new object[] { "" } : null;
            Feature = referred ? new object[] { Data.Name } : null;
            DataType = referred ? new object[] { "" } : null;
            Status = referred ? new object[] { 0 } : null;
            RefEntity = referred ? new object[] { "" } : null;
            FeatComp = referred ? new object[] { "" } : null;
            ConfigOption = 0;
            ConfigName = Data.ReferenceConfiguration ?? "";
        }

        public int ListExternalFileReferencesCount() => string.IsNullOrEmpty(Data.Reference) ? 0 : 1;

        private SwTreeFeature Next()
        {
            int index = siblings.IndexOf(Data) + 1;
            return index < siblings.Count ? new SwTreeFeature(document, siblings, siblings[index]) : null;
        }

        public bool UpdateCutList() => true;

        public bool Select2(bool Append, int Mark)
        {
            var selection = (SwSelectionMgr)document.SelectionManager;
            if (!Append)
                selection.Clear();
            selection.Select(this, Data.Type == "CutListFolder" || Data.Type == "SolidBodyFolder" ? 107 : 0, Mark);
            return true;
        }
    }
}
