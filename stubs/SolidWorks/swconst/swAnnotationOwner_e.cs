// Stand-in for the SolidWorks API enumeration swAnnotationOwner_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swAnnotationOwner_e
    {
        swAnnotationOwner_Unknown = -1,
        swAnnotationOwner_DrawingView = 0,
        swAnnotationOwner_DrawingSheet = 1,
        swAnnotationOwner_DrawingTemplate = 2,
    }
}
