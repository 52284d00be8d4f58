// Stand-in for the SolidWorks SketchManager of a document: the stand-in keeps no sketch
// geometry, so no block is made from a selection.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwSketchManager : SketchManager
    {
        public bool AddToDB { get; set; }

        public bool EditSketchBlock() => false;

        public bool EndEditSketchBlock(bool Rebuild) => false;

        public dynamic MakeSketchBlockFromSelected(object InsertionPoint) => null;
    }
}
