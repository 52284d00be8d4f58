// Stand-in for the SolidWorks API enumeration swAngleUnit_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swAngleUnit_e
    {
        swDEGREES = 0,
        swRADIANS = 1,
        swDEG_MIN = 2,
        swDEG_MIN_SEC = 3,
    }
}
