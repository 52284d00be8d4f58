// Stand-in for a SolidWorks Vertex of a body: its point, as the document file holds it.
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwVertex : Vertex, Entity
    {
        private readonly SwDocument document;

        public SwVertex(SwDocument document, VertexData data)
        {
            this.document = document;
            Data = data;
        }

        public VertexData Data { get; }

        public bool DeSelect() => ((SwSelectionMgr)document.SelectionManager).Remove(this);

        public override bool Equals(object obj) => obj is SwVertex other && other.Data == Data;

        /// <summary>Vertices of parts belong to no component.</summary>
        public object GetComponent() => null;

        public override int GetHashCode() => Data.GetHashCode();

        public object GetPoint() => new[] { Data.X, Data.Y, Data.Z };

        public bool Select2(bool Append, int Mark)
        {
            var selection = (SwSelectionMgr)document.SelectionManager;
            if (!Append)
                selection.Clear();
            selection.Select(this, (int)swSelectType_e.swSelVERTICES, Mark, null, (double[])GetPoint());
            return true;
        }
    }
}
