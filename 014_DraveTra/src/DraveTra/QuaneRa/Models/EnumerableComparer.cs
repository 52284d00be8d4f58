/*
 * Orders two sequences element by element. A null sequence sorts before any non-null one, and the
 * first unequal pair of elements decides the result.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace DraveTra.QuaneRa.Models
{
	public class EnumerableComparer<T> : IComparer<IEnumerable<T>>
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		public int Compare(IEnumerable<T> x, IEnumerable<T> y)
		{
			if (x == null)
			{
				if (y != null)
				{
					return -1;
				}
				return 0;
			}
			if (y == null)
			{
				return 1;
			}
			IEnumerator<T> xItems = x.GetEnumerator();
			IEnumerator<T> yItems = y.GetEnumerator();
			while (xItems.MoveNext())
			{
				if (!yItems.MoveNext())
				{
					return 1;
				}
				// Elements are boxed to object, so the default comparer needs them to implement
				// IComparable and throws otherwise.
				int order = Comparer<object>.Default.Compare(xItems.Current, yItems.Current);
				if (order != 0)
				{
					return order;
				}
			}
			// Here x ran out first, and a shorter prefix sorts earlier, so [1,2] against [1,2,3]
			// gives -1.
			if (yItems.MoveNext())
			{
				return -1;
			}
			return 0;
		}
	}
}
