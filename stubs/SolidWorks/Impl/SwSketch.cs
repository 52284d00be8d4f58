// Stand-in for a SolidWorks Sketch of a drawing view or sheet format: the stand-in keeps no
// sketch blocks, so it holds none.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwSketch : Sketch
    {
        public int GetSketchBlockInstanceCount() => 0;

        public dynamic GetSketchBlockInstances() => null;
    }
}
