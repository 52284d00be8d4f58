// Stand-in for the SolidWorks SelectionMgr of one document: the objects selected, each with its
// selection type, mark, drawing view and pick point.
using System.Collections.Generic;
using System.Linq;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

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
                else if (entry.item is SwTableAnnotation table)
                    deleted |= table.Delete();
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
            document.Dirty |= deleted;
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

        public object CreateSelectData() => new SwSelectData();

        public bool DeSelect2(object IndexArray, int Mark)
        {
            var indices = IndexArray as int[] ?? new[] { System.Convert.ToInt32(IndexArray) };
            var entries = indices.Select(i => Entry(i, Mark)).Where(e => e != null).Select(e => e.Value).ToList();
            entries.ForEach(e => selected.Remove(e));
            return entries.Count > 0;
        }

        /// <summary>The name and type an object is selected by (1 when it has a name, else 0).</summary>
        public int GetSelectByIdSpecification(object SelectionObject, out string SelectByString, out string ObjectTypeStr, out int Type)
        {
            var entry = selected.FirstOrDefault(e => Equals(e.item, SelectionObject));
            SelectByString = NameOf(SelectionObject);
            ObjectTypeStr = ((swSelectType_e)entry.type).ToString();
            Type = entry.type;
            return SelectByString != "" ? 1 : 0;
        }

        /// <summary>The older selection calls: index from 1, any mark.</summary>
        public object GetSelectedObject(int AtIndex) => GetSelectedObject6(AtIndex, -1);

        public object GetSelectedObject3(int AtIndex) => GetSelectedObject6(AtIndex, -1);

        public int GetSelectedObjectCount() => GetSelectedObjectCount2(-1);

        public int GetSelectedObjectType(int AtIndex) => GetSelectedObjectType3(AtIndex, -1);

        public int GetSelectedObjectCount2(int Mark) => selected.FindAll(e => Mark == -1 || e.mark == Mark).Count;

        public object GetSelectedObject6(int Index, int Mark) => Entry(Index, Mark)?.item;

        public dynamic GetSelectedObjectsComponent2(int Index) => GetSelectedObjectsComponent4(Index, -1);

        public object GetSelectedObjectsComponent3(int Index, int Mark) => GetSelectedObjectsComponent4(Index, Mark);

        /// <summary>The component selected, the component of a selected drawing component, or the
        /// component the selected entity belongs to (entities of parts and drawings: none).</summary>
        public Component2 GetSelectedObjectsComponent4(int Index, int Mark)
        {
            object item = Entry(Index, Mark)?.item;
            // Of selected entities only a vertex yields its component in this stub; SolidWorks
            // also gives the owning component of a selected edge or face in an assembly.
            return item as Component2 ?? (item as DrawingComponent)?.Component ?? (item as SwVertex)?.Component;
        }

        public View GetSelectedObjectsDrawingView2(int Index, int Mark) => Entry(Index, Mark)?.view;

        public int GetSelectedObjectType3(int Index, int Mark) => Entry(Index, Mark)?.type ?? 0;

        public object GetSelectionPoint2(int Index, int Mark) => Entry(Index, Mark)?.point;

        public object GetSelectionSpecification(int Index, ref string SelectByString, ref string ObjectType, ref int Mark, ref double X, ref double Y, ref double Z)
        {
            var entry = Entry(Index, -1);
            if (entry == null)
                return false;
            SelectByString = NameOf(entry.Value.item);
            ObjectType = ((swSelectType_e)entry.Value.type).ToString();
            Mark = entry.Value.mark;
            X = entry.Value.point[0];
            Y = entry.Value.point[1];
            Z = entry.Value.point[2];
            return true;
        }

        /// <summary>The name an entity is selected by (SelectByID2).</summary>
        internal static string NameOf(object item)
        {
            switch (item)
            {
                case SwVertex vertex: return vertex.SelectName;
                case SwSketchPoint point: return point.Data.Name + "@" + ((SwSketch)point.GetSketch()).Name;
                case SwEdge edge: return edge.Data.Name;
                case SwSketchSegment segment: return segment.Data.Name + "@" + ((SwSketch)segment.GetSketch()).Name;
                case SwNote note: return note.Data.Name;
                case Feature feature: return feature.Name;
                default: return "";
            }
        }

        /// <summary>Selects an object as the user does with the mouse: raises NewSelectionNotify, then
        /// UserSelectionPostNotify.</summary>
        public void Pick(object item, int type, int mark = 0, View view = null, double[] point = null)
        {
            Select(item, type, mark, view, point);
            document.RaiseUserSelectionPost();
        }

        /// <summary>Takes an object out of the selection.</summary>
        internal bool Remove(object item) => selected.RemoveAll(e => Equals(e.item, item)) > 0;

        /// <summary>The object selected first, with its view and pick point.</summary>
        internal (object item, int type, int mark, View view, double[] point)? First() => selected.Count == 0 ? null : selected[0];

        /// <summary>The selected objects, in order.</summary>
        internal IEnumerable<object> Items => selected.Select(e => e.item);

        /// <summary>Selects an object as the user does by picking it (raises NewSelectionNotify).</summary>
        public void Select(object item, int type, int mark = 0, View view = null, double[] point = null)
        {
            selected.Add((item, type, mark, view, point ?? new double[] { 0, 0, 0 }));
            document.RaiseNewSelection();
        }

        public bool SetSelectionPoint2(int Index, int Mark, double X, double Y, double Z)
        {
            var entry = Entry(Index, Mark);
            if (entry == null)
                return false;
            selected[selected.IndexOf(entry.Value)] = (entry.Value.item, entry.Value.type, entry.Value.mark, entry.Value.view, new[] { X, Y, Z });
            return true;
        }
    }
}
