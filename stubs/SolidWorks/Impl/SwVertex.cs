// Stand-in for a SolidWorks Vertex of a body: its point, as the document file holds it.
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwVertex : Vertex, Entity
    {
        private readonly SwDocument document;

        public SwVertex(SwDocument document, VertexData data, SwComponent component = null)
        {
            this.document = document;
            Data = data;
            Component = component;
        }

        /// <summary>The component of the assembly the vertex is picked in (null in a part or drawing).</summary>
        public SwComponent Component { get; }

        public VertexData Data { get; }

        /// <summary>The name it is selected by: in an assembly with its component (Vertex1@Part1-1).</summary>
        public string SelectName => Component == null ? Data.Name : Data.Name + "@" + Component.Data.Name;

        public bool DeSelect() => ((SwSelectionMgr)document.SelectionManager).Remove(this);

        public override bool Equals(object obj) => obj is SwVertex other && other.Data == Data && Equals(other.Component, Component);

        public object GetComponent() => Component;

        public object GetComponent2() => Component;

        public override int GetHashCode() => Data.GetHashCode();

        public object GetPoint() => new[] { Data.X, Data.Y, Data.Z };

        public bool Select2(bool Append, int Mark)
        {
            var selection = (SwSelectionMgr)document.SelectionManager;
            if (!Append)
                selection.Clear();
            selection.Select(this, (int)swSelectType_e.swSelVERTICES, Mark, null, Component == null ? (double[])GetPoint() : ((SwMathTransform)Component.Transform2).Apply((double[])GetPoint()));
            return true;
        }

        public bool Select4(bool Append, object Data) => Select2(Append, Data is int mark ? mark : 0);
    }
}
