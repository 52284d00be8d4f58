// Stand-in for a SolidWorks Body2 and its first Face2: here a body knows only the feature its
// first face belongs to (one face, no geometry: no tessellation).
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwBody : Body2, Face2
    {
        private readonly SwDocument document;
        private readonly string featureName;

        public SwBody(SwDocument document, string featureName)
        {
            this.document = document;
            this.featureName = featureName;
        }

        public object GetFeature() => SwTreeFeature.Find(document, document.Data.Features, featureName);

        public object GetFirstFace() => this;

        public object GetNextFace() => null;

        public object GetTessTriangles(bool NoConversion) => null;
    }
}
