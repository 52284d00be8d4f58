// Stand-in for a SolidWorks TextFormat: font and character height.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwTextFormat : TextFormat
    {
        public double CharHeightInPts { get; set; }
        public string TypeFaceName { get; set; }
    }
}
