// Stand-in for a SolidWorks Body2 of a part (face count, sheet metal), read from the document.
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwBody : Body2
    {
        private readonly BodyData data;

        public SwBody(BodyData data)
        {
            this.data = data;
        }

        public int GetFaceCount() => data.Faces;

        /// <summary>The document keeps no face geometry (only the count), so there is no face to walk.</summary>
        public object GetFirstFace() => null;

        public bool IsSheetMetal() => data.SheetMetal;
    }
}
