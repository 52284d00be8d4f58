// Stand-in for the SolidWorks LayerMgr of a drawing: the document's layers.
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

        /// <summary>0 when added, 1 when a layer of that name exists already.</summary>
        public int AddLayer(string Name, string Desc, int Color, int Style, int Width)
        {
            if (document.Data.Layers.Any(l => l.Name == Name))
                return 1;
            document.Data.Layers.Add(new LayerData { Name = Name, Description = Desc, Color = Color });
            document.Data.CurrentLayer = Name;
            document.Dirty = true;
            return 0;
        }

        public string GetCurrentLayer() => document.Data.CurrentLayer;

        public object GetLayerList() => document.Data.Layers.Count == 0 ? null : document.Data.Layers.Select(l => l.Name).ToArray();
    }
}
