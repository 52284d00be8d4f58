// Stand-in for the Feature of an attribute in the feature tree; the attributes follow the
// document's features there. An attribute's feature keeps no history, properties or references.
using SolidWorks.Interop.Impl.Data;

namespace SolidWorks.Interop.Impl
{
    public class SwAttributeFeature : SwPlainFeature
    {
        private readonly AttributeData data;

        public SwAttributeFeature(SwDocument document, AttributeData data) : base(document)
        {
            this.data = data;
        }

        public override dynamic GetNextFeature()
        {
            int index = document.Data.Attributes.IndexOf(data) + 1;
            return index < document.Data.Attributes.Count ? new SwAttributeFeature(document, document.Data.Attributes[index]) : null;
        }

        public override dynamic GetSpecificFeature2() => new SwAttribute(document, data);

        public override string GetTypeName2() => "Attribute";

        public override string Name
        {
            get { return data.Name; }
            set { data.Name = value; document.Dirty = true; }
        }
    }
}
