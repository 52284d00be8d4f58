// Stand-in for the SolidWorks API interface IAnnotation (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IAnnotation
    {
        string GetName();
        object GetPosition();
        new int GetType();
        string Layer { get; set; }
        dynamic Owner { get; }
        int OwnerType { get; }
        bool Select2(bool AppendFlag, int Mark);
        int Visible { get; set; }
    }
}
