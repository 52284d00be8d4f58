// Stand-in for the SolidWorks API interface IPropertyManagerPageWindowFromHandle (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageWindowFromHandle
    {
        bool SetWindowHandle(long Handle);
        bool SetWindowHandlex64(long Handle);
    }
}
