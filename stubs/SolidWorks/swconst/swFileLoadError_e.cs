// Stand-in for the SolidWorks API enumeration swFileLoadError_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swFileLoadError_e
    {
        swGenericError = 1,
        swFileNotFoundError = 2,
        swInvalidFileTypeError = 1024,
        swFutureVersion = 8192,
        swFileWithSameTitleAlreadyOpen = 65536,
        swLiquidMachineDoc = 131072,
        swLowResourcesError = 262144,
        swNoDisplayData = 524288,
        swAddinInteruptError = 1048576,
        swFileRequiresRepairError = 2097152,
        swFileCriticalDataRepairError = 4194304,
        swApplicationBusy = 8388608,
    }
}
