// Stand-in for the SolidWorks API interface Entity (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface Entity : IEntity
    {
    }
}
