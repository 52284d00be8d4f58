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

        public SheetData Data { get; }

        public string GetName() => Data.Name;

        /// <summary>The sheet's width and height in metres; answers swDwgPapersUserDefined (12).</summary>
        public int GetSize(ref double Width, ref double Height)
        {
            Width = Data.Width;
            Height = Data.Height;
            return 12;
        }

        public object GetViews() => Data.Views.Select(v => (object)new SwView(document, Data, v)).ToArray();
    }
}
