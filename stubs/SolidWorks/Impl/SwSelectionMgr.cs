// Stand-in for the SolidWorks SelectionMgr of one document: the objects selected, each with its
// selection type, mark, drawing view and pick point.
using System;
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

        public object CreateSelectData() => throw new NotImplementedException();

        public bool DeSelect2(object IndexArray, int Mark) => throw new NotImplementedException();

        public object GetSelectByIdSpecification(object SelObj, ref string SelectByString, ref string ObjectType, ref int Type) => throw new NotImplementedException();

        public object GetSelectedObject(int AtIndex) => throw new NotImplementedException();

        public int GetSelectedObjectCount2(int Mark) => selected.FindAll(e => Mark == -1 || e.mark == Mark).Count;

        public object GetSelectedObject6(int Index, int Mark) => Entry(Index, Mark)?.item;

        public object GetSelectedObjectsComponent3(int Index, int Mark) => throw new NotImplementedException();

        public object GetSelectedObjectsComponent4(int Index, int Mark) => throw new NotImplementedException();

        public View GetSelectedObjectsDrawingView2(int Index, int Mark) => Entry(Index, Mark)?.view;

        public int GetSelectedObjectType(int AtIndex) => throw new NotImplementedException();

        public int GetSelectedObjectType3(int Index, int Mark) => Entry(Index, Mark)?.type ?? 0;

        public object GetSelectionPoint2(int Index, int Mark) => Entry(Index, Mark)?.point;

        public object GetSelectionSpecification(int Index, ref int Type, ref string Name, ref int Mark, ref double X, ref double Y, ref double Z) => throw new NotImplementedException();

        /// <summary>Selects an object as the user does with the mouse: raises NewSelectionNotify, then
        /// UserSelectionPostNotify.</summary>
        public void Pick(object item, int type, int mark = 0, View view = null, double[] point = null)
        {
            Select(item, type, mark, view, point);
            document.RaiseUserSelectionPost();
        }

        /// <summary>Selects an object as the user does by picking it (raises NewSelectionNotify).</summary>
        public void Select(object item, int type, int mark = 0, View view = null, double[] point = null)
        {
            selected.Add((item, type, mark, view, point ?? new double[] { 0, 0, 0 }));
            document.RaiseNewSelection();
        }

        public bool SetSelectionPoint2(int Index, int Mark, double X, double Y, double Z) => throw new NotImplementedException();
    }
}
