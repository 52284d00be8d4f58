// Stand-in for a SolidWorks drawing View. As in SolidWorks, the first view of a drawing is the
// sheet itself; GetNextView walks on through the sheet's views.
using System;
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

        public object GetBaseView() => throw new NotImplementedException();

        public object GetDisplayDimensions() => throw new NotImplementedException();

        public object GetFirstAnnotation() => throw new NotImplementedException();

        public object GetFirstAnnotation3() => throw new NotImplementedException();

        public int GetNoteCount() => throw new NotImplementedException();

        public object GetNotes() => throw new NotImplementedException();

        public object GetPolylines(short Options = 0) => throw new NotImplementedException();

        public object GetSketch() => throw new NotImplementedException();

        public object ModelToViewTransform { get { throw new NotImplementedException(); } }

        public string Name { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }

        public object Position { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }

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

        public double ScaleDecimal { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }

        public int Type { get { throw new NotImplementedException(); } }
    }
}
