// Stand-in for the SolidWorks Sketch of a drawing view: its sketch block instances.
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwSketch : Sketch
    {
        private readonly SwDocument document;
        private readonly SheetData sheet;
        private readonly ViewData view;

        public SwSketch(SwDocument document, SheetData sheet, ViewData view)
        {
            this.document = document;
            this.sheet = sheet;
            this.view = view;
        }

        public object GetSketchBlockInstances() => view.Blocks.Count == 0 ? null : view.Blocks.Select(b => (object)new SwSketchBlockInstance(document, sheet, view, b)).ToArray();

        /// <summary>No sketch relations are kept.</summary>
        public object RelationManager => null;
    }
}
