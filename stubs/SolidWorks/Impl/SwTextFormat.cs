// Stand-in for a SolidWorks TextFormat: font name, height and style.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwTextFormat : TextFormat
    {
        public bool Bold { get; set; }

        public int CharHeightInPts { get; set; } = 10;

        public bool Italic { get; set; }

        public bool Strikeout { get; set; }

        public string TypeFaceName { get; set; } = "Arial";

        public bool Underline { get; set; }
    }
}
