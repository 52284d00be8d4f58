// Stand-in for a SolidWorks Note in a drawing view: its text, name and position.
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

        public Annotation GetAnnotation() => new SwAnnotation(document, view, Data);

        public dynamic GetAttachPos() => new[] { Data.X, Data.Y, 0.0 };

        /// <summary>The note's box (lower left, upper right) from its text: 2.5 mm per
        /// character, 3.5 mm per line.</summary>
        public dynamic GetExtent()
        {
            string[] lines = (Data.Text ?? "").Split('\n');
            double width = lines.Max(l => l.Length) * 0.0025, height = lines.Length * 0.0035;
            return new[] { Data.X, Data.Y, 0.0, Data.X + width, Data.Y + height, 0.0 };
        }

        public string GetName() => Data.Name ?? "";

        public object GetNext()
        {
            int index = view.Notes.IndexOf(Data) + 1;
            return index < view.Notes.Count ? new SwNote(document, view, view.Notes[index]) : null;
        }

        public string GetText() => Data.Text;

        /// <summary>The stand-in's notes are never attached to an entity.</summary>
        public bool IsAttached() => false;

        /// <summary>The note's text as entered (links to properties unresolved).</summary>
        public string PropertyLinkedText
        {
            get { return Data.Text ?? ""; }
            set { Data.Text = value; document.Dirty = true; }
        }

        public bool SetName(string NameIn)
        {
            Data.Name = NameIn;
            document.Dirty = true;
            return true;
        }

        public string TagName
        {
            get { return Data.Name ?? ""; }
            set { Data.Name = value; document.Dirty = true; }
        }
    }
}
