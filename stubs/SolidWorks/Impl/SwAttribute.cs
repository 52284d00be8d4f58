// Stand-in for a SolidWorks Attribute on a document: its parameters; a parameter its definition
// did not declare is not there.
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwAttribute : Attribute
    {
        private readonly SwDocument document;

        public SwAttribute(SwDocument document, AttributeData data)
        {
            this.document = document;
            Data = data;
        }

        public AttributeData Data { get; }

        /// <summary>
        /// WithUndo is ignored here, unlike SolidWorks, which uses it to decide whether the
        /// deletion can be undone.
        /// </summary>
        public bool Delete(bool WithUndo)
        {
            bool removed = document.Data.Attributes.Remove(Data);
            document.Dirty |= removed;
            return removed;
        }

        public dynamic GetDefinition()
        {
            var definition = new SwAttributeDef(Data.Definition);
            foreach (PropertyData parameter in Data.Parameters)
                definition.AddParameter(parameter.Name, 0, 0, 0);
            definition.Register();
            return definition;
        }

        public dynamic GetParameter(string NameIn)
        {
            PropertyData parameter = Data.Parameters.FirstOrDefault(p => p.Name == NameIn);
            return parameter == null ? null : new SwParameter(document, parameter);
        }
    }
}
