/*
 * Owner-drawn list box that shows each installed font family's name rendered in that font. Init
 * builds one 12-pixel font per usable family, adds it to the items and to the filter box's
 * autocomplete list, and keeps it in a private list so Dispose can release it. Init relies on the
 * list made in the constructor, and a second call adds every font again. Drawing reuses one lazily
 * created brush that ForeColor changes discard.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.CompilerServices;

namespace DraveTra.QuaneRa
{
    public class CFontListBox : ListBox
    {
        /// <summary>
        /// Owns every Font created by Init; the items reference these same objects, so the fonts
        /// stay alive until Dispose.
        /// </summary>
        private List<Font> fonts;

        private Brush foreBrush;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public CFontListBox()
        {
            fonts = new List<Font>();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Init(TextBox tb_fontFilter, string sFont = "")
        {
            base.DrawMode = DrawMode.OwnerDrawFixed;
            base.ItemHeight = 20;
            FontFamily[] families = FontFamily.Families;
            foreach (FontFamily fontFamily in families)
            {
                // Takes the first style the family supports in enum value order, so Regular wins
                // when available; a family that supports none is skipped.
                FontStyle? fontStyle = null;
                foreach (FontStyle fontStyle2 in Enum.GetValues(typeof(FontStyle)))
                {
                    if (fontFamily.IsStyleAvailable(fontStyle2))
                    {
                        fontStyle = fontStyle2;
                        break;
                    }
                }
                if (fontStyle.HasValue)
                {
                    Font font = null;
                    // A font that fails to construct is skipped, and the rest of the list is still
                    // built.
                    try
                    {
                        font = new Font(fontFamily, 12f, fontStyle.Value, GraphicsUnit.Pixel);
                    }
                    catch
                    {
                    }
                    if (font != null)
                    {
                        fonts.Add(font);
                        Items.Add(new FontItems.FontListItem(font));
                        tb_fontFilter.AutoCompleteCustomSource.Add(font.Name);
                        if (fontFamily.Name == sFont)
                        {
                            // The entry just added is the last item, so its index is Count-1.
                            base.SelectedIndex = Items.Count - 1;
                        }
                    }
                }
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
            // Nulling the fields after disposal makes a repeated Dispose skip these steps.
            if (fonts != null)
            {
                foreach (Font item in fonts)
                {
                    item.Dispose();
                }
                fonts = null;
            }
            if (foreBrush != null)
            {
                foreBrush.Dispose();
                foreBrush = null;
            }
        }

        public override Color ForeColor
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return base.ForeColor;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                base.ForeColor = value;
                // Dropping the cached brush makes the next draw create one in the new color.
                if (foreBrush != null)
                {
                    foreBrush.Dispose();
                }
                foreBrush = null;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private Brush GetForeBrush()
        {
            if (foreBrush == null)
            {
                foreBrush = new SolidBrush(ForeColor);
            }
            return foreBrush;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            base.OnDrawItem(e);
            // Index is -1 when there is no item to draw, for example in an empty list.
            if (e.Index < 0)
            {
                return;
            }
            e.DrawBackground();
            e.DrawFocusRectangle();
            Rectangle bounds = e.Bounds;
            Font font = ((FontItems.FontListItem)base.Items[e.Index]).ItemFont;
            e.Graphics.DrawString(font.Name, font, GetForeBrush(), (float)bounds.Left, (float)bounds.Top);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnMeasureItem(MeasureItemEventArgs e)
        {
            // Sizes the item to the measured name, truncated to whole pixels: 87.6 by 18.4 becomes
            // 87 by 18.
            Font font = ((FontItems.FontListItem)base.Items[e.Index]).ItemFont;
            SizeF sizeF = e.Graphics.MeasureString(font.Name, font);
            e.ItemHeight = (int)sizeF.Height;
            e.ItemWidth = (int)sizeF.Width;
        }
    }
}
