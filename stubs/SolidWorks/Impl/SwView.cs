// Stand-in for a SolidWorks drawing View. As in SolidWorks, the first view of a drawing is the
// sheet itself; GetNextView walks on through the sheet's views.
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwView : View
    {
        private readonly SwDocument document;
        private readonly SheetData sheet;

        public SwView(SwDocument document, SheetData sheet, ViewData data)
        {
            this.document = document;
            this.sheet = sheet;
            Data = data;
        }

        public ViewData Data { get; }

        public ModelDoc2 ReferencedDocument
        {
            get
            {
                if (string.IsNullOrEmpty(Data.ReferencedDocument))
                    return null;
                return document.Application.Documents.FirstOrDefault(d => d.GetPathName() == Data.ReferencedDocument);
            }
        }

        public object GetFirstDisplayDimension5() => Data.Dimensions.Count == 0 ? null : new SwDisplayDimension(document, Data, Data.Dimensions[0]);

        public object GetFirstNote() => Data.Notes.Count == 0 ? null : new SwNote(document, Data, Data.Notes[0]);

        public TableAnnotation GetFirstTableAnnotation() => Data.Tables.Count == 0 ? null : new SwTableAnnotation(document, Data, Data.Tables[0]);

        public string GetName2() => Data.Name;

        public object GetNextView()
        {
            int index = Data == sheet ? 0 : sheet.Views.IndexOf((ViewData)Data) + 1;
            return index < sheet.Views.Count ? new SwView(document, sheet, sheet.Views[index]) : null;
        }

        /// <summary>The view's box on the sheet; the sheet's own view covers the whole sheet.</summary>
        public object GetOutline() => Data == sheet ? new[] { 0.0, 0.0, sheet.Width, sheet.Height } : Data.Outline ?? new double[4];

        public double Angle { get; set; }
        public object GetBaseView() { throw new System.NotImplementedException(); }
        public int GetBreakLineCount2(out int Number) { Number = default; throw new System.NotImplementedException(); }
        public object GetBreakLines() { throw new System.NotImplementedException(); }
        public int GetDatumTagCount() { throw new System.NotImplementedException(); }
        public object GetDatumTags() { throw new System.NotImplementedException(); }
        public int GetDatumTargetSymCount() { throw new System.NotImplementedException(); }
        public object GetDatumTargetSyms() { throw new System.NotImplementedException(); }
        public object GetDimensionIds3() { throw new System.NotImplementedException(); }
        public int GetDisplayDimensionCount() { throw new System.NotImplementedException(); }
        public object GetDisplayDimensions() { throw new System.NotImplementedException(); }
        public int GetGTolCount() { throw new System.NotImplementedException(); }
        public object GetGTols() { throw new System.NotImplementedException(); }
        public object GetNotes() { throw new System.NotImplementedException(); }
        public string GetOrientationName() { throw new System.NotImplementedException(); }
        public int GetSFSymbolCount() { throw new System.NotImplementedException(); }
        public object GetSFSymbols() { throw new System.NotImplementedException(); }
        public object GetSketch() { throw new System.NotImplementedException(); }
        public object GetTableAnnotations() { throw new System.NotImplementedException(); }
        public string GetUniqueName() { throw new System.NotImplementedException(); }
        public int GetWeldSymbolCount() { throw new System.NotImplementedException(); }
        public object GetWeldSymbols() { throw new System.NotImplementedException(); }
        public bool IsBroken() { throw new System.NotImplementedException(); }
        public string Name { get; set; }
        public object Position { get; set; }
        public string ReferencedConfiguration { get; set; }
        public double ScaleDecimal { get; set; }
        public int Type { get; set; }
    }
}
