// Stand-in for the SolidWorks LayerMgr of a drawing: its layers by name and the current one;
// new notes and symbols are put on the current layer.
using System.Collections.Generic;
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

        public int AddLayer(string Name, string Desc, int Color, int Style, int Width)
        {
            if (document.Data.Layers.Contains(Name))
                return 0;
            document.Data.Layers.Add(Name);
            return 1;
        }

        public string GetCurrentLayer() => document.Data.CurrentLayer;

        public object GetLayer(string Name) => document.Data.Layers.Contains(Name) ? new SwLayer { Name = Name } : null;

        public bool SetCurrentLayer(string Name)
        {
            if (Name != "" && !document.Data.Layers.Contains(Name))
                return false;
            document.Data.CurrentLayer = Name;
            return true;
        }
    }
}
