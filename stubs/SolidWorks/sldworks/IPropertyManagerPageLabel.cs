// Stand-in for the SolidWorks API interface IPropertyManagerPageLabel (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageLabel
    {
        int BackgroundColor { get; set; }
        string Caption { get; set; }
        bool SetLineTypeColorsByName2(string Bitmap, string MaskBitmap);
        string Value { get; set; }
    }
}
