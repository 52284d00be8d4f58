// Stand-in for the SolidWorks API interface IPropertyManagerPageTextbox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageTextbox
    {
        void SetLastSeparator();
        bool SpaceAfter { get; set; }
        int Style { get; set; }
        string Text { get; set; }
        bool Visible { get; set; }
    }
}
