// Stand-in for the SolidWorks API interface IPropertyManagerPageNumberbox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageNumberbox
    {
        double Value { get; set; }
    }
}
