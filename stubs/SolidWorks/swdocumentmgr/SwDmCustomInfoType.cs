// Stand-in for the SolidWorks Document Manager API (SolidWorks.Interop.swdocumentmgr), see README.md: stubs/SolidWorks.
namespace SolidWorks.Interop.swdocumentmgr
{
    public enum SwDmCustomInfoType
    {
        swDmCustomInfoUnknown = 0,
        swDmCustomInfoNumber = 3,
        swDmCustomInfoYesOrNo = 11,
        swDmCustomInfoText = 30,
        swDmCustomInfoDate = 64,
    }
}
