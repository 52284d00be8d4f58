// Stand-in for the SolidWorks API enumeration swSummInfoField_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swSummInfoField_e
    {
        swSumInfoTitle = 0,
        swSumInfoSubject = 1,
        swSumInfoAuthor = 2,
        swSumInfoKeywords = 3,
        swSumInfoComment = 4,
        swSumInfoSavedBy = 5,
        swSumInfoCreateDate = 6,
        swSumInfoSaveDate = 7,
    }
}
