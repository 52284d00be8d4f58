// Stand-in for a SolidWorks drawing View. As in SolidWorks, the first view of a drawing is the
// sheet itself; GetNextView walks on through the sheet's views.
using System;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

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

        /// <summary>The stand-in keeps no section or detail views: a view has no base view.</summary>
        public object GetBaseView() => null;

        public object GetDisplayDimensions() => throw new NotImplementedException();

        public object GetFirstAnnotation() => (GetFirstNote() as SwNote)?.GetAnnotation();

        public object GetFirstAnnotation3() => GetFirstAnnotation();

        public int GetNoteCount() => Data.Notes.Count;

        public object GetNotes() => Data.Notes.Select(n => (object)new SwNote(document, Data, n)).ToArray();

        public object GetPolylines(short Options = 0) => throw new NotImplementedException();

        public object GetSketch() => throw new NotImplementedException();

        /// <summary>Model to sheet: the view's scale, the model's origin at the centre of its box.</summary>
        public object ModelToViewTransform
        {
            get
            {
                var centre = (double[])Position;
                return new SwMathTransform(new[] { 1, 0, 0, 0, 1, 0, 0, 0, 1, centre[0], centre[1], 0, Data.Scale, 0, 0, 0 });
            }
        }

        public string Name { get { return Data.Name; } set { Data.Name = value; document.Dirty = true; } }

        /// <summary>The centre of the view's box on the sheet.</summary>
        public object Position
        {
            get
            {
                var box = (double[])GetOutline();
                return new[] { (box[0] + box[2]) / 2, (box[1] + box[3]) / 2 };
            }
            set
            {
                var box = (double[])GetOutline();
                var centre = (double[])Position;
                var to = (double[])value;
                Data.Outline = new[] { box[0] + to[0] - centre[0], box[1] + to[1] - centre[1], box[2] + to[0] - centre[0], box[3] + to[1] - centre[1] };
                document.Dirty = true;
            }
        }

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

        public double ScaleDecimal { get { return Data.Scale; } set { Data.Scale = value; document.Dirty = true; } }

        /// <summary>swDrawingViewTypes_e: the sheet, or a named view.</summary>
        public int Type => Data == sheet ? (int)swDrawingViewTypes_e.swDrawingSheet : (int)swDrawingViewTypes_e.swDrawingNamedView;
    }
}
