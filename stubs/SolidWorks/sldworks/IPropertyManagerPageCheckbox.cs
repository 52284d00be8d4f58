// Stand-in for the SolidWorks API interface IPropertyManagerPageCheckbox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageCheckbox
    {
        bool Checked { get; set; }
        int SetLastSeparator { get; set; }
        bool SpaceAfter { get; set; }
    }
}
