// Stand-in for a SolidWorks coordinate system feature of a part or assembly.
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwCoordinateSystem : SwPlainFeature
    {
        public SwCoordinateSystem(SwDocument document, CoordinateSystemData data) : base(document)
        {
            Data = data;
        }

        public CoordinateSystemData Data { get; }

        public override bool Equals(object obj) => obj is SwCoordinateSystem other && other.Data == Data;

        public override int GetHashCode() => Data.GetHashCode();

        public override dynamic GetNextFeature() => document.NextFeature(this);

        public override string GetTypeName2() => "CoordSys";

        public override string Name
        {
            get { return Data.Name; }
            set { Data.Name = value; document.Dirty = true; }
        }

        protected override swSelectType_e SelectType => swSelectType_e.swSelCOORDSYS;
    }
}
