// Stand-in for the SolidWorks Document Manager API (SolidWorks.Interop.swdocumentmgr), see README.md: stubs/SolidWorks.
namespace SolidWorks.Interop.swdocumentmgr
{
    public enum SwDmDocumentType
    {
        swDmDocumentUnknown = 0,
        swDmDocumentPart = 1,
        swDmDocumentAssembly = 2,
        swDmDocumentDrawing = 3,
    }
}
