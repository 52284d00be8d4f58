// Stand-in for a SolidWorks drawing Sheet.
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

        public string GetName() => Data.Name;

        /// <summary>Paper size (12 user defined), template, scale, first angle, width, height.</summary>
        public dynamic GetProperties() => new[] { 12.0, 12.0, 1.0, 1.0, 1.0, Data.Width, Data.Height, 0.0 };

        /// <summary>The sheet's width and height in metres; answers swDwgPapersUserDefined (12).</summary>
        public int GetSize(ref double Width, ref double Height)
        {
            Width = Data.Width;
            Height = Data.Height;
            return 12;
        }

        public dynamic GetTemplateSketch() => new SwSketch();
    }
}
