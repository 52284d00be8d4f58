// Stand-in for the SolidWorks API interface IEntity (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IEntity
    {
        bool DeSelect();
        object GetComponent();
        bool Select2(bool Append, int Mark);
        bool Select4(bool Append, object Data);
    }
}
