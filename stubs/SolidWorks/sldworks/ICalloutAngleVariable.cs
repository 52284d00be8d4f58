// Stand-in for the SolidWorks API interface ICalloutAngleVariable (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ICalloutAngleVariable : ICalloutVariable
    {
        double Angle { get; set; }
    }
}
