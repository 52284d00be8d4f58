// Stand-in for the SolidWorks API interface ICalloutLengthVariable (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ICalloutLengthVariable : ICalloutVariable
    {
        double Length { get; set; }
    }
}
