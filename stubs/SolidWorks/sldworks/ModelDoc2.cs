// Stand-in for the SolidWorks API interface ModelDoc2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ModelDoc2 : IModelDoc2, DModelDocEvents_Event
    {
    }
}
