// Stand-in for the SolidWorks API interface ICalloutStringVariable (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ICalloutStringVariable
    {
        string String { get; set; }
    }
}
