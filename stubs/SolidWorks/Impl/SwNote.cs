// Stand-in for a SolidWorks Note in a drawing view, a model or a block: its name, text, attribute
// name, position, balloon and the entity it is attached to. Its extent is worked out from the
// text: 0.6 of the character height per character, one character height (and 0.3 of one between)
// per line.
using System;
using System.Collections.Generic;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwNote : Note
    {
        private readonly SwDocument document;
        private readonly ViewData view;
        private readonly List<NoteData> notes;

        public SwNote(SwDocument document, ViewData view, NoteData data)
        {
            this.document = document;
            this.view = view;
            notes = view?.Notes ?? document.Data.Notes;
            Data = data;
        }

        public NoteData Data { get; }

        internal SwDocument Document => document;

        /// <summary>swTextJustification_e set last.</summary>
        public int Justification { get; private set; }

        private string[] Lines => (Data.Text ?? "").Split('\n');

        /// <summary>The note's name (callers read it late-bound).</summary>
        public string Name => Data.Name;

        /// <summary>The list the note is kept in (of its view, or of the model).</summary>
        internal List<NoteData> Notes => notes;

        public string TagName
        {
            get => Data.TagName;
            set { Data.TagName = value; document.Dirty = true; }
        }

        public bool TextRightToLeft { get; set; }

        internal ViewData View => view;

        internal bool Delete()
        {
            bool removed = notes.Remove(Data);
            document.Dirty |= removed;
            return removed;
        }

        public override bool Equals(object obj) => obj is SwNote other && other.Data == Data;

        public Annotation GetAnnotation() => new SwAnnotation(document, view, Data);

        /// <summary>Where the leader ends: the attached entity's point, else the note's own.</summary>
        public dynamic GetAttachPos() => Data.Leader ?? new[] { Data.X, Data.Y, Data.Z };

        /// <summary>Lower left and upper right corner (x, y, z each).</summary>
        public dynamic GetExtent()
        {
            double width = Lines.Max(l => l.Length) * Data.CharHeight * 0.6;
            double height = Lines.Length * Data.CharHeight + (Lines.Length - 1) * Data.CharHeight * 0.3;
            return new[] { Data.X, Data.Y - height, Data.Z, Data.X + width, Data.Y, Data.Z };
        }

        public override int GetHashCode() => Data.GetHashCode();

        /// <summary>One leader with its two points: the attach point and the text point.</summary>
        public object GetLeaderInfo()
        {
            var attach = (double[])(object)GetAttachPos();
            return new[] { 1.0, 2.0, attach[0], attach[1], attach[2], Data.X, Data.Y, Data.Z };
        }

        public string GetName() => Data.Name;

        /// <summary>The next note of its view (or of the model); none for a note of a block.</summary>
        public object GetNext()
        {
            int index = notes.IndexOf(Data) + 1;
            return index > 0 && index < notes.Count ? new SwNote(document, view, notes[index]) : null;
        }

        public string GetText() => Data.Text;

        /// <summary>A note is attached when it was put on an entity.</summary>
        public bool IsAttached() => Data.Attached != null;

        /// <summary>The note's text as entered (links to properties unresolved).</summary>
        public string PropertyLinkedText
        {
            get { return Data.Text ?? ""; }
            set { Data.Text = value; document.Dirty = true; }
        }

        public double GetTextAngleAtIndex(int Index) => 0;

        /// <summary>Line Index (from 1) of the text.</summary>
        public string GetTextAtIndex(int Index) => Index >= 1 && Index <= Lines.Length ? Lines[Index - 1] : "";

        /// <summary>The number of lines of text (0 for an empty note).</summary>
        public int GetTextCount() => string.IsNullOrEmpty(Data.Text) ? 0 : Lines.Length;

        public double GetTextHeightAtIndex(int Index) => Data.CharHeight;

        public double GetTextLineSpacingAtIndex(int Index) => Data.CharHeight * 0.3;

        public object GetTextPoint() => new[] { Data.X, Data.Y, Data.Z };

        public object GetTextPoint2() => GetTextPoint();

        /// <summary>The text point of line Index (from 1).</summary>
        public object GetTextPositionAtIndex(int Index) => new[] { Data.X, Data.Y - (Math.Max(Index, 1) - 1) * Data.CharHeight * 1.3, 0 };

        public bool SetBalloon(int Style, int Size)
        {
            Data.Balloon = Style;
            document.Dirty = true;
            return true;
        }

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

        public bool SetTextJustification(int Justification)
        {
            this.Justification = Justification;
            return true;
        }

        public bool SetTextPoint(double X, double Y, double Z)
        {
            Data.X = X;
            Data.Y = Y;
            Data.Z = Z;
            document.Dirty = true;
            return true;
        }
    }
}
