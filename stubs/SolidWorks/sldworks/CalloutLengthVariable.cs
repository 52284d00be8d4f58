// Stand-in for the SolidWorks API interface CalloutLengthVariable (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface CalloutLengthVariable : ICalloutLengthVariable
    {
    }
}
