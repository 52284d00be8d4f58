// Stand-in for the SolidWorks API interface IPropertyManagerPageBitmapButton (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageBitmapButton
    {
        bool Checked { get; set; }
        bool SetBitmapsByName2(string ColorBitmap, string MaskBitmap);
        int SetLastSeparator { get; set; }
        bool SpaceAfter { get; set; }
    }
}
