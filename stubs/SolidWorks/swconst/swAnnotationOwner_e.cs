// Stand-in for the SolidWorks API enumeration swAnnotationOwner_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swAnnotationOwner_e
    {
        swAnnotationOwner_Unknown = 0,
        swAnnotationOwner_DrawingView = 1,
        swAnnotationOwner_DrawingSheet = 2,
        swAnnotationOwner_DrawingTemplate = 3,
    }
}
