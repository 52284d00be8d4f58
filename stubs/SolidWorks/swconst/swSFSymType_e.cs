// Stand-in for the SolidWorks API enumeration swSFSymType_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swSFSymType_e
    {
        swSFBasic = 0,
        swSFMachining_Req = 1,
        swSFDont_Machine = 2,
        swSFJIS_Surface_Texture_1 = 3,
        swSFJIS_Surface_Texture_2 = 4,
        swSFJIS_Surface_Texture_3 = 5,
        swSFJIS_Surface_Texture_4 = 6,
        swSFJIS_No_Machining = 7,
        swSFJIS_Basic = 8,
        swSFJIS_Machining_Req = 9,
    }
}
