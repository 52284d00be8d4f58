// Stand-in for the SolidWorks API interface Gtol (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface Gtol : IGtol
    {
    }
}
