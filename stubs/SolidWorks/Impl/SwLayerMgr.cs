// Stand-in for the SolidWorks LayerMgr of a drawing: the document's layers (name, description,
// colour) and the current one; new notes, symbols and blocks are put on the current layer.
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwLayerMgr : LayerMgr
    {
        private readonly SwDocument document;

        public SwLayerMgr(SwDocument document)
        {
            this.document = document;
        }

        /// <summary>1 when added (the new layer becomes the current one), 0 when a layer of that
        /// name exists already.</summary>
        public int AddLayer(string Name, string Desc, int Color, int Style, int Width)
        {
            if (document.Data.Layers.Any(l => l.Name == Name))
                return 0;
            document.Data.Layers.Add(new LayerData { Name = Name, Description = Desc, Color = Color });
            document.Data.CurrentLayer = Name;
            document.Dirty = true;
            return 1;
        }

        public string GetCurrentLayer() => document.Data.CurrentLayer;

        public object GetLayer(string Name) => document.Data.Layers.Any(l => l.Name == Name) ? new SwLayer { Name = Name } : null;

        public object GetLayerList() => document.Data.Layers.Count == 0 ? null : document.Data.Layers.Select(l => l.Name).ToArray();

        public bool SetCurrentLayer(string Name)
        {
            if (Name != "" && !document.Data.Layers.Any(l => l.Name == Name))
                return false;
            document.Data.CurrentLayer = Name;
            document.Dirty = true;
            return true;
        }
    }
}
