// Stand-in for the SolidWorks API interface IPlaneManipulator (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPlaneManipulator
    {
        double Distance { get; set; }
        double XAngle { get; set; }
        double YAngle { get; set; }
    }
}
