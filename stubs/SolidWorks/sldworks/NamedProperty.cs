// Stand-in for a COM property of the SolidWorks API that takes one name, such as
// ModelDocExtension.CustomPropertyManager[configuration]: C# reads it through the indexer.
using System;

namespace SolidWorks.Interop.sldworks
{
    public class NamedProperty<T>
    {
        private readonly Func<string, T> getter;

        public NamedProperty(Func<string, T> getter)
        {
            this.getter = getter;
        }

        public T this[string name] => getter(name);
    }
}
