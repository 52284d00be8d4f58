// Stand-in for a SolidWorks Body2 and its first Face2: a part's body read from the document (face
// count, sheet metal), or a cut-list body that knows only the feature its first face belongs to
// (one face, no geometry: no tessellation).
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwBody : Body2, Face2
    {
        private readonly BodyData data;
        private readonly SwDocument document;
        private readonly string featureName;

        public SwBody(BodyData data)
        {
            this.data = data;
        }

        public SwBody(SwDocument document, string featureName)
        {
            this.document = document;
            this.featureName = featureName;
        }

        public bool FaceInSurfaceSense() => true;

        public int GetFaceCount() => data?.Faces ?? 1;

        public object GetFeature() => SwTreeFeature.Find(document, document.Data.Features, featureName);

        /// <summary>A body read from the document keeps no face geometry (only the count), so it has
        /// no face to walk; a cut-list body is its own first face.</summary>
        public object GetFirstFace() => data == null ? this : null;

        public object GetFirstLoop() => null;

        public object GetNextFace() => null;

        public object GetSurface() => null;

        public object GetTessTriangles(bool NoConversion) => null;

        public bool IsSame(object FaceIn) => ReferenceEquals(this, FaceIn);

        public bool IsSheetMetal() => data?.SheetMetal ?? false;

        /// <summary>Selecting a body highlights it; the stand-in keeps no body selection.</summary>
        public bool Select(bool Append, int Mark) => true;
    }
}
