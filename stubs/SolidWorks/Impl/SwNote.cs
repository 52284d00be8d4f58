// Stand-in for a SolidWorks Note in a drawing view or a model: its name, text, position, balloon
// and the entity it is attached to.
using System;
using System.Collections.Generic;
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

        /// <summary>The list the note is kept in (of its view, or of the model).</summary>
        internal List<NoteData> Notes => notes;

        internal ViewData View => view;

        public override bool Equals(object obj) => obj is SwNote other && other.Data == Data;

        public Annotation GetAnnotation() => new SwAnnotation(this);

        /// <summary>Where the leader ends: the attached entity's point, else the note's own.</summary>
        public object GetAttachPos() => Data.Leader ?? new[] { Data.X, Data.Y, Data.Z };

        /// <summary>The box of the text from its text point: one line, characters 0.6 of their height
        /// wide (no font metrics here).</summary>
        public object GetExtent()
        {
            double height = (Data.CharHeight > 0 ? Data.CharHeight : 10) * 0.0254 / 72;
            double width = (Data.Text ?? "").Length * height * 0.6;
            return new[] { Data.X, Data.Y - height, Data.Z, Data.X + width, Data.Y, Data.Z };
        }

        /// <summary>One leader with its two points: the attach point and the text point.</summary>
        public object GetLeaderInfo()
        {
            var attach = (double[])GetAttachPos();
            return new[] { 1.0, 2.0, attach[0], attach[1], attach[2], Data.X, Data.Y, Data.Z };
        }

        public override int GetHashCode() => Data.GetHashCode();

        public string GetName() => Data.Name;

        public object GetNext()
        {
            int index = notes.IndexOf(Data) + 1;
            return index < notes.Count ? new SwNote(document, view, notes[index]) : null;
        }

        public string GetText() => Data.Text;

        public object GetTextPoint() => new[] { Data.X, Data.Y, Data.Z };

        public object GetTextPoint2() => GetTextPoint();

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

        public bool SetText(string TextIn)
        {
            Data.Text = TextIn;
            document.Dirty = true;
            return true;
        }

        public bool SetTextJustification(int Justification)
        {
            this.Justification = Justification;
            return true;
        }

        /// <summary>swTextJustification_e set last.</summary>
        public int Justification { get; private set; }

        public bool SetTextPoint(double X, double Y, double Z)
        {
            Data.X = X;
            Data.Y = Y;
            Data.Z = Z;
            document.Dirty = true;
            return true;
        }

        public bool TextRightToLeft { get; set; }
    }
}
