// Stand-in for the SolidWorks API enumeration swControlType_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swControlType_e
    {
    }
}
