// Stand-in for a SolidWorks Note in a drawing view: its text and position.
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

        public object GetNext()
        {
            int index = view.Notes.IndexOf(Data) + 1;
            return index < view.Notes.Count ? new SwNote(document, view, view.Notes[index]) : null;
        }

        public string GetText() => Data.Text;

        public string GetName() { throw new System.NotImplementedException(); }
        public string GetTextAtIndex(int Index) { throw new System.NotImplementedException(); }
        public int GetTextCount() { throw new System.NotImplementedException(); }
        public bool PropertyLinkedText { get; set; }
        public bool SetName(string NameIn) { throw new System.NotImplementedException(); }
        public bool SetText(string TextIn) { throw new System.NotImplementedException(); }
    }
}
