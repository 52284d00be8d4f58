// Stand-in for the Feature of an attribute in the feature tree; the stand-in's feature tree
// holds the document's attributes only.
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

        public string Name
        {
            get { return data.Name; }
            set { data.Name = value; document.Dirty = true; }
        }

        public dynamic GetFirstSubFeature() => null;

        public dynamic GetNextFeature()
        {
            int index = document.Data.Attributes.IndexOf(data) + 1;
            return index < document.Data.Attributes.Count ? new SwAttributeFeature(document, document.Data.Attributes[index]) : null;
        }

        public dynamic GetNextSubFeature() => null;

        public dynamic GetSpecificFeature2() => new SwAttribute(document, data);

        public string GetTypeName2() => "Attribute";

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
