// Stand-in for a SolidWorks drawing View. As in SolidWorks, the first view of a drawing is the
// sheet itself; GetNextView walks on through the sheet's views.
using System;
using System.Collections.Generic;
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

        public double Angle { get; set; }

        /// <summary>Deletes the view from its sheet (the sheet's own view stays).</summary>
        public bool Delete()
        {
            if (Data == sheet || !sheet.Views.Remove(Data))
                return false;
            document.Dirty = true;
            return true;
        }

        /// <summary>The view's annotations (notes, symbols), null when it has none.</summary>
        public object GetAnnotations()
        {
            var all = SwAnnotation.AnnotationsOf(Data);
            return all.Count == 0 ? null : all.Select(a => (object)new SwAnnotation(document, Data, a)).ToArray();
        }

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

        /// <summary>The views projected from this one.</summary>
        public int GetDependentViewCount(bool TopLevelOnly, int ViewType) => sheet.Views.Count(v => v.BaseView == Data.Name);

        public object GetDependentViews(bool TopLevelOnly, int ViewType)
        {
            var views = sheet.Views.Where(v => v.BaseView == Data.Name).Select(v => (object)new SwView(document, sheet, v)).ToArray();
            return views.Length == 0 ? null : views;
        }

        public object GetDimensionIds3() => Data.Dimensions.Count == 0 ? null : Data.Dimensions.Select(d => d.Name).ToArray();

        public int GetDisplayDimensionCount() => Data.Dimensions.Count;

        public object GetDisplayDimensions() => Data.Dimensions.Count == 0 ? null : Data.Dimensions.Select(d => (object)new SwDisplayDimension(document, Data, d)).ToArray();

        /// <summary>The annotation of the view's first note.</summary>
        public object GetFirstAnnotation() => (GetFirstNote() as SwNote)?.GetAnnotation();

        public int GetDisplayMode2() => Data.DisplayMode;

        public object GetFirstAnnotation3()
        {
            var all = SwAnnotation.AnnotationsOf(Data);
            return all.Count == 0 ? null : new SwAnnotation(document, Data, all[0]);
        }

        public dynamic GetFirstDisplayDimension5() => Data.Dimensions.Count == 0 ? null : new SwDisplayDimension(document, Data, Data.Dimensions[0]);

        public dynamic GetFirstNote() => Data.Notes.Count == 0 ? null : new SwNote(document, Data, Data.Notes[0]);

        public dynamic GetFirstSFSymbol() => Data.SFSymbols.Count == 0 ? null : new SwSFSymbol(document, Data, Data.SFSymbols[0]);

        public TableAnnotation GetFirstTableAnnotation() => Data.Tables.Count == 0 ? null : new SwTableAnnotation(document, Data, Data.Tables[0]);

        public int GetGTolCount() => 0;

        public object GetGTols() => null;

        public string GetName2() => Data.Name;

        public dynamic GetNextView()
        {
            int index = Data == sheet ? 0 : sheet.Views.IndexOf((ViewData)Data) + 1;
            return index < sheet.Views.Count ? new SwView(document, sheet, sheet.Views[index]) : null;
        }

        public int GetNoteCount() => Data.Notes.Count;

        public dynamic GetNotes() => Data.Notes.Count == 0 ? null : Data.Notes.Select(n => (object)new SwNote(document, Data, n)).ToArray();

        public string GetOrientationName() => "";

        /// <summary>The view's box on the sheet; the sheet's own view covers the whole sheet.</summary>
        public object GetOutline() => Data == sheet ? new[] { 0.0, 0.0, sheet.Width, sheet.Height } : Data.Outline ?? new double[4];

        public object GetPolylines(short Options = 0) => throw new NotImplementedException();

        public int GetSFSymbolCount() => Data.SFSymbols.Count;

        public object GetSFSymbols() => Data.SFSymbols.Count == 0 ? null : Data.SFSymbols.Select(s => (object)new SwSFSymbol(document, Data, s)).ToArray();

        public Sketch GetSketch() => new SwSketch(document, Data);

        public int GetTableAnnotationCount() => Data.Tables.Count;

        public dynamic GetTableAnnotations() => Data.Tables.Count == 0 ? null : Data.Tables.Select(t => (object)new SwTableAnnotation(document, Data, t)).ToArray();

        public string GetUniqueName() => Data.Name;

        public int GetWeldSymbolCount() => 0;

        public object GetWeldSymbols() => null;

        /// <summary>A bill of materials of the view's assembly: a header row, then per component
        /// (per kind: same file and configuration) its item number, file name and quantity;
        /// swBomType_e 1 lists the top level, 2 the parts of every level.</summary>
        public BomTableAnnotation InsertBomTable4(bool UseAnchorPoint, double X, double Y, int AnchorType, int BomType, string Configuration, string TableTemplate, bool Hidden, int IndentedNumberingType, bool DetailedCutList)
        {
            var assembly = ReferencedDocument as SwDocument;
            if (assembly == null || assembly.GetType() != 2)
                return null;
            var table = new TableData { Name = "Bill of Materials" + (Data.Tables.Count + 1), Anchored = UseAnchorPoint, AnchorType = AnchorType, X = X, Y = Y };
            table.Rows.Add(new TableRowData { Cells = new List<string> { "ITEM NO.", "PART NUMBER", "QTY." } });
            var kinds = new List<ComponentData>();
            var counts = new Dictionary<string, int>();
            foreach (var component in BomComponents(assembly, BomType == 2))
            {
                string key = System.IO.Path.GetFileNameWithoutExtension(component.Path) + "|" + component.Configuration;
                if (!counts.ContainsKey(key))
                {
                    counts[key] = 0;
                    kinds.Add(component);
                }
                counts[key]++;
            }
            foreach (var kind in kinds)
            {
                string key = System.IO.Path.GetFileNameWithoutExtension(kind.Path) + "|" + kind.Configuration;
                table.Rows.Add(new TableRowData { Cells = new List<string> { (table.Rows.Count).ToString(), System.IO.Path.GetFileNameWithoutExtension(kind.Path), counts[key].ToString() } });
            }
            Data.Tables.Add(table);
            document.Dirty = true;
            return new SwBomTableAnnotation(document, Data, table, BomType);
        }

        public BomTableAnnotation InsertBomTable5(bool UseAnchorPoint, double X, double Y, int AnchorType, int BomType, string Configuration, string TableTemplate, bool Hidden, int IndentedNumberingType, bool DetailedCutList, bool DissolvePartLevelRows) =>
            InsertBomTable4(UseAnchorPoint, X, Y, AnchorType, BomType, Configuration, TableTemplate, Hidden, IndentedNumberingType, DetailedCutList);

        public BomTableAnnotation InsertBomTable6(bool UseAnchorPoint, double X, double Y, int AnchorType, int BomType, string Configuration, string TableTemplate, bool Hidden, int IndentedNumberingType, bool DetailedCutList, bool DissolvePartLevelRows, bool DisplayAsOneItem) =>
            InsertBomTable4(UseAnchorPoint, X, Y, AnchorType, BomType, Configuration, TableTemplate, Hidden, IndentedNumberingType, DetailedCutList);

        /// <summary>The unsuppressed components of an assembly; with partsOnly those of its
        /// sub-assemblies in their place.</summary>
        internal static IEnumerable<ComponentData> BomComponents(SwDocument assembly, bool partsOnly)
        {
            foreach (var component in assembly.Data.Components.Where(c => !c.Suppressed))
            {
                var child = new SwComponent(assembly, component).GetModelDoc2() as SwDocument;
                if (partsOnly && child != null && child.GetType() == 2)
                    foreach (var part in BomComponents(child, true))
                        yield return part;
                else
                    yield return component;
            }
        }

        public bool IsBroken() => false;

        /// <summary>Model to sheet: the view's scale, the model's origin at the centre of its box.</summary>
        public object ModelToViewTransform
        {
            get
            {
                var centre = (double[])(object)Position;
                return new SwMathTransform(new[] { 1, 0, 0, 0, 1, 0, 0, 0, 1, centre[0], centre[1], 0, ScaleDecimal, 0, 0, 0 });
            }
        }

        public string Name
        {
            get => Data.Name;
            set { Data.Name = value; document.Dirty = true; }
        }

        /// <summary>The view's centre on the sheet (the middle of its box unless set); moving it
        /// moves its box.</summary>
        public dynamic Position
        {
            get
            {
                if (Data.Position != null)
                    return Data.Position;
                double[] box = (double[])GetOutline();
                return new[] { (box[0] + box[2]) / 2, (box[1] + box[3]) / 2 };
            }
            set
            {
                var position = (double[])(object)value;
                double[] old = (double[])(object)Position;
                if (Data.Outline != null)
                    Data.Outline = new[] { Data.Outline[0] + position[0] - old[0], Data.Outline[1] + position[1] - old[1], Data.Outline[2] + position[0] - old[0], Data.Outline[3] + position[1] - old[1] };
                Data.Position = new[] { position[0], position[1] };
                document.Dirty = true;
            }
        }

        public string ReferencedConfiguration
        {
            get => Data.ReferencedConfiguration;
            set { Data.ReferencedConfiguration = value; document.Dirty = true; }
        }

        /// <summary>The view's model; one that is not open is loaded, as SolidWorks loads a
        /// drawing's models.</summary>
        public ModelDoc2 ReferencedDocument
        {
            get
            {
                if (string.IsNullOrEmpty(Data.ReferencedDocument))
                    return null;
                SwDocument model = document.Application.Documents.FirstOrDefault(d => d.GetPathName() == Data.ReferencedDocument);
                if (model == null && System.IO.File.Exists(Data.ReferencedDocument))
                {
                    model = SwDocument.Load(document.Application, Data.ReferencedDocument);
                    document.Application.Documents.Add(model);
                }
                return model;
            }
        }

        /// <summary>The view shows a whole model (a part or an assembly), not one component.</summary>
        public DrawingComponent RootDrawingComponent => new SwDrawingComponent(null);

        /// <summary>The scale as one number: the ratio's numerator over its denominator.</summary>
        public double ScaleDecimal
        {
            get { double[] ratio = (double[])ScaleRatio; return ratio[0] / ratio[1]; }
            set { ScaleRatio = new[] { value, 1.0 }; }
        }

        public object ScaleRatio
        {
            get => Data.Scale ?? new[] { 1.0, 1.0 };
            set { Data.Scale = (double[])value; document.Dirty = true; }
        }

        public bool SetDisplayMode3(bool UseParent, int Mode, bool Facetted, bool Edges)
        {
            Data.DisplayMode = Mode;
            return true;
        }

        public bool SetDisplayMode4(bool UseParent, int Mode, bool Facetted, bool Edges, bool UseDefault) => SetDisplayMode3(UseParent, Mode, Facetted, Edges);

        /// <summary>Renames the view; false for an empty name or one another view of the sheet has.</summary>
        public bool SetName2(string NewName)
        {
            if (string.IsNullOrEmpty(NewName) || sheet.Views.Any(v => v != Data && v.Name == NewName))
                return false;
            foreach (ViewData dependent in sheet.Views.Where(v => v.BaseView == Data.Name))
                dependent.BaseView = NewName;
            Data.Name = NewName;
            document.Dirty = true;
            return true;
        }

        /// <summary>swDrawingViewTypes_e: the sheet's own view is swDrawingSheet (1), every other a
        /// named model view (7).</summary>
        public int Type => Data == sheet ? 1 : 7;

        public int UseSheetScale
        {
            get => Data.UseSheetScale;
            set { Data.UseSheetScale = value; document.Dirty = true; }
        }
    }
}
