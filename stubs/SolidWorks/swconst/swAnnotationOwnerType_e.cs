// Stand-in for the SolidWorks API enumeration swAnnotationOwnerType_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swAnnotationOwnerType_e
    {
        swAnnotationOwnerUnknown = -1,
        swAnnotationOwnerDrawingView = 0,
        swAnnotationOwnerSheet = 1,
        swAnnotationOwnerDrawingTemplate = 2,
    }
}
