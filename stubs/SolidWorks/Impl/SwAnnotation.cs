// Stand-in for a SolidWorks Annotation: its position, and for the annotation of a note or a
// surface-finish symbol of a view also its name, text format, selection and place in the
// view's list of annotations.
using System.Collections.Generic;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwAnnotation : Annotation
    {
        private readonly double[] position;
        private readonly SwDocument document;
        private readonly ViewData view;

        public SwAnnotation(double[] position)
        {
            this.position = position;
        }

        /// <summary>The annotation of a NoteData or SurfaceFinishSymbolData of the view.</summary>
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

        /// <summary>The notes and then the surface-finish symbols of the view.</summary>
        internal static List<object> AnnotationsOf(ViewData view) => view.Notes.Cast<object>().Concat(view.SFSymbols).ToList();

        /// <summary>The model's entities are not stored: nothing is attached.</summary>
        public object GetAttachedEntities3() => null;

        public int GetAttachedEntityCount3() => 0;

        public object GetAttachedEntityTypes() => null;

        public object GetDisplayData() { throw new System.NotImplementedException(); }

        public int GetLeaderCount() { throw new System.NotImplementedException(); }

        public object GetLeaderPointsAtIndex(int Index) { throw new System.NotImplementedException(); }

        public int GetLeaderStyle() { throw new System.NotImplementedException(); }

        public string GetName() => Item is NoteData note ? note.Name : (Item as SurfaceFinishSymbolData)?.Name ?? "";

        public object GetNext3()
        {
            if (view == null)
                return null;
            List<object> all = AnnotationsOf(view);
            int index = all.IndexOf(Item) + 1;
            return index > 0 && index < all.Count ? new SwAnnotation(document, view, all[index]) : null;
        }

        public object GetPosition()
        {
            if (Item is NoteData note)
                return new[] { note.X, note.Y, 0.0 };
            if (Item is SurfaceFinishSymbolData symbol)
                return new[] { symbol.X, symbol.Y, 0.0 };
            return position;
        }

        /// <summary>The note or surface-finish symbol; null for a plain position.</summary>
        public object GetSpecificAnnotation() => Item == null ? null : ItemObject;

        /// <summary>The note's text; for a surface-finish symbol its texts one after another.</summary>
        public string GetText() => Item is NoteData note ? note.Text : Item is SurfaceFinishSymbolData symbol ? string.Join(" ", symbol.Texts.Where(t => t != "")) : "";

        public object GetTextFormat(int Index)
        {
            if (Item is NoteData note)
                return new SwTextFormat { TypeFaceName = note.TypeFaceName, CharHeight = note.CharHeight };
            if (Item is SurfaceFinishSymbolData symbol)
                return new SwTextFormat { TypeFaceName = symbol.TypeFaceName, CharHeight = symbol.CharHeight };
            return null;
        }

        public int GetTextFormatCount() { throw new System.NotImplementedException(); }

        /// <summary>swAnnotationType_e: 6 note, 7 surface-finish symbol; else as given.</summary>
        public new int GetType() => Item is NoteData ? 6 : Item is SurfaceFinishSymbolData ? 7 : AnnotationType;

        public bool IsDangling() { throw new System.NotImplementedException(); }

        public bool LoadStyle(string FileName) { throw new System.NotImplementedException(); }

        /// <summary>The annotation's owner (sheet or view) as the API gives it; not kept.</summary>
        public object Owner { get; set; }

        public int OwnerType { get; set; }

        public bool Select(bool AppendFlag) => Select2(AppendFlag, 0);

        public bool Select2(bool AppendFlag, int Mark)
        {
            if (Item == null)
                return false;
            var selection = (SwSelectionMgr)document.SelectionManager;
            if (!AppendFlag)
                selection.Clear();
            double[] point = (double[])GetPosition();
            selection.Select(ItemObject, (int)(Item is NoteData ? swSelectType_e.swSelNOTES : swSelectType_e.swSelSFSYMBOLS), Mark, null, point);
            return true;
        }

        public bool Select3(bool AppendFlag, object Data) => Select2(AppendFlag, 0);

        public bool SetName(string NameIn)
        {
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
            if (Item is NoteData note)
            {
                note.X = X;
                note.Y = Y;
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

        public bool SetPosition2(double X, double Y, double Z) { throw new System.NotImplementedException(); }

        public bool SetStyleName(string StyleName) { throw new System.NotImplementedException(); }

        public bool SetTextFormat(int Index, bool UseDoc, object TextFormat)
        {
            var format = TextFormat as SwTextFormat;
            if (format == null)
                return false;
            if (Item is NoteData note)
            {
                note.TypeFaceName = format.TypeFaceName;
                note.CharHeight = format.CharHeight;
            }
            else if (Item is SurfaceFinishSymbolData symbol)
            {
                symbol.TypeFaceName = format.TypeFaceName;
                symbol.CharHeight = format.CharHeight;
            }
            else
                return false;
            document.Dirty = true;
            return true;
        }

        /// <summary>swAnnotationVisibilityState_e; that of a dimension is kept with the dimension.</summary>
        public int Visible
        {
            get { return Dimension?.Visible ?? visible; }
            set { if (Dimension != null) { Dimension.Visible = value; document?.SetSaveFlag(); } else visible = value; }
        }

        private int visible;
    }
}
