// Stand-in for a SolidWorks Note in a drawing view: its text and position.
using System;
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

        public Annotation GetAnnotation() => new SwAnnotation(new[] { Data.X, Data.Y, 0.0 });

        public object GetAttachPos() => throw new NotImplementedException();

        public object GetExtent() => throw new NotImplementedException();

        public object GetLeaderInfo() => throw new NotImplementedException();

        public string GetName() => throw new NotImplementedException();

        public object GetNext()
        {
            int index = view.Notes.IndexOf(Data) + 1;
            return index < view.Notes.Count ? new SwNote(document, view, view.Notes[index]) : null;
        }

        public string GetText() => Data.Text;

        public object GetTextPoint() => throw new NotImplementedException();

        public object GetTextPoint2() => throw new NotImplementedException();

        public bool SetBalloon(int Style, int Size) => throw new NotImplementedException();

        public bool SetName(string NameIn) => throw new NotImplementedException();

        public bool SetText(string TextIn) => throw new NotImplementedException();

        public bool SetTextJustification(int Justification) => throw new NotImplementedException();

        public bool SetTextPoint(double X, double Y, double Z) => throw new NotImplementedException();

        public bool TextRightToLeft { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
    }
}
