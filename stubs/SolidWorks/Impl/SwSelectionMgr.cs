// Stand-in for the SolidWorks SelectionMgr of one document: the objects selected, each with its
// selection type, mark, drawing view and pick point.
using System.Collections.Generic;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwSelectionMgr : SelectionMgr
    {
        private readonly SwDocument document;
        private readonly List<(object item, int type, int mark, View view, double[] point)> selected = new List<(object, int, int, View, double[])>();

        public SwSelectionMgr(SwDocument document)
        {
            this.document = document;
        }

        internal void Clear() => selected.Clear();

        internal bool DeleteSelected()
        {
            bool deleted = false;
            foreach (var entry in selected)
            {
                if (entry.item is SwFeature feature)
                    deleted |= feature.Delete();
                else if (entry.item is SwConfiguration configuration)
                    deleted |= configuration.Delete();
                else if (entry.item is SwBlockFeature blockFeature)
                    deleted |= blockFeature.Delete();
                else if (entry.item is SwNote note)
                    deleted |= note.Delete();
                else if (entry.item is SwSFSymbol symbol)
                    deleted |= symbol.Delete();
                else if (entry.item is SwView view)
                    deleted |= view.Delete();
                else if (entry.item is SwSketchBlockInstance block)
                    deleted |= block.Delete();
            }
            selected.Clear();
            return deleted;
        }

        private (object item, int type, int mark, View view, double[] point)? Entry(int index, int mark)
        {
            int count = 0;
            foreach (var entry in selected)
            {
                if (mark == -1 || entry.mark == mark)
                {
                    if (++count == index)
                        return entry;
                }
            }
            return null;
        }

        /// <summary>The older selection calls: index from 1, any mark.</summary>
        public object GetSelectedObject(int AtIndex) => GetSelectedObject6(AtIndex, -1);

        public int GetSelectedObjectCount() => GetSelectedObjectCount2(-1);

        public int GetSelectedObjectType(int AtIndex) => GetSelectedObjectType3(AtIndex, -1);

        public int GetSelectedObjectCount2(int Mark) => selected.FindAll(e => Mark == -1 || e.mark == Mark).Count;

        public object GetSelectedObject6(int Index, int Mark) => Entry(Index, Mark)?.item;

        public dynamic GetSelectedObjectsComponent2(int Index) => GetSelectedObjectsComponent4(Index, -1);

        /// <summary>The component selected, or the component of a selected drawing component.</summary>
        public Component2 GetSelectedObjectsComponent4(int Index, int Mark)
        {
            object item = Entry(Index, Mark)?.item;
            return item as Component2 ?? (item as DrawingComponent)?.Component;
        }

        public View GetSelectedObjectsDrawingView2(int Index, int Mark) => Entry(Index, Mark)?.view;

        public int GetSelectedObjectType3(int Index, int Mark) => Entry(Index, Mark)?.type ?? 0;

        public object GetSelectionPoint2(int Index, int Mark) => Entry(Index, Mark)?.point;

        /// <summary>Selects an object as the user does by picking it (raises NewSelectionNotify).</summary>
        public void Select(object item, int type, int mark = 0, View view = null, double[] point = null)
        {
            selected.Add((item, type, mark, view, point ?? new double[] { 0, 0, 0 }));
            document.RaiseNewSelection();
        }

        public object CreateSelectData() { throw new System.NotImplementedException(); }
        public int GetSelectByIdSpecification(object SelectionObject, out string SelectByString, out string ObjectTypeStr, out int Type) { SelectByString = default; ObjectTypeStr = default; Type = default; throw new System.NotImplementedException(); }
        public object GetSelectedObject3(int AtIndex) { throw new System.NotImplementedException(); }
    }
}
