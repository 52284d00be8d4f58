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

        public double Angle { get; set; }

        /// <summary>The stand-in's views are model views of their own, never section views, so
        /// they have no base view.</summary>
        public object GetBaseView() => null;

        /// <summary>Views here are never broken.</summary>
        public int GetBreakLineCount2(out int Number) { Number = 0; return 0; }

        public object GetBreakLines() => null;

        public int GetDatumTagCount() => 0;

        public object GetDatumTags() => null;

        public int GetDatumTargetSymCount() => 0;

        public object GetDatumTargetSyms() => null;

        public object GetDimensionIds3() => Data.Dimensions.Count == 0 ? null : Data.Dimensions.Select(d => d.Name).ToArray();

        public int GetDisplayDimensionCount() => Data.Dimensions.Count;

        public object GetDisplayDimensions() => Data.Dimensions.Count == 0 ? null : Data.Dimensions.Select(d => (object)new SwDisplayDimension(document, Data, d)).ToArray();

        public object GetFirstAnnotation3()
        {
            var all = SwAnnotation.AnnotationsOf(Data);
            return all.Count == 0 ? null : new SwAnnotation(document, Data, all[0]);
        }

        public object GetFirstDisplayDimension5() => Data.Dimensions.Count == 0 ? null : new SwDisplayDimension(document, Data, Data.Dimensions[0]);

        public object GetFirstNote() => Data.Notes.Count == 0 ? null : new SwNote(document, Data, Data.Notes[0]);

        public TableAnnotation GetFirstTableAnnotation() => Data.Tables.Count == 0 ? null : new SwTableAnnotation(document, Data, Data.Tables[0]);

        public int GetGTolCount() => 0;

        public object GetGTols() => null;

        public string GetName2() => Data.Name;

        public object GetNextView()
        {
            int index = Data == sheet ? 0 : sheet.Views.IndexOf((ViewData)Data) + 1;
            return index < sheet.Views.Count ? new SwView(document, sheet, sheet.Views[index]) : null;
        }

        public object GetNotes() => Data.Notes.Count == 0 ? null : Data.Notes.Select(n => (object)new SwNote(document, Data, n)).ToArray();

        public string GetOrientationName() => "";

        /// <summary>The view's box on the sheet; the sheet's own view covers the whole sheet.</summary>
        public object GetOutline() => Data == sheet ? new[] { 0.0, 0.0, sheet.Width, sheet.Height } : Data.Outline ?? new double[4];

        public int GetSFSymbolCount() => Data.SFSymbols.Count;

        public object GetSFSymbols() => Data.SFSymbols.Count == 0 ? null : Data.SFSymbols.Select(s => (object)new SwSFSymbol(document, Data, s)).ToArray();

        public Sketch GetSketch() => new SwSketch(document, Data);

        public object GetTableAnnotations() => Data.Tables.Count == 0 ? null : Data.Tables.Select(t => (object)new SwTableAnnotation(document, Data, t)).ToArray();

        public string GetUniqueName() => Data.Name;

        public int GetWeldSymbolCount() => 0;

        public object GetWeldSymbols() => null;

        public bool IsBroken() => false;

        public string Name
        {
            get => Data.Name;
            set { Data.Name = value; document.Dirty = true; }
        }

        /// <summary>The middle of the view's box on the sheet.</summary>
        public object Position
        {
            get
            {
                double[] box = (double[])GetOutline();
                return new[] { (box[0] + box[2]) / 2, (box[1] + box[3]) / 2 };
            }
            set { }
        }

        public string ReferencedConfiguration
        {
            get => Data.ReferencedConfiguration;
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

        /// <summary>The view shows a whole model (a part or an assembly), not one component.</summary>
        public DrawingComponent RootDrawingComponent => new SwDrawingComponent(null);

        public double ScaleDecimal { get; set; } = 1;

        /// <summary>swDrawingViewTypes_e: the sheet's own view is swDrawingSheet (1), every other a
        /// named model view (7).</summary>
        public int Type => Data == sheet ? 1 : 7;
    }
}
