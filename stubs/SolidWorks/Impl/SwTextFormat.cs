// Stand-in for a SolidWorks TextFormat: font and character height (metres).
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwTextFormat : TextFormat
    {
        public double CharHeight { get; set; } = 0.0035;

        public string TypeFaceName { get; set; } = "Arial";
    }
}
