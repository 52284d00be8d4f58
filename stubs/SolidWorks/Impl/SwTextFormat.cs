// Stand-in for a SolidWorks TextFormat: font and character height (metres).
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwTextFormat : TextFormat
    {
        public double CharHeight { get; set; } = 0.0035;

        /// <summary>The character height in points (1 pt = 0.000352778 m).</summary>
        public int CharHeightInPts
        {
            get => (int)System.Math.Round(CharHeight / 0.000352778);
            set => CharHeight = value * 0.000352778;
        }

        public string TypeFaceName { get; set; } = "Arial";
    }
}
