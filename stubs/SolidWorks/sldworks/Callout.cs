// Stand-in for the SolidWorks API interface Callout (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface Callout : ICallout
    {
    }
}
