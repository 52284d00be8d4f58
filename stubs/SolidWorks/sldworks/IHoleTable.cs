// Stand-in for the SolidWorks API interface IHoleTable (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IHoleTable
    {
    }
}
