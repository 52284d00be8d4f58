// Stand-in for the PdfFileWriter library: a table drawn row by row into the table area of its
// pages; column widths are scaled to the area's width, the header is repeated on every page the
// table reaches, and a new page is started when a row no longer fits.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Linq;

namespace PdfFileWriter
{
    public class PdfTable
    {
        private const int BottomRows = 0x700;
        private const int CenterColumns = 0x222;
        private const int MiddleRows = 0x070;
        private const int RightColumns = 0x444;

        private double[] columnLeft;
        private readonly PdfDocument document;
        private readonly PdfFont font;
        private readonly double fontSize;
        private double pageTop;
        private double rowTop;
        private bool rowsOnPage;
        private bool started;

        public PdfTable(PdfPage Page, PdfContents Contents, PdfFont Font = null, double FontSize = 9.0)
        {
            document = Page.Document;
            this.Contents = Contents;
            font = Font;
            fontSize = FontSize;
            // One inch of margin on every side.
            double margin = 2.54;
            TableArea = new PdfRectangle(margin, margin, document.PageWidthPoints / document.ScaleFactor - margin, document.PageHeightPoints / document.ScaleFactor - margin);
        }

        public PdfTableBorder Borders { get; } = new PdfTableBorder();

        public PdfTableCell[] Cell { get; private set; } = new PdfTableCell[0];

        // A new style with the values of DefaultCellStyle.
        public PdfTableStyle CellStyle
        {
            get { return new PdfTableStyle(DefaultCellStyle); }
        }

        public void Close()
        {
            if (started)
            {
                FinishPage();
            }
        }

        public PdfContents Contents { get; private set; }

        public PdfTableStyle DefaultCellStyle { get; } = new PdfTableStyle();

        public PdfTableStyle DefaultHeaderStyle { get; } = new PdfTableStyle();

        private void DrawCells(PdfTableCell[] cells, PdfTableStyle defaultStyle, double height)
        {
            double bottom = rowTop - height;
            double lineSpacing = font.LineSpacing(fontSize);
            for (int index = 0; index < cells.Length; index++)
            {
                PdfTableStyle style = cells[index].Style ?? defaultStyle;
                double left = columnLeft[index], right = columnLeft[index + 1];
                if (!style.BackgroundColor.IsEmpty)
                {
                    Contents.DrawRectangle(left, bottom, right, rowTop, 0, Color.Empty, style.BackgroundColor);
                }
                List<string> lines = Lines(cells[index], style, right - left - 2 * Margin);
                int alignment = (int)style.Alignment;
                double textHeight = lines.Count * lineSpacing;
                double blockTop = (alignment & BottomRows) != 0 ? bottom + Margin + textHeight
                    : (alignment & MiddleRows) != 0 ? bottom + (height + textHeight) / 2
                    : rowTop - Margin;
                TextJustify justify = (alignment & CenterColumns) != 0 ? TextJustify.Center : (alignment & RightColumns) != 0 ? TextJustify.Right : TextJustify.Left;
                double x = justify == TextJustify.Center ? (left + right) / 2 : justify == TextJustify.Right ? right - Margin : left + Margin;
                for (int line = 0; line < lines.Count; line++)
                {
                    Contents.DrawText(font, fontSize, x, blockTop - line * lineSpacing - font.Ascent(fontSize), justify, DrawStyle.Normal, style.ForegroundColor, lines[line]);
                }
            }
            if (Borders.GridWidth > 0)
            {
                Contents.DrawLine(columnLeft[0], bottom, columnLeft[cells.Length], bottom, Borders.GridWidth, Borders.GridColor);
                for (int index = 1; index < cells.Length; index++)
                {
                    Contents.DrawLine(columnLeft[index], bottom, columnLeft[index], rowTop, Borders.GridWidth, Borders.GridColor);
                }
            }
            rowTop = bottom;
        }

        // Draws the row of Cell values (on a new page when NewPage or when it no longer fits) and
        // empties the values for the next row; the styles stay.
        public void DrawRow(bool NewPage = false)
        {
            if (columnLeft == null || font == null)
            {
                throw new InvalidOperationException("A table needs a font and SetColumnWidth before DrawRow.");
            }
            if (!started)
            {
                StartPage();
            }
            double height = RowHeight(Cell, DefaultCellStyle);
            if (rowsOnPage && (NewPage || rowTop - height < TableArea.Bottom))
            {
                FinishPage();
                Contents = new PdfContents(new PdfPage(document));
                StartPage();
            }
            DrawCells(Cell, DefaultCellStyle, height);
            rowsOnPage = true;
            foreach (PdfTableCell cell in Cell)
            {
                cell.Value = null;
            }
        }

        private void FinishPage()
        {
            if (Borders.FrameWidth > 0)
            {
                Contents.DrawRectangle(columnLeft[0], rowTop, columnLeft[columnLeft.Length - 1], pageTop, Borders.FrameWidth, Borders.FrameColor, Color.Empty);
            }
            started = false;
        }

        public PdfTableCell[] Header { get; private set; } = new PdfTableCell[0];

        // The cell's text in lines: broken at line breaks and, with MultiLineText, wrapped at
        // spaces to the column width, a word wider than the column broken into pieces that fit;
        // otherwise one line.
        private List<string> Lines(PdfTableCell cell, PdfTableStyle style, double width)
        {
            string text = cell.Value == null ? "" : Convert.ToString(cell.Value, CultureInfo.CurrentCulture);
            string[] paragraphs = text.Replace("\r\n", "\n").Split('\n');
            if (!style.MultiLineText)
            {
                return new List<string> { string.Join(" ", paragraphs) };
            }
            List<string> lines = new List<string>();
            foreach (string paragraph in paragraphs)
            {
                string line = "";
                foreach (string word in paragraph.Split(' '))
                {
                    string longer = line == "" ? word : line + " " + word;
                    if (line != "" && font.TextWidth(fontSize, longer) > width)
                    {
                        lines.Add(line);
                        line = word;
                    }
                    else
                    {
                        line = longer;
                    }
                    while (line.Length > 1 && font.TextWidth(fontSize, line) > width)
                    {
                        int fit = 1;
                        while (font.TextWidth(fontSize, line.Substring(0, fit + 1)) <= width)
                        {
                            fit++;
                        }
                        lines.Add(line.Substring(0, fit));
                        line = line.Substring(fit);
                    }
                }
                lines.Add(line);
            }
            return lines;
        }

        // Two points of space between a cell's edge and its text.
        private double Margin
        {
            get { return 2 / document.ScaleFactor; }
        }

        private double RowHeight(PdfTableCell[] cells, PdfTableStyle defaultStyle)
        {
            int lines = 1;
            for (int index = 0; index < cells.Length; index++)
            {
                lines = Math.Max(lines, Lines(cells[index], cells[index].Style ?? defaultStyle, columnLeft[index + 1] - columnLeft[index] - 2 * Margin).Count);
            }
            return lines * font.LineSpacing(fontSize) + 2 * Margin;
        }

        // The widths are relative: they are scaled to fill the width of TableArea.
        public void SetColumnWidth(params double[] Width)
        {
            double scale = (TableArea.Right - TableArea.Left) / Width.Sum();
            columnLeft = new double[Width.Length + 1];
            columnLeft[0] = TableArea.Left;
            for (int index = 0; index < Width.Length; index++)
            {
                columnLeft[index + 1] = columnLeft[index] + Width[index] * scale;
            }
            Header = Width.Select(w => new PdfTableCell()).ToArray();
            Cell = Width.Select(w => new PdfTableCell()).ToArray();
        }

        // Raises TableStartEvent with the table's top on this page, then draws the header.
        private void StartPage()
        {
            started = true;
            rowsOnPage = false;
            pageTop = TableArea.Top;
            rowTop = pageTop;
            TableStartEvent?.Invoke(this, pageTop);
            if (Header.Any(h => h.Value != null))
            {
                DrawCells(Header, DefaultHeaderStyle, RowHeight(Header, DefaultHeaderStyle));
            }
        }

        public PdfRectangle TableArea { get; set; }

        public event PdfTableStart TableStartEvent;
    }
}
