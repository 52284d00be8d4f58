// Stand-in for the SolidWorks SketchManager of a document: the sketch being edited.
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwSketchManager : SketchManager
    {
        private readonly SwDocument document;

        public SwSketchManager(SwDocument document)
        {
            this.document = document;
        }

        public object ActiveSketch => document.GetActiveSketch2();

        /// <summary>A point in the sketch open for editing, or null when none is open.</summary>
        public SketchPoint CreatePoint(double X, double Y, double Z)
        {
            if (document.ActiveSketch == null)
                return null;
            var point = new VertexData { Name = "Point" + (document.ActiveSketch.Points.Count + 1), X = X, Y = Y, Z = Z };
            document.ActiveSketch.Points.Add(point);
            document.Dirty = true;
            return new SwSketchPoint(document, new SwSketch(document, document.ActiveSketch), point);
        }

        public bool DisplayWhenAdded { get; set; } = true;
    }
}
