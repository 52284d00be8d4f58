// Stand-in for the SolidWorks API enumeration swSaveAsmAsPartOptions_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swSaveAsmAsPartOptions_e
    {
        swSaveAsmAsPart_ExteriorFaces = 0,
        swSaveAsmAsPart_ExteriorComponents = 1,
        swSaveAsmAsPart_AllComponents = 2,
    }
}
