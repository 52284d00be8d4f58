// Stand-in for the SolidWorks API interface CalloutStringVariable (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface CalloutStringVariable : ICalloutStringVariable
    {
    }
}
