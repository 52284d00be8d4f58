// Stand-in for the SolidWorks SketchManager of a document: the sketch being edited.
using System;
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

        /// <summary>No sketch is open for editing.</summary>
        public object ActiveSketch => null;

        public SketchPoint CreatePoint(double X, double Y, double Z) => throw new NotImplementedException();

        public bool DisplayWhenAdded { get; set; } = true;
    }
}
