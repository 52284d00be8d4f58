// Stand-in for the PdfFileWriter library: a font of the document: a system font of that family (or a like one), measured and embedded by PDFsharp.
using System.Collections.Generic;
using System.Drawing;
using PdfSharp.Drawing;
using PdfSharp.Fonts;

namespace PdfFileWriter
{
    public class PdfFont
    {
        private static readonly object ResolverLock = new object();

        private readonly PdfDocument document;
        private readonly string familyName;
        private readonly Dictionary<double, XFont> fonts = new Dictionary<double, XFont>();
        private readonly XGraphics measure;
        private readonly XFontStyleEx style;

        private PdfFont(PdfDocument Document, string FontFamilyName, FontStyle FontStyle)
        {
            document = Document;
            familyName = FontFamilyName;
            style = (FontStyle & FontStyle.Bold) != 0
                ? ((FontStyle & FontStyle.Italic) != 0 ? XFontStyleEx.BoldItalic : XFontStyleEx.Bold)
                : ((FontStyle & FontStyle.Italic) != 0 ? XFontStyleEx.Italic : XFontStyleEx.Regular);
            measure = XGraphics.CreateMeasureContext(new XSize(Document.PageWidthPoints, Document.PageHeightPoints), XGraphicsUnit.Point, XPageDirection.Downwards);
        }

        // Height above the baseline in the document's unit.
        internal double Ascent(double FontSize)
        {
            XFont font = XFont(FontSize);
            return font.Metrics.Ascent * FontSize / font.Metrics.UnitsPerEm / document.ScaleFactor;
        }

        /// <summary>
        /// This stub ignores EmbeddedFont, unlike PdfFileWriter, where false keeps the font out of
        /// the PDF file.
        /// </summary>
        public static PdfFont CreatePdfFont(PdfDocument Document, string FontFamilyName, FontStyle FontStyle, bool EmbeddedFont = true)
        {
            lock (ResolverLock)
            {
                if (GlobalFontSettings.FontResolver == null)
                {
                    GlobalFontSettings.FontResolver = new SystemFontResolver();
                }
            }
            return new PdfFont(Document, FontFamilyName, FontStyle);
        }

        // Depth below the baseline in the document's unit.
        public double Descent(double FontSize)
        {
            XFont font = XFont(FontSize);
            return font.Metrics.Descent * FontSize / font.Metrics.UnitsPerEm / document.ScaleFactor;
        }

        // Distance between two baselines in the document's unit.
        internal double LineSpacing(double FontSize)
        {
            return XFont(FontSize).GetHeight() / document.ScaleFactor;
        }

        internal double TextWidth(double FontSize, string Text)
        {
            return measure.MeasureString(Text ?? "", XFont(FontSize)).Width / document.ScaleFactor;
        }

        internal XFont XFont(double FontSize)
        {
            if (!fonts.TryGetValue(FontSize, out XFont font))
            {
                font = new XFont(familyName, FontSize, style);
                fonts[FontSize] = font;
            }
            return font;
        }
    }
}
