// Stand-in for a SolidWorks Annotation: its position; for the annotation of a note (of a view or
// a model) or a surface-finish symbol of a view also its name, text format, selection, the entity
// it is attached to and its place in the list of annotations; for a note also its layer, owner (the
// drawing view or sheet it stands on) and visibility; for a table's annotation its name.
using System.Collections.Generic;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwAnnotation : Annotation
    {
        private readonly SwDocument document;
        private object owner;
        private int? ownerType;
        private readonly double[] position;
        private readonly ViewData view;
        private readonly SwTableAnnotation tableAnnotation;

        public SwAnnotation(double[] position)
        {
            this.position = position;
        }

        /// <summary>The annotation of a table: named as the table.</summary>
        public SwAnnotation(double[] position, SwTableAnnotation table)
        {
            this.position = position;
            tableAnnotation = table;
        }

        /// <summary>The annotation of a NoteData (of the view, or of the model when view is null) or
        /// a SurfaceFinishSymbolData of the view.</summary>
        public SwAnnotation(SwDocument document, ViewData view, object item)
        {
            this.document = document;
            this.view = view;
            Item = item;
        }

        /// <summary>The dimension it belongs to (its visibility is stored there); null for others.</summary>
        public DimensionData Dimension { get; set; }

        /// <summary>The kind (swAnnotationType_e) of a plain annotation, given by its owner.</summary>
        public int AnnotationType { get; set; }

        public object AnnotationView { get; set; }

        /// <summary>The NoteData or SurfaceFinishSymbolData it belongs to; null for a plain position.</summary>
        public object Item { get; }

        /// <summary>The API object of the note or symbol (SwNote or SwSFSymbol).</summary>
        internal object ItemObject => Item is NoteData note ? (object)new SwNote(document, view, note) : new SwSFSymbol(document, view, (SurfaceFinishSymbolData)Item);

        /// <summary>Leader style set last (SetLeader3).</summary>
        public int Leader { get; private set; }

        /// <summary>The note this annotation belongs to (null for other annotations).</summary>
        public SwNote Note => Item is NoteData data ? new SwNote(document, view, data) : null;

        private SwSelectionMgr Selection => (SwSelectionMgr)document.SelectionManager;

        public string StyleName { get; private set; }

        private TableData table => tableAnnotation?.Data;

        /// <summary>The notes and then the surface-finish symbols of the view.</summary>
        internal static List<object> AnnotationsOf(ViewData view) => view.Notes.Cast<object>().Concat(view.SFSymbols).ToList();

        public bool DeSelect() => Item != null && Selection.Remove(ItemObject);

        public override bool Equals(object obj) => obj is SwAnnotation other && (Item == null ? ReferenceEquals(this, other) : other.Item == Item);

        /// <summary>The entity a note is attached to; other annotations are attached to nothing.</summary>
        public object GetAttachedEntities3() => Note == null ? null : Note.Document.Entity(Note.Data.Attached) is object entity ? new[] { entity } : new object[] { null };

        public int GetAttachedEntityCount3() => Note?.Document.Entity(Note.Data.Attached) != null ? 1 : 0;

        /// <summary>The selection type (swSelectType_e) of the entity a note is attached to; nothing when it is attached to none.</summary>
        public object GetAttachedEntityTypes() => GetAttachedEntityCount3() == 1 ? new[] { (int)(document.Entity(Note.Data.Attached) switch { SwEdge _ => swSelectType_e.swSelEDGES, SwSketchPoint _ => swSelectType_e.swSelSKETCHPOINTS, SwSketchSegment _ => swSelectType_e.swSelSKETCHSEGS, SwRefPoint _ => swSelectType_e.swSelDATUMPOINTS, _ => swSelectType_e.swSelVERTICES }) } : null;

        public int GetArrowHeadStyleAtIndex(int Index) => 0;

        /// <summary>What it shows: a shown dimension its value in millimetres at its precision, a
        /// shown note its lines, a surface-finish symbol its texts; else nothing.</summary>
        public object GetDisplayData()
        {
            var texts = new List<string>();
            double height = 0.0035;
            if (Dimension != null && Dimension.Visible != 0)
                texts.Add((Dimension.Value * 1000).ToString("F" + Dimension.Precision, System.Globalization.CultureInfo.InvariantCulture));
            else if (Item is NoteData note && !note.Hidden)
            {
                texts.AddRange((note.Text ?? "").Split('\n'));
                height = note.CharHeight;
            }
            else if (Item is SurfaceFinishSymbolData symbol)
            {
                texts.AddRange(symbol.Texts.Where(t => t != ""));
                height = symbol.CharHeight;
            }
            return new SwDisplayData(texts, (double[])GetPosition(), height);
        }

        public override int GetHashCode() => Item?.GetHashCode() ?? base.GetHashCode();

        public int GetLeaderCount() { throw new System.NotImplementedException(); }

        /// <summary>The stand-in's annotations have no leaders.</summary>
        public dynamic GetLeaderPointsAtIndex(int Index) => null;

        public int GetLeaderStyle() => 0;

        public string GetName() => Item is NoteData note ? note.Name : (Item as SurfaceFinishSymbolData)?.Name ?? table?.Name ?? "";

        /// <summary>The annotation of the next note (of the view, or of the model).</summary>
        public object GetNext() => (Note?.GetNext() as SwNote)?.GetAnnotation();

        /// <summary>In a view the next of its notes and then surface-finish symbols; in a model the next note.</summary>
        public object GetNext3()
        {
            if (view == null)
                return GetNext();
            List<object> all = AnnotationsOf(view);
            int index = all.IndexOf(Item) + 1;
            return index > 0 && index < all.Count ? new SwAnnotation(document, view, all[index]) : null;
        }

        public object GetPosition()
        {
            if (Item is NoteData note)
                return new[] { note.X, note.Y, note.Z };
            if (Item is SurfaceFinishSymbolData symbol)
                return new[] { symbol.X, symbol.Y, 0.0 };
            return position;
        }

        /// <summary>The note or surface-finish symbol; null for a plain position.</summary>
        public object GetSpecificAnnotation() => Item == null ? null : ItemObject;

        /// <summary>The note's text; for a surface-finish symbol its texts one after another.</summary>
        public string GetText() => Item is NoteData note ? note.Text : Item is SurfaceFinishSymbolData symbol ? string.Join(" ", symbol.Texts.Where(t => t != "")) : "";

        /// <summary>The format of a note or symbol; a table's annotation answers the document's.</summary>
        public dynamic GetTextFormat(int Index)
        {
            if (Item is NoteData note)
                return new SwTextFormat { TypeFaceName = note.TypeFaceName, CharHeight = note.CharHeight };
            if (Item is SurfaceFinishSymbolData symbol)
                return new SwTextFormat { TypeFaceName = symbol.TypeFaceName, CharHeight = symbol.CharHeight };
            return tableAnnotation != null ? new SwTextFormat() : null;
        }

        public int GetTextFormatCount() { throw new System.NotImplementedException(); }

        /// <summary>swAnnotationType_e: 6 note, 7 surface-finish symbol; else as given.</summary>
        public new int GetType() => Item is NoteData ? 6 : Item is SurfaceFinishSymbolData ? 7 : AnnotationType;

        public bool GetUseDocTextFormat(int Index) => !(Item is NoteData note) || note.UseDocTextFormat;

        /// <summary>A note is dangling when the entity it was attached to is gone.</summary>
        public bool IsDangling() => Note?.Data.Attached != null && document.Entity(Note.Data.Attached) == null;

        /// <summary>An annotation style is loaded from its file when the file exists.</summary>
        public bool LoadStyle(string FileName) => System.IO.File.Exists(FileName);

        public string Layer
        {
            get { return (Item as NoteData)?.Layer ?? ""; }
            set { if (Item is NoteData note) { note.Layer = value; document.Dirty = true; } }
        }

        /// <summary>The owner as given; else for a note of the document the sheet (Sheet) when it
        /// stands on the sheet itself, else its drawing view (View).</summary>
        public dynamic Owner
        {
            get
            {
                if (owner != null || document == null || view == null)
                    return owner;
                SheetData sheet = document.Data.Sheets.FirstOrDefault(s => s == view || s.Views.Contains(view));
                if (sheet == null)
                    return null;
                if (sheet == view)
                    return new SwSheet(document, sheet);
                return new SwView(document, sheet, view);
            }
            set { owner = value; }
        }

        /// <summary>swAnnotationOwner_e as given; else 0 a drawing view, 1 the sheet, -1 unknown.</summary>
        public int OwnerType
        {
            get { return ownerType ?? (document == null || view == null ? -1 : document.Data.Sheets.Contains(view as SheetData) ? 1 : 0); }
            set { ownerType = value; }
        }

        public bool Select(bool AppendFlag) => Select2(AppendFlag, 0);

        /// <summary>Selects the note or symbol (the selection hands back the Note or SFSymbol, as
        /// for a picked one), or the table.</summary>
        public bool Select2(bool AppendFlag, int Mark)
        {
            if (tableAnnotation != null)
                return tableAnnotation.Select(AppendFlag, Mark);
            if (Item == null)
                return false;
            if (!AppendFlag)
                Selection.Clear();
            double[] point = (double[])GetPosition();
            Selection.Select(ItemObject, (int)(Item is NoteData ? swSelectType_e.swSelNOTES : swSelectType_e.swSelSFSYMBOLS), Mark, Owner as SwView, point);
            return true;
        }

        public bool Select3(bool AppendFlag, object Data) => Select2(AppendFlag, 0);

        public object SetLeader3(int LeaderStyle, int LeaderSide, bool SmartArrowHeadStyle, bool Perpendicular, bool AllAttached, bool Bent)
        {
            Leader = LeaderStyle;
            return true;
        }

        public bool SetName(string NameIn)
        {
            if (table != null)
            {
                table.Name = NameIn;
                return true;
            }
            if (Item is NoteData note)
                note.Name = NameIn;
            else if (Item is SurfaceFinishSymbolData symbol)
                symbol.Name = NameIn;
            else
                return false;
            document.Dirty = true;
            return true;
        }

        public bool SetPosition(double X, double Y, double Z)
        {
            if (table != null)
            {
                table.X = X;
                table.Y = Y;
                return true;
            }
            if (Item is NoteData note)
            {
                note.X = X;
                note.Y = Y;
                note.Z = Z;
            }
            else if (Item is SurfaceFinishSymbolData symbol)
            {
                symbol.X = X;
                symbol.Y = Y;
            }
            else
                return false;
            document.Dirty = true;
            return true;
        }

        public bool SetPosition2(double X, double Y, double Z) => SetPosition(X, Y, Z);

        public bool SetStyleName(string StyleName)
        {
            this.StyleName = StyleName;
            return true;
        }

        /// <summary>Sets the font and height of a note or symbol (UseDoc: the document's defaults).</summary>
        public bool SetTextFormat(int Index, bool UseDoc, object TextFormat)
        {
            var format = UseDoc ? new SwTextFormat() : TextFormat as SwTextFormat;
            if (format == null)
                return false;
            if (Item is NoteData note)
            {
                note.UseDocTextFormat = UseDoc;
                if (format == null)
                {
                    document.Dirty = true;
                    return true;
                }
                note.TypeFaceName = format.TypeFaceName;
                note.CharHeight = format.CharHeight;
            }
            else if (Item is SurfaceFinishSymbolData symbol && format != null)
            {
                symbol.TypeFaceName = format.TypeFaceName;
                symbol.CharHeight = format.CharHeight;
            }
            else
                return false;
            document.Dirty = true;
            return true;
        }

        /// <summary>swAnnotationVisibilityState_e; that of a dimension is kept with the dimension,
        /// that of a note with the note.</summary>
        public int Visible
        {
            get
            {
                if (Item is NoteData note)
                    return (int)(note.Hidden ? swAnnotationVisibilityState_e.swAnnotationHidden : swAnnotationVisibilityState_e.swAnnotationVisible);
                return Dimension?.Visible ?? visible;
            }
            set
            {
                if (Item is NoteData note)
                {
                    note.Hidden = value == (int)swAnnotationVisibilityState_e.swAnnotationHidden;
                    document.Dirty = true;
                }
                else if (Dimension != null) { Dimension.Visible = value; document?.SetSaveFlag(); }
                else visible = value;
            }
        }

        private int visible;
    }
}
