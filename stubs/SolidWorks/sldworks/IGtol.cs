// Stand-in for the SolidWorks API interface IGtol (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IGtol
    {
    }
}
