// Stand-in for the SolidWorks API interface CalloutAngleVariable (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface CalloutAngleVariable : ICalloutAngleVariable
    {
    }
}
