/*
 * Wraps a Font so that converting the holder to text yields only the font's name.
 */
using System.Drawing;

namespace Fonts
{
	sealed class FontHolder
	{
		public Font CurrentFont;


		public FontHolder(Font font)
		{
		    CurrentFont = font;
		}


		public override string ToString()
		{
		    return CurrentFont.Name;
		}
	}
}
