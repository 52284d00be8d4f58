// Stand-in for a position of EPDM.Interop.epdm (IEdmPos5): an index into one list; the GetNext...
// methods return the item at it and move it on.
using System.Collections.Generic;

namespace EPDM.Interop.epdm.Impl
{
    public class EdmPos<T> : IEdmPos5
    {
        private readonly IList<T> items;
        private int index;

        public EdmPos(IList<T> items)
        {
            this.items = items;
        }

        public bool IsNull
        {
            get { return index >= items.Count; }
        }

        public T Next()
        {
            return items[index++];
        }
    }
}
