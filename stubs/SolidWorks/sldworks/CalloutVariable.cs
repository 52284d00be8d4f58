// Stand-in for the SolidWorks API interface CalloutVariable (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface CalloutVariable : ICalloutVariable
    {
    }
}
