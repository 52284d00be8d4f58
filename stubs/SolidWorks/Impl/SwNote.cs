// Stand-in for a SolidWorks Note in a drawing view or a block: its text, name, attribute name
// and position. Its extent is worked out from the text: 0.6 of the character height per
// character, one character height (and 0.3 of one between) per line.
using System;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwNote : Note
    {
        private readonly SwDocument document;
        private readonly ViewData view;

        public SwNote(SwDocument document, ViewData view, NoteData data)
        {
            this.document = document;
            this.view = view;
            Data = data;
        }

        public NoteData Data { get; }

        public string TagName
        {
            get => Data.TagName;
            set { Data.TagName = value; document.Dirty = true; }
        }

        private string[] Lines => (Data.Text ?? "").Split('\n');

        internal bool Delete()
        {
            bool removed = view != null && view.Notes.Remove(Data);
            document.Dirty |= removed;
            return removed;
        }

        public override bool Equals(object obj) => obj is SwNote other && other.Data == Data;

        public Annotation GetAnnotation() => new SwAnnotation(document, view, Data);

        /// <summary>Lower left and upper right corner (x, y, z each).</summary>
        public object GetExtent()
        {
            double width = Lines.Max(l => l.Length) * Data.CharHeight * 0.6;
            double height = Lines.Length * Data.CharHeight + (Lines.Length - 1) * Data.CharHeight * 0.3;
            return new[] { Data.X, Data.Y - height, 0, Data.X + width, Data.Y, 0 };
        }

        public override int GetHashCode() => Data.GetHashCode();

        public object GetNext()
        {
            if (view == null)
                return null;
            int index = view.Notes.IndexOf(Data) + 1;
            return index < view.Notes.Count ? new SwNote(document, view, view.Notes[index]) : null;
        }

        public string GetText() => Data.Text;

        public string GetName() => Data.Name;

        public double GetTextAngleAtIndex(int Index) => 0;

        /// <summary>Line Index (from 1) of the text.</summary>
        public string GetTextAtIndex(int Index) => Index >= 1 && Index <= Lines.Length ? Lines[Index - 1] : "";

        /// <summary>The number of lines of text (0 for an empty note).</summary>
        public int GetTextCount() => string.IsNullOrEmpty(Data.Text) ? 0 : Lines.Length;

        public double GetTextHeightAtIndex(int Index) => Data.CharHeight;

        public double GetTextLineSpacingAtIndex(int Index) => Data.CharHeight * 0.3;

        /// <summary>The text point of line Index (from 1).</summary>
        public object GetTextPositionAtIndex(int Index) => new[] { Data.X, Data.Y - (Math.Max(Index, 1) - 1) * Data.CharHeight * 1.3, 0 };

        public bool PropertyLinkedText { get; set; }

        public bool SetName(string NameIn)
        {
            Data.Name = NameIn;
            document.Dirty = true;
            return true;
        }

        public bool SetText(string Text)
        {
            Data.Text = Text;
            document.Dirty = true;
            return true;
        }
    }
}
