// Stand-in for the SolidWorks API interface IAutoBalloonOptions (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IAutoBalloonOptions
    {
        int ItemOrder { get; set; }
        int Layout { get; set; }
    }
}
