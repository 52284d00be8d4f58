// Stand-in for the SolidWorks API interface IPropertyManagerPageBitmap (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageBitmap
    {
        short Height { get; set; }
        bool SetBitmapByName(string ColorBitmap, string MaskBitmap);
    }
}
