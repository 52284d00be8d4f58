// Stand-in for the SolidWorks API enumeration swOleObjectOptions_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swOleObjectOptions_e
    {
        swOleObjectOptions_GetAll = 1,
    }
}
