// Stand-in for the SolidWorks API enumeration swFeatureNameID_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swFeatureNameID_e
    {
        swTnPSketch = 1,
    }
}
