// Stand-in for a SolidWorks SketchBlockDefinition of a drawing: the block file it was made
// from, its notes (the attributes), lines, feature and instances.
using System.Collections.Generic;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwSketchBlockDefinition : SketchBlockDefinition
    {
        private readonly SwDocument document;

        public SwSketchBlockDefinition(SwDocument document, BlockData data)
        {
            this.document = document;
            Data = data;
        }

        public BlockData Data { get; }

        public override bool Equals(object obj) => obj is SwSketchBlockDefinition other && other.Data == Data;

        public string FileName => Data.FileName;

        public Feature GetFeature() => new SwBlockFeature(document, Data);

        public override int GetHashCode() => Data.GetHashCode();

        public int GetInstanceCount() => Instances().Count;

        public object GetInstances() => Instances().Select(i => (object)i).ToArray();

        public int GetLineCount() => Data.Lines.Count;

        /// <summary>Per line 12 values as the API gives them; here the end points at 6 to 11.</summary>
        public object GetLines()
        {
            var values = new List<double>();
            foreach (string line in Data.Lines)
            {
                double[] p = line.Split(',').Select(v => double.Parse(v, System.Globalization.CultureInfo.InvariantCulture)).ToArray();
                values.AddRange(new double[] { 0, 0, 0, 0, 0, 0, p[0], p[1], 0, p[2], p[3], 0 });
            }
            return values.ToArray();
        }

        public object GetNotes() => Data.Notes.Select(n => (object)new SwNote(document, null, n)).ToArray();

        private List<SwSketchBlockInstance> Instances()
        {
            var instances = new List<SwSketchBlockInstance>();
            foreach (SheetData sheet in document.Data.Sheets)
                foreach (ViewData view in ViewsOf(sheet))
                    instances.AddRange(view.BlockInstances.Where(b => b.Block == Data.Name).Select(b => new SwSketchBlockInstance(document, view, b)));
            return instances;
        }

        internal static IEnumerable<ViewData> ViewsOf(SheetData sheet) => new ViewData[] { sheet }.Concat(sheet.Views);
    }
}
