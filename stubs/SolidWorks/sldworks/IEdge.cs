// Stand-in for the SolidWorks API interface IEdge (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IEdge
    {
        object GetCurve();
        object GetCurveParams2();
        object GetCurveParams3();
        object GetEndVertex();
        object GetStartVertex();
        bool Select2(bool Append, int Mark);
    }
}
