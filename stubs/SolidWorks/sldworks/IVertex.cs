// Stand-in for the SolidWorks API interface IVertex (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IVertex
    {
        object GetPoint();
        bool Select2(bool Append, int Mark);
    }
}
