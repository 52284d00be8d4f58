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

        public string Name
        {
            get => Data.Name;
            set { Data.Name = value; document.Dirty = true; }
        }

        public object GetFirstAnnotation3()
        {
            var all = SwAnnotation.AnnotationsOf(Data);
            return all.Count == 0 ? null : new SwAnnotation(document, Data, all[0]);
        }

        public string ReferencedConfiguration => Data.ReferencedConfiguration;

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

        /// <summary>The stand-in's views are model views of their own, never section views, so
        /// they have no base view.</summary>
        public object GetBaseView() => null;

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
        public int GetSFSymbolCount() => Data.SFSymbols.Count;

        public object GetSFSymbols() => Data.SFSymbols.Count == 0 ? null : Data.SFSymbols.Select(s => (object)new SwSFSymbol(document, Data, s)).ToArray();

        public Sketch GetSketch() => new SwSketch(document, Data);

        public object GetOutline() => Data == sheet ? new[] { 0.0, 0.0, sheet.Width, sheet.Height } : Data.Outline ?? new double[4];

        /// <summary>swDrawingViewTypes_e: the sheet's own view is swDrawingSheet (1), every other a
        /// named model view (7).</summary>
        public int Type => Data == sheet ? 1 : 7;
    }
}
