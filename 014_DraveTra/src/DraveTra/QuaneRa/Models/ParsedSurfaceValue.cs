/*
 * Immutable pair of a text prefix and a numeric Wert, both fixed by the constructor and exposed
 * read-only.
 */
using System.Runtime.CompilerServices;

namespace DraveTra.QuaneRa.Models
{
	public class ParsedSurfaceValue
	{
		/// <summary>
		/// Stored exactly as passed, with no trimming or null check.
		/// </summary>
		private readonly string _prefix;

		private readonly double _wert;

		public string Prefix
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _prefix;
			}
		}

		public double Wert
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _wert;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public ParsedSurfaceValue(string prefix, double wert)
		{
			_prefix = prefix;
			_wert = wert;
		}
	}
}
