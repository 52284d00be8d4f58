// Stand-in for the SolidWorks EnumDocuments2: walks the documents open when it was made.
using System.Collections.Generic;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwEnumDocuments : EnumDocuments2
    {
        private readonly List<SwDocument> documents;
        private int next;

        public SwEnumDocuments(List<SwDocument> documents)
        {
            this.documents = documents;
        }

        public void Next(int Celt, out ModelDoc2 Rgelt, ref int PceltFetched)
        {
            Rgelt = next < documents.Count ? documents[next++] : null;
            PceltFetched = Rgelt == null ? 0 : 1;
        }

        public void Reset() => next = 0;
    }
}
