// Stand-in for the SolidWorks API enumeration swTolType_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swTolType_e
    {
        swTolNONE = 0,
        swTolBASIC = 1,
        swTolBILAT = 2,
        swTolLIMIT = 3,
        swTolSYMMETRIC = 4,
        swTolMIN = 5,
        swTolMAX = 6,
        swTolMETRIC = 7,
        swTolFIT = 8,
        swTolFITWITHTOL = 9,
        swTolFITTOLONLY = 10,
        swTolBLOCK = 11,
    }
}
