// Stand-in for the SolidWorks API interface Face2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface Face2 : IFace2
    {
    }
}
