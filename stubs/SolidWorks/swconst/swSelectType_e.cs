// Stand-in for the SolidWorks API enumeration swSelectType_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swSelectType_e
    {
        swSelNOTHING = 0,
        swSelEDGES = 1,
        swSelFACES = 2,
        swSelVERTICES = 3,
        swSelSKETCHSEGS = 9,
        swSelSKETCHPOINTS = 11,
        swSelDRAWINGVIEWS = 12,
        swSelGTOLS = 13,
        swSelDIMENSIONS = 14,
        swSelNOTES = 15,
        swSelSHEETS = 19,
        swSelCOMPONENTS = 20,
        swSelSFSYMBOLS = 35,
        swSelDATUMTAGS = 36,
        swSelWELDS = 38,
        swSelDTMTARGS = 40,
        swSelCONFIGURATIONS = 47,
        swSelOLEITEMS = 48,
        swSelCUSTOMSYMBOLS = 60,
        swSelCTHREADS = 71,
        swSelBLOCKINST = 93,
        swSelHOLETABLEAXES = 98,
        swSelANNOTATIONTABLES = 99,
        swSelSUBSKETCHINST = 114,
    }
}
