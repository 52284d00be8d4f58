// Stand-in for a COM property of the SolidWorks API that takes three arguments, such as
// TableAnnotation.Text2(row, col, useText): VB reads and writes it as obj.Prop(a, b, c).
using System;

namespace SolidWorks.Interop.sldworks
{
    public class IndexedProperty3<T>
    {
        private readonly Func<int, int, bool, T> getter;
        private readonly Action<int, int, bool, T> setter;

        public IndexedProperty3(Func<int, int, bool, T> getter, Action<int, int, bool, T> setter)
        {
            this.getter = getter;
            this.setter = setter;
        }

        public T this[int a, int b, bool c]
        {
            get { return getter(a, b, c); }
            set { setter(a, b, c, value); }
        }
    }
}
