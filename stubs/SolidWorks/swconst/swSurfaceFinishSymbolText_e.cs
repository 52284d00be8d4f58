// Stand-in for the SolidWorks API enumeration swSurfaceFinishSymbolText_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swSurfaceFinishSymbolText_e
    {
        swSFSymbolMaximumRoughness = 0,
        swSFSymbolMinimumRoughness = 1,
        swSFSymbolMaterialRemovalAllowance = 2,
        swSFSymbolProductionMethod = 3,
        swSFSymbolSamplingLength = 4,
        swSFSymbolOtherRoughnessValue = 5,
        swSFSymbolRoughnessSpacing = 6,
        swSFSymbolRoughnessValue1 = 7,
        swSFSymbolRoughnessValue2 = 8,
        swSFSymbolRoughnessValue3 = 9,
    }
}
