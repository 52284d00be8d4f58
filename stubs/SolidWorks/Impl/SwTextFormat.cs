// Stand-in for a SolidWorks TextFormat: font, character height (metres) and style.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwTextFormat : TextFormat
    {
        public bool Bold { get; set; }

        public double CharHeight { get; set; } = 0.0035;

        /// <summary>The character height in points (1 pt = 0.000352778 m).</summary>
        public int CharHeightInPts
        {
            get => (int)System.Math.Round(CharHeight / 0.000352778);
            set => CharHeight = value * 0.000352778;
        }

        public bool Italic { get; set; }

        public bool Strikeout { get; set; }

        public string TypeFaceName { get; set; } = "Arial";

        public bool Underline { get; set; }
    }
}
