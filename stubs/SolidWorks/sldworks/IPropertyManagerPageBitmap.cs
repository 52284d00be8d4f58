// Stand-in for the SolidWorks API interface IPropertyManagerPageBitmap (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageBitmap
    {
        bool SetBitmapByName(string ColorBitmap, string MaskBitmap);
    }
}
