// Stand-in for the SolidWorks API interface HoleTable (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface HoleTable : IHoleTable
    {
    }
}
