// Stand-in for the SolidWorks API interface IEdgePoint (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IEdgePoint
    {
        void GetPointCoordinates(ref double X, ref double Y, ref double Z);
    }
}
