/*
 * List entry wrapping a Font; ToString returns the font's name, which a ListBox uses as the item's
 * text.
 */
using System.Drawing;
using System.Runtime.CompilerServices;

namespace FontItems
{
    internal class FontListItem
    {
        public Font ItemFont;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public FontListItem(Font font)
        {
            ItemFont = font;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override string ToString()
        {
            return ItemFont.Name;
        }
    }
}
