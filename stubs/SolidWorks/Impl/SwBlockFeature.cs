// Stand-in for the SolidWorks Feature of a block definition (name, selection, deletion with its
// instances).
using SolidWorks.Interop.Impl.Data;

namespace SolidWorks.Interop.Impl
{
    public class SwBlockFeature : SwPlainFeature
    {
        private readonly BlockData block;

        public SwBlockFeature(SwDocument document, BlockData block) : base(document)
        {
            this.block = block;
        }

        internal bool Delete()
        {
            foreach (SheetData sheet in document.Data.Sheets)
                foreach (ViewData view in SwSketchBlockDefinition.ViewsOf(sheet))
                    view.BlockInstances.RemoveAll(b => b.Block == block.Name);
            bool removed = document.Data.BlockDefinitions.Remove(block);
            document.Dirty |= removed;
            return removed;
        }

        /// <summary>
        /// Returns null here, unlike SolidWorks, which gives the block's SketchBlockDefinition.
        /// </summary>
        public override dynamic GetSpecificFeature2() => null;

        public override string GetTypeName2() => "SketchBlockDef";

        public override string Name
        {
            get { return block.Name; }
            set
            {
                foreach (SheetData sheet in document.Data.Sheets)
                    foreach (ViewData view in SwSketchBlockDefinition.ViewsOf(sheet))
                        view.BlockInstances.FindAll(b => b.Block == block.Name).ForEach(b => b.Block = value);
                block.Name = value;
                document.Dirty = true;
            }
        }
    }
}
