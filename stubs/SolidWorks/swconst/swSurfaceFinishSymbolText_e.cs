// Stand-in for the SolidWorks API enumeration swSurfaceFinishSymbolText_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swSurfaceFinishSymbolText_e
    {
        swSFSymbolMaterialRemovalAllowance = 1,
        swSFSymbolProductionMethod = 2,
        swSFSymbolSamplingLength = 3,
        swSFSymbolOtherRoughnessValue = 4,
        swSFSymbolMaximumRoughness = 5,
        swSFSymbolMinimumRoughness = 6,
        swSFSymbolRoughnessSpacing = 7,
        swSFSymbolRoughnessValue1 = 8,
        swSFSymbolRoughnessValue2 = 9,
        swSFSymbolRoughnessValue3 = 10,
    }
}
