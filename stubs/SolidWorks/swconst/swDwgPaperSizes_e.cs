// Stand-in for the SolidWorks API enumeration swDwgPaperSizes_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swDwgPaperSizes_e
    {
        swDwgPaperAsize = 0,
        swDwgPaperAsizeVertical = 1,
        swDwgPaperBsize = 2,
        swDwgPaperCsize = 3,
        swDwgPaperDsize = 4,
        swDwgPaperEsize = 5,
        swDwgPaperA4size = 6,
        swDwgPaperA4sizeVertical = 7,
        swDwgPaperA3size = 8,
        swDwgPaperA2size = 9,
        swDwgPaperA1size = 10,
        swDwgPaperA0size = 11,
        swDwgPapersUserDefined = 12,
    }
}
