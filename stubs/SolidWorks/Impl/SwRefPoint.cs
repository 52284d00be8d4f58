// Stand-in for a SolidWorks reference point feature: its point, as the document file holds it.
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwRefPoint : RefPoint, Feature
    {
        private readonly SwDocument document;

        public SwRefPoint(SwDocument document, VertexData data)
        {
            this.document = document;
            Data = data;
        }

        public VertexData Data { get; }

        /// <summary>The stand-in keeps no feature history for these features.</summary>
        public string CreatedBy => "";

        public CustomPropertyManager CustomPropertyManager => null;

        public string Name
        {
            get { return Data.Name; }
            set { Data.Name = value; document.Dirty = true; }
        }

        public override bool Equals(object obj) => obj is SwRefPoint other && other.Data == Data;

        public string DateCreated => "";

        public string DateModified => "";

        public object GetDefinition() => null;

        public override int GetHashCode() => Data.GetHashCode();

        public int GetCreatedVersion() => 0;

        public object GetFirstDisplayDimension() => null;

        public dynamic GetFirstSubFeature() => null;

        public dynamic GetNextFeature() => document.NextFeature(this);

        public int GetModifiedVersion() => 0;

        public object GetNextDisplayDimension(object DisplayDimension) => null;

        public dynamic GetNextSubFeature() => null;

        public object GetRefPoint() => new SwMathPoint(new[] { Data.X, Data.Y, Data.Z });

        public object GetOwnerFeature() => null;

        public object GetSpecificFeature() => this;

        public object GetSpecificFeature2() => this;

        int IFeature.GetType() => 0;

        public string GetTypeName() => GetTypeName2();

        public string GetTypeName2() => "RefPoint";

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
            selection.Select(this, (int)swSelectType_e.swSelDATUMPOINTS, Mark, null, new[] { Data.X, Data.Y, Data.Z });
            return true;
        }
    }
}
