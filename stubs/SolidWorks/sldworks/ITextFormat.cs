// Stand-in for the SolidWorks API interface ITextFormat (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ITextFormat
    {
        double CharHeight { get; set; }
        int CharHeightInPts { get; set; }
        string TypeFaceName { get; set; }
    }
}
