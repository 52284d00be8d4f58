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

        /// <summary>The stand-in keeps no surface-finish symbols.</summary>
        public dynamic GetFirstSFSymbol() => null;

        public int GetNoteCount() => Data.Notes.Count;

        public dynamic GetNotes() => Data.Notes.Count == 0 ? null : Data.Notes.Select(n => (object)new SwNote(document, Data, n)).ToArray();

        public dynamic GetSketch() => new SwSketch();

        public int GetTableAnnotationCount() => Data.Tables.Count;

        public dynamic GetTableAnnotations() => Data.Tables.Count == 0 ? null : Data.Tables.Select(t => (object)new SwTableAnnotation(document, Data, t)).ToArray();

        public string Name
        {
            get { return Data.Name; }
            set { Data.Name = value; document.Dirty = true; }
        }

        /// <summary>The centre of the view's box on the sheet; setting it moves the box.</summary>
        public dynamic Position
        {
            get
            {
                double[] box = (double[])GetOutline();
                return new[] { (box[0] + box[2]) / 2, (box[1] + box[3]) / 2 };
            }
            set
            {
                double[] box = (double[])GetOutline(), position = (double[])(object)value;
                double dx = position[0] - (box[0] + box[2]) / 2, dy = position[1] - (box[1] + box[3]) / 2;
                Data.Outline = new[] { box[0] + dx, box[1] + dy, box[2] + dx, box[3] + dy };
                document.Dirty = true;
            }
        }

        public string ReferencedConfiguration
        {
            get { return Data.ReferencedConfiguration ?? ""; }
            set { Data.ReferencedConfiguration = value; document.Dirty = true; }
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

        public double ScaleDecimal
        {
            get { return Data.Scale; }
            set { Data.Scale = value; document.Dirty = true; }
        }

        /// <summary>swDrawingViewTypes_e: 1 the sheet, 7 a model view.</summary>
        public int Type => Data == sheet ? 1 : 7;
    }
}
