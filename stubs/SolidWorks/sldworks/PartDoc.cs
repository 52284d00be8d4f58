// Stand-in for the SolidWorks API interface PartDoc (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface PartDoc : IPartDoc, DPartDocEvents_Event
    {
    }
}
