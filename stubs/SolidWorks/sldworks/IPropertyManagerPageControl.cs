// Stand-in for the SolidWorks API interface IPropertyManagerPageControl (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageControl
    {
        bool Enabled { get; set; }
        short Height { get; set; }
        int Id { get; }
        short Left { get; set; }
        int OptionsForResize { get; set; }
        short Top { get; set; }
        bool Visible { get; set; }
        short Width { get; set; }
    }
}
