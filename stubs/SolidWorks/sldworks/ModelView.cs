// Stand-in for the SolidWorks API interface ModelView (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ModelView : IModelView, DModelViewEvents_Event
    {
    }
}
