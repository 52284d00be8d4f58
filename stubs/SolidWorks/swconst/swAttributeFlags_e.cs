// Stand-in for the SolidWorks API enumeration swAttributeFlags_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swAttributeFlags_e
    {
        swAttributeFlagsTopLevelFeature = 1,
    }
}
