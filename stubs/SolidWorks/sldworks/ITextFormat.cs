// Stand-in for the SolidWorks API interface ITextFormat (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ITextFormat
    {
        double CharHeightInPts { get; set; }
        string TypeFaceName { get; set; }
    }
}
