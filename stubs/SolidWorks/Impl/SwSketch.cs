// Stand-in for the SolidWorks Sketch of a drawing view: its block instances; it keeps no
// sketch relations.
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwSketch : Sketch
    {
        private readonly SwDocument document;
        private readonly ViewData view;

        public SwSketch(SwDocument document, ViewData view)
        {
            this.document = document;
            this.view = view;
        }

        /// <summary>A view's sketch lies in the model's plane at its origin.</summary>
        public MathTransform ModelToSketchTransform => new SwMathTransform(0, 1, 0, 0);

        public object GetSketchBlockInstances() => view.BlockInstances.Count == 0 ? null : view.BlockInstances.Select(b => (object)new SwSketchBlockInstance(document, view, b)).ToArray();

        /// <summary>No sketch relations are kept.</summary>
        public object RelationManager => null;
    }
}
