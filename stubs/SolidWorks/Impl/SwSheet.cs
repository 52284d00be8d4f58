// Stand-in for a SolidWorks drawing Sheet.
using System;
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

        /// <summary>Paper size, template, scale numerator and denominator, first angle, width, height, 0.</summary>
        public object GetProperties() => new[] { 0, 0, 1, 1, 1, Data.Width, Data.Height, 0 };

        /// <summary>The sheet's width and height in metres; answers swDwgPapersUserDefined (12).</summary>
        public int GetSize(ref double Width, ref double Height)
        {
            Width = Data.Width;
            Height = Data.Height;
            return 12;
        }
    }
}
