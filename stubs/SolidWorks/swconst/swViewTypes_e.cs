// Stand-in for the SolidWorks API enumeration swViewTypes_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swViewTypes_e
    {
        swDrawingSectionView = 2,
    }
}
