// Stand-in for the SolidWorks API interface Body2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface Body2 : IBody2
    {
    }
}
