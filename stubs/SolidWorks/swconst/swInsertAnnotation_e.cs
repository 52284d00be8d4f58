// Stand-in for the SolidWorks API enumeration swInsertAnnotation_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    /// <summary>
    /// Unlike the SolidWorks interop enum, Flags here makes ToString list member names for combined
    /// values instead of a number.
    /// </summary>
    [System.Flags]
    public enum swInsertAnnotation_e
    {
        swInsertDimensionsMarkedForDrawing = 0x8,
        swInsertDimensionsNotMarkedForDrawing = 0x80000,
        swInsertHoleWizardLocationDimensions = 0x200000,
        swInsertHoleWizardProfileDimensions = 0x100000,
        swInsertInstanceCounts = 0x10000,
        swInsertTolerancedDims = 0x400000,
        swInsertholeCallout = 0x20000,
    }
}
