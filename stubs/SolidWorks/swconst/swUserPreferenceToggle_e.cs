// Stand-in for the SolidWorks API enumeration swUserPreferenceToggle_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swUserPreferenceToggle_e
    {
        swDisplayAnnotations = 1,
        swDisplayFeatureDimensions = 2,
        swEdgesHiddenEdgeSelectionInHLR = 3,
        swEdgesHiddenEdgeSelectionInWireframe = 4,
        swHLRDimensionsMeasurableEdge = 5,
        swWireframeDimensionsMeasurableEdge = 6,
        swDisplayCoordinateSystems = 13,
        swDisplayReferencePoints = 219,
    }
}
