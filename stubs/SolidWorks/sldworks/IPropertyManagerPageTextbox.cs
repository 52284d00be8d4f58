// Stand-in for the SolidWorks API interface IPropertyManagerPageTextbox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageTextbox
    {
        int Style { get; set; }
        string Text { get; set; }
    }
}
