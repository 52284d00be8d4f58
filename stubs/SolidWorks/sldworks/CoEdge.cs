// Stand-in for the SolidWorks API interface CoEdge (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface CoEdge
    {
        object Evaluate(double Parameter);
        object GetCurveParams();
        object GetLoop();
        object GetPartner();
    }
}
