// Stand-in for a SolidWorks Layer of a drawing.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwLayer : Layer
    {
        public string Name { get; set; }
    }
}
