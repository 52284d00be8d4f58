// Stand-in for the SolidWorks API interface IFace2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IFace2
    {
        object GetFeature();
        object GetNextFace();
        object GetTessTriangles(bool NoConversion);
    }
}
