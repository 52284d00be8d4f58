// Stand-in for the SolidWorks API interface IAttribute (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IAttribute
    {
        bool Delete(bool WithUndo);
        dynamic GetDefinition();
        dynamic GetParameter(string NameIn);
    }
}
