// Stand-in for a SolidWorks drawing Sheet.
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwSheet : Sheet
    {
        private readonly SwDocument document;

        public SwSheet(SwDocument document, SheetData data)
        {
            this.document = document;
            Data = data;
        }

        public string CustomPropertyView
        {
            get { return Data.CustomPropertyView ?? ""; }
            set { Data.CustomPropertyView = value; document.Dirty = true; }
        }

        public SheetData Data { get; }

        /// <summary>Whether the sheet keeps the focus (nothing here depends on it).</summary>
        public bool FocusLocked { get; set; }

        public string GetName() => Data.Name;

        /// <summary>Paper size (swDwgPapersUserDefined), template, scale, first angle, width, height.</summary>
        public object GetProperties() => new[] { 12, 12, 1, 1, 1, Data.Width, Data.Height };

        /// <summary>As GetProperties, plus "same as parent".</summary>
        public object GetProperties2() => new[] { 12, 12, 1, 1, 1, Data.Width, Data.Height, 0 };

        /// <summary>The sheet's width and height in metres; answers swDwgPapersUserDefined (12).</summary>
        public int GetSize(ref double Width, ref double Height)
        {
            Width = Data.Width;
            Height = Data.Height;
            return 12;
        }

        public dynamic GetTemplateSketch() => new SwSketch(document, Data);

        public object GetViews() => Data.Views.Count == 0 ? null : Data.Views.Select(v => (object)new SwView(document, Data, v)).ToArray();

        /// <summary>The zone of a sheet point: fields of 50 mm (as ISO 5457), rows lettered from
        /// the top edge, columns numbered from the left edge, e.g. "B3".</summary>
        public string GetDrawingZone(double X, double Y) => (char)('A' + (int)((Data.Height - Y) / 0.05)) + ((int)(X / 0.05) + 1).ToString();
    }
}
