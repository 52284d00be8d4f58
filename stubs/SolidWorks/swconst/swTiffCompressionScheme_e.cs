// Stand-in for the SolidWorks API enumeration swTiffCompressionScheme_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swTiffCompressionScheme_e
    {
        swTiffUncompressed = 0,
        swTiffPackbitsCompression = 1,
        swTiffGroup4FaxCompression = 2,
    }
}
