// Stand-in for a SolidWorks BomTableAnnotation: a table of the assembly's components (item
// number, part number, quantity), kept in the drawing view like any table.
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwBomTableAnnotation : SwTableAnnotation, BomTableAnnotation
    {
        public SwBomTableAnnotation(SwDocument document, ViewData view, TableData data, int bomType) : base(document, view, data)
        {
            BomFeature_Type = bomType;
        }

        /// <summary>swBomType_e: 1 top level only, 2 parts only, 3 indented.</summary>
        public int BomFeature_Type { get; }
    }
}
