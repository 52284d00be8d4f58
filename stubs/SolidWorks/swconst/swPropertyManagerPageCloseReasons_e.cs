// Stand-in for the SolidWorks API enumeration swPropertyManagerPageCloseReasons_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swPropertyManagerPageCloseReasons_e
    {
    }
}
