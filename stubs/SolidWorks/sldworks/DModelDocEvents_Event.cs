// Stand-in for the SolidWorks API interface DModelDocEvents_Event (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface DModelDocEvents_Event
    {
    }
}
