// Stand-in for the SolidWorks LayerMgr of a drawing: its layers and the current layer.
using System;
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

        /// <summary>Adds the layer and makes it the current one (0 = done, 1 = the name exists).</summary>
        public int AddLayer(string Name, string Desc, int Color, int Style, int Width)
        {
            if (document.Data.Layers.Any(l => string.Equals(l.Name, Name, StringComparison.OrdinalIgnoreCase)))
                return 1;
            document.Data.Layers.Add(new LayerData { Name = Name, Description = Desc ?? "", Color = Color, Style = Style, Width = Width });
            document.Data.CurrentLayer = Name;
            document.Dirty = true;
            return 0;
        }

        public string GetCurrentLayer() => document.Data.CurrentLayer ?? "";

        public dynamic GetLayer(string Name)
        {
            LayerData layer = document.Data.Layers.FirstOrDefault(l => string.Equals(l.Name, Name, StringComparison.OrdinalIgnoreCase));
            return layer == null ? null : new SwLayer(document, layer);
        }

        public dynamic GetLayerList() => document.Data.Layers.Count == 0 ? null : document.Data.Layers.Select(l => l.Name).ToArray();
    }
}
