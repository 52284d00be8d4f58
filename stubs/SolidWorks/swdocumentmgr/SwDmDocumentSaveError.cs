// Stand-in for the SolidWorks Document Manager API (SolidWorks.Interop.swdocumentmgr), see README.md: stubs/SolidWorks.
namespace SolidWorks.Interop.swdocumentmgr
{
    public enum SwDmDocumentSaveError
    {
        swDmDocumentSaveErrorNone = 0,
        swDmDocumentSaveErrorFail = 1,
        swDmDocumentSaveErrorReadOnly = 2,
    }
}
