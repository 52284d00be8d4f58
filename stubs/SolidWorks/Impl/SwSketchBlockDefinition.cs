// Stand-in for a SolidWorks SketchBlockDefinition: a block file and the instances made from it.
using System.Collections.Generic;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwSketchBlockDefinition : SketchBlockDefinition
    {
        private readonly SwDocument document;

        public SwSketchBlockDefinition(SwDocument document, string fileName)
        {
            this.document = document;
            FileName = fileName;
        }

        public string FileName { get; }

        public override bool Equals(object obj) => obj is SwSketchBlockDefinition other && other.FileName == FileName;

        public override int GetHashCode() => FileName.GetHashCode();

        internal IEnumerable<SwSketchBlockInstance> Instances =>
            document.Data.Sheets.SelectMany(s => new ViewData[] { s }.Concat(s.Views).SelectMany(v => v.Blocks.Where(b => b.Definition == FileName).Select(b => new SwSketchBlockInstance(document, s, v, b))));

        public object GetInstances() => Instances.Any() ? Instances.Cast<object>().ToArray() : null;
    }
}
