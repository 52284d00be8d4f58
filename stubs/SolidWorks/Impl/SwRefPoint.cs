// Stand-in for a SolidWorks reference point feature: its point, as the document file holds it.
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwRefPoint : SwPlainFeature, RefPoint
    {
        public SwRefPoint(SwDocument document, VertexData data) : base(document)
        {
            Data = data;
        }

        public VertexData Data { get; }

        public override bool Equals(object obj) => obj is SwRefPoint other && other.Data == Data;

        public override int GetHashCode() => Data.GetHashCode();

        public override dynamic GetNextFeature() => document.NextFeature(this);

        public object GetRefPoint() => new SwMathPoint(new[] { Data.X, Data.Y, Data.Z });

        public override string GetTypeName2() => "RefPoint";

        public override string Name
        {
            get { return Data.Name; }
            set { Data.Name = value; document.Dirty = true; }
        }

        protected override double[] SelectionPoint => new[] { Data.X, Data.Y, Data.Z };

        protected override swSelectType_e SelectType => swSelectType_e.swSelDATUMPOINTS;
    }
}
