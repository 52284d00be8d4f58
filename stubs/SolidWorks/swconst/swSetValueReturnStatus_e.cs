// Stand-in for the SolidWorks API enumeration swSetValueReturnStatus_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swSetValueReturnStatus_e
    {
        swSetValue_Successful = 0,
        swSetValue_Failure = 1,
    }
}
