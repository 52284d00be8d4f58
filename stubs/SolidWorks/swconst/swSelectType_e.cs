// Stand-in for the SolidWorks API enumeration swSelectType_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swSelectType_e
    {
        swSelNOTHING = 0,
        swSelEDGES = 1,
        swSelFACES = 2,
        swSelVERTICES = 3,
        swSelDATUMPOINTS = 6,
        swSelSKETCHES = 9,
        swSelSKETCHSEGS = 10,
        swSelSKETCHPOINTS = 11,
        swSelDRAWINGVIEWS = 12,
        swSelGTOLS = 13,
        swSelDIMENSIONS = 14,
        swSelNOTES = 15,
        swSelSHEETS = 19,
        swSelCOMPONENTS = 20,
        swSelEXTSKETCHSEGS = 24,
        swSelEXTSKETCHPOINTS = 25,
        swSelSFSYMBOLS = 35,
        swSelDATUMTAGS = 36,
        swSelWELDS = 38,
        swSelDTMTARGS = 40,
        swSelPOINTREFS = 41,
        swSelREFEDGES = 51,
        swSelCOORDSYS = 61,
        swSelANNOTATIONTABLE = 98,
        swSelEDGEPOINTS = 112,
        swSelCIRCLES = 113,
        swSelELLIPSES = 114,
        swSelISOPARMS = 115,
    }
}
