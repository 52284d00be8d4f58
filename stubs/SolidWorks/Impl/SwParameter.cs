// Stand-in for a SolidWorks Parameter of an attribute: its string value.
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwParameter : Parameter
    {
        private readonly SwDocument document;
        private readonly PropertyData data;

        public SwParameter(SwDocument document, PropertyData data)
        {
            this.document = document;
            this.data = data;
        }

        public string GetStringValue() => data.Value ?? "";

        public bool SetStringValue(string StringValue)
        {
            data.Value = StringValue;
            document.Dirty = true;
            return true;
        }
    }
}
