// Stand-in for a COM property of the SolidWorks API that takes two arguments (row, column),
// such as TableAnnotation.Text(row, col) and RowHidden(index): VB reads and writes it as
// obj.Prop(a, b); C# through the indexer.
using System;

namespace SolidWorks.Interop.sldworks
{
    public class IndexedProperty<T>
    {
        private readonly Func<int, int, T> getter;
        private readonly Action<int, int, T> setter;

        public IndexedProperty(Func<int, int, T> getter, Action<int, int, T> setter)
        {
            this.getter = getter;
            this.setter = setter;
        }

        public T this[int a, int b = 0]
        {
            get { return getter(a, b); }
            set { setter(a, b, value); }
        }
    }
}
