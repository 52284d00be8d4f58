using System.Collections.Generic;
using SolidWorks.Interop.sldworks;

namespace DraveTraLibrary
{
    /// <summary>Lets the user place an inserted table or block with the mouse: MouseDown picks it
    /// up, and it follows the mouse in the documents whose mouse events are attached until it is
    /// dropped or the mouse is reset.</summary>
    public class cDragSWXObject
    {
        private readonly List<ModelDoc2> documents = new List<ModelDoc2>();
        private readonly SldWorks swApp;

        public cDragSWXObject(SldWorks swApp)
        {
            this.swApp = swApp;
        }

        /// <summary>The block being placed, null when nothing is.</summary>
        public SketchBlockInstance DraggedBlock { get; private set; }

        /// <summary>The table being placed, null when nothing is.</summary>
        public TableAnnotation DraggedTable { get; private set; }

        public void AttachMouseEventHandler(ModelDoc2 document)
        {
            if (document != null && !documents.Contains(document))
                documents.Add(document);
        }

        public void DetachEvents()
        {
            documents.Clear();
            DraggedTable = null;
            DraggedBlock = null;
        }

        public void InitMouse()
        {
            DraggedTable = null;
            DraggedBlock = null;
        }

        public void MouseDown(SketchBlockInstance block)
        {
            DraggedBlock = block;
        }

        public void MouseDown(TableAnnotation table)
        {
            DraggedTable = table;
        }
    }
}
