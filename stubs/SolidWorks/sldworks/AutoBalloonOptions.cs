// Stand-in for the SolidWorks API interface AutoBalloonOptions (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface AutoBalloonOptions : IAutoBalloonOptions
    {
    }
}
