// Stand-in for the SolidWorks API interface IPropertyManagerPageOption (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageOption
    {
        bool Checked { get; set; }
        int Style { get; set; }
    }
}
