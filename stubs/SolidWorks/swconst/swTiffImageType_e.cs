// Stand-in for the SolidWorks API enumeration swTiffImageType_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swTiffImageType_e
    {
        swTiffImageBlackAndWhite = 0,
        swTiffImageRGB = 1,
    }
}
