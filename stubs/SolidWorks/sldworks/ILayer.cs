// Stand-in for the SolidWorks API interface ILayer (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ILayer
    {
        string Name { get; set; }
    }
}
