// Stand-in for the SolidWorks API interface IBody2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IBody2
    {
        int GetFaceCount();
        object GetFirstFace();
        bool IsSheetMetal();
        bool Select(bool Append, int Mark);
    }
}
