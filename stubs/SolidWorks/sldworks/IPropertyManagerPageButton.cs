// Stand-in for the SolidWorks API interface IPropertyManagerPageButton (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageButton
    {
        int Style { get; set; }
    }
}
