// Stand-in for a SolidWorks drawing Layer: its name and whether it is shown and printed.
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    /// <summary>
    /// Only Name, Printable and Visible are exposed in this stub; SolidWorks' Layer also has
    /// Description, Color, Style and Width.
    /// </summary>
    public class SwLayer : Layer
    {
        private readonly SwDocument document;

        public SwLayer(SwDocument document, LayerData data)
        {
            this.document = document;
            Data = data;
        }

        public LayerData Data { get; }

        public string Name
        {
            get { return Data.Name; }
            set { Data.Name = value; document.Dirty = true; }
        }

        public bool Printable
        {
            get { return Data.Printable; }
            set { Data.Printable = value; document.Dirty = true; }
        }

        public bool Visible
        {
            get { return Data.Visible; }
            set { Data.Visible = value; document.Dirty = true; }
        }
    }
}
