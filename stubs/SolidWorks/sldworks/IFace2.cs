// Stand-in for the SolidWorks API interface IFace2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IFace2
    {
        bool FaceInSurfaceSense();
        object GetFeature();
        object GetFirstLoop();
        object GetNextFace();
        object GetSurface();
        object GetTessTriangles(bool NoConversion);
        bool IsSame(object FaceIn);
    }
}
