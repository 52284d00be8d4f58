// Stand-in for the SolidWorks API interface IPropertyManagerPageTextbox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageTextbox
    {
        int SetLastSeparator { get; set; }
        bool SpaceAfter { get; set; }
        int Style { get; set; }
        string Text { get; set; }
    }
}
