// Stand-in for the SolidWorks API enumeration swCurveTypes_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swCurveTypes_e
    {
        LINE_TYPE = 3001,
        CIRCLE_TYPE = 3002,
        ELLIPSE_TYPE = 3003,
        INTERSECTION_TYPE = 3004,
        BCURVE_TYPE = 3005,
        SPCURVE_TYPE = 3006,
        CONSTPARAM_TYPE = 3008,
        TRIMMED_TYPE = 3009,
    }
}
