// Stand-in for the SolidWorks API enumeration swPropertyManagerPageStatus_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swPropertyManagerPageStatus_e
    {
        swPropertyManagerPage_Okay = 0,
    }
}
