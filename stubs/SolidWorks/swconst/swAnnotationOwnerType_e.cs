// Stand-in for the SolidWorks API enumeration swAnnotationOwnerType_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swAnnotationOwnerType_e
    {
        swAnnotationOwnerUnknown = 0,
        swAnnotationOwnerDrawingView = 1,
        swAnnotationOwnerSheet = 2,
        swAnnotationOwnerDrawingTemplate = 3,
    }
}
