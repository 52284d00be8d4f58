// Stand-in for the SolidWorks API interface ICallout (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ICallout
    {
    }
}
