// Stand-in for the SolidWorks API interface ITextFormat (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ITextFormat
    {
        bool Bold { get; set; }
        double CharHeight { get; set; }
        int CharHeightInPts { get; set; }
        bool Italic { get; set; }
        bool Strikeout { get; set; }
        string TypeFaceName { get; set; }
        bool Underline { get; set; }
    }
}
