// Stand-in for a SolidWorks Annotation: its position and, for a note, its name, layer, owner
// (the drawing view or sheet it stands on), visibility and selection.
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwAnnotation : Annotation
    {
        private readonly SwDocument document;
        private readonly NoteData note;
        private readonly double[] position;
        private readonly ViewData view;

        public SwAnnotation(double[] position)
        {
            this.position = position;
        }

        public SwAnnotation(SwDocument document, ViewData view, NoteData note) : this(new[] { note.X, note.Y, 0.0 })
        {
            this.document = document;
            this.view = view;
            this.note = note;
        }

        public int GetArrowHeadStyleAtIndex(int Index) => 0;

        /// <summary>The stand-in's notes have no leaders.</summary>
        public dynamic GetLeaderPointsAtIndex(int Index) => null;

        public int GetLeaderStyle() => 0;

        public string GetName() => note?.Name ?? "";

        public object GetPosition() => position;

        public dynamic GetTextFormat(int Index) => note == null ? new SwTextFormat() : new SwTextFormat { TypeFaceName = note.Font, CharHeightInPts = note.FontSize };

        /// <summary>swAnnotationType_e: 6 for a note, 0 for the others.</summary>
        public new int GetType() => note != null ? 6 : 0;

        public bool GetUseDocTextFormat(int Index) => note == null || note.UseDocTextFormat;

        public string Layer
        {
            get { return note?.Layer ?? ""; }
            set { if (note != null) { note.Layer = value; document.Dirty = true; } }
        }

        /// <summary>The sheet (Sheet) for a note on the sheet itself, else its drawing view (View).</summary>
        public dynamic Owner
        {
            get
            {
                SheetData sheet = document?.Data.Sheets.FirstOrDefault(s => s == view || s.Views.Contains(view));
                if (sheet == null)
                    return null;
                if (sheet == view)
                    return new SwSheet(document, sheet);
                return new SwView(document, sheet, view);
            }
        }

        /// <summary>swAnnotationOwner_e: 1 a drawing view, 2 the sheet, 0 unknown.</summary>
        public int OwnerType => document == null ? 0 : document.Data.Sheets.Contains(view as SheetData) ? 2 : 1;

        public bool Select2(bool AppendFlag, int Mark)
        {
            if (document == null)
                return false;
            var selection = (SwSelectionMgr)document.SelectionManager;
            if (!AppendFlag)
                selection.Clear();
            selection.Select(new SwNote(document, view, note), 15, Mark);
            return true;
        }

        public bool SetPosition(double X, double Y, double Z)
        {
            if (note == null)
                return false;
            note.X = X;
            note.Y = Y;
            document.Dirty = true;
            return true;
        }

        public bool SetTextFormat(int Index, bool UseDoc, object TextFormat)
        {
            if (note == null)
                return false;
            note.UseDocTextFormat = UseDoc;
            if (TextFormat is SwTextFormat format)
            {
                note.Font = format.TypeFaceName;
                note.FontSize = format.CharHeightInPts;
            }
            document.Dirty = true;
            return true;
        }

        /// <summary>swAnnotationVisibilityState_e: 1 visible, 2 hidden.</summary>
        public int Visible
        {
            get { return note == null || !note.Hidden ? 1 : 2; }
            set { if (note != null) { note.Hidden = value == 2; document.Dirty = true; } }
        }
    }
}
