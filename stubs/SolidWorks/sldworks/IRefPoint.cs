// Stand-in for the SolidWorks API interface IRefPoint (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IRefPoint
    {
        object GetRefPoint();
        bool Select2(bool Append, int Mark);
    }
}
