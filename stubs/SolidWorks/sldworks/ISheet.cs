// Stand-in for the SolidWorks API interface ISheet (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISheet
    {
        string GetName();
        object GetProperties();
        int GetSize(ref double Width, ref double Height);
    }
}
