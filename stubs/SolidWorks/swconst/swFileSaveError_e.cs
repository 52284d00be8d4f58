// Stand-in for the SolidWorks API enumeration swFileSaveError_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swFileSaveError_e
    {
        swGenericSaveError = 1,
        swReadOnlySaveError = 2,
        swFileNameEmpty = 4,
        swFileNameContainsAtSign = 8,
        swFileLockError = 16,
        swFileSaveFormatNotAvailable = 32,
        swFileSaveAsDoNotOverwrite = 128,
        swFileSaveAsInvalidFileExtension = 256,
        swFileSaveAsNoSelection = 512,
        swFileSaveAsBadEDrawingsVersion = 1024,
        swFileSaveAsNameExceedsMaxPathLength = 2048,
        swFileSaveAsNotSupported = 4096,
        swFileSaveRequiresSavingReferences = 8192,
    }
}
