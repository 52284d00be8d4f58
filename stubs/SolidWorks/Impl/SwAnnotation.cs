// Stand-in for a SolidWorks Annotation: its position; for a note's annotation also its name, the
// entity it is attached to, its selection and the next note.
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwAnnotation : Annotation
    {
        private readonly double[] position;
        private readonly SwNote note;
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

        private Data.TableData table => tableAnnotation?.Data;

        public SwAnnotation(SwNote note)
        {
            this.note = note;
        }

        /// <summary>The note this annotation belongs to (null for other annotations).</summary>
        public SwNote Note => note;

        /// <summary>Leader style set last (SetLeader3).</summary>
        public int Leader { get; private set; }

        public string StyleName { get; private set; }

        private SwSelectionMgr Selection => (SwSelectionMgr)note.Document.SelectionManager;

        public bool DeSelect() => note != null && Selection.Remove(note);

        public override bool Equals(object obj) => obj is SwAnnotation other && (note == null ? ReferenceEquals(this, other) : other.note?.Data == note.Data);

        public override int GetHashCode() => note?.Data.GetHashCode() ?? base.GetHashCode();

        public object GetAttachedEntities3() => note?.Document.Entity(note.Data.Attached) is object entity ? new[] { entity } : new object[] { null };

        public int GetAttachedEntityCount3() => note?.Document.Entity(note.Data.Attached) != null ? 1 : 0;

        public object GetAttachedEntityTypes() => GetAttachedEntityCount3() == 1 ? new[] { (int)(note.Document.Entity(note.Data.Attached) is SwEdge ? swSelectType_e.swSelEDGES : note.Document.Entity(note.Data.Attached) is SwSketchPoint ? swSelectType_e.swSelSKETCHPOINTS : swSelectType_e.swSelVERTICES) } : new int[0];

        public string GetName() => note?.Data.Name ?? table?.Name ?? "";

        public object GetNext() => (note?.GetNext() as SwNote)?.GetAnnotation();

        public object GetNext3() => GetNext();

        public object GetPosition() => note == null ? position : new[] { note.Data.X, note.Data.Y, note.Data.Z };

        public object GetSpecificAnnotation() => note;

        public object GetTextFormat(int Index) => new SwTextFormat { CharHeightInPts = note?.Data.CharHeight > 0 ? note.Data.CharHeight : 10, TypeFaceName = note?.Data.Font };

        /// <summary>A note is dangling when the entity it was attached to is gone.</summary>
        public bool IsDangling() => note?.Data.Attached != null && note.Document.Entity(note.Data.Attached) == null;

        /// <summary>An annotation style is loaded from its file when the file exists.</summary>
        public bool LoadStyle(string StyleName) => System.IO.File.Exists(StyleName);

        public object Owner => note?.View == null ? null : note.Document.ViewOf(note.View);

        /// <summary>swAnnotationOwner_e: 0 none (a model), 2 a drawing view.</summary>
        public int OwnerType => note?.View == null ? 0 : 2;

        /// <summary>Selects the note (the selection hands back the Note, as for a picked note).</summary>
        public bool Select2(bool AllowMultiSelect, int Mark)
        {
            if (tableAnnotation != null)
                return tableAnnotation.Select(AllowMultiSelect, Mark);
            if (note == null)
                return false;
            if (!AllowMultiSelect)
                Selection.Clear();
            Selection.Select(note, (int)swSelectType_e.swSelNOTES, Mark);
            return true;
        }

        public bool Select3(bool AllowMultiSelect, object Data) => Select2(AllowMultiSelect, 0);

        public object SetLeader3(int LeaderStyle, int LeaderSide, bool SmartArrowHeadStyle, bool Perpendicular, bool AllAttached, bool Bent)
        {
            Leader = LeaderStyle;
            return true;
        }

        public bool SetName(string NameIn)
        {
            if (table != null)
                table.Name = NameIn;
            return table != null || (note != null && note.SetName(NameIn));
        }

        public bool SetPosition(double X, double Y, double Z)
        {
            if (table != null)
            {
                table.X = X;
                table.Y = Y;
                return true;
            }
            return note != null && note.SetTextPoint(X, Y, Z);
        }

        public bool SetStyleName(string StyleName)
        {
            this.StyleName = StyleName;
            return true;
        }

        public bool SetTextFormat(int Index, bool UseDoc, object TextFormat)
        {
            if (note == null)
                return false;
            var format = (SwTextFormat)TextFormat;
            note.Data.CharHeight = UseDoc ? 0 : format.CharHeightInPts;
            note.Data.Font = UseDoc ? null : format.TypeFaceName;
            note.Document.Dirty = true;
            return true;
        }
    }
}
