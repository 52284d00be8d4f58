/*
 * Adds column-header buttons, a row sorter and two data holders for the file property grid. The
 * header cell draws filter and sort icons at the right edge of a column header and handles hover,
 * cursor, tooltip and click for each icon. Paint works out each icon's Bounds, and the mouse
 * handlers hit-test against those Bounds, so a button can't be hit until the header has been
 * painted once. RowComparer orders DataRows over several columns, with nulls first, comparing a
 * column as numbers or as text. FileEntry and FormData only carry values.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace QuaneNo
{
    public partial class FilePropControl : UserControl
    {
        /// <summary>
        /// A column header cell that holds a list of icon buttons and draws them from the right
        /// edge leftward, with the header text painted in the space that is left.
        /// </summary>
        public class DataGridViewButtonsHeaderCell : DataGridViewColumnHeaderCell
        {
            /// <summary>
            /// Only the grid constructor sets this field, and every mouse handler uses it, so a
            /// cell made with the parameterless constructor has no grid to act on.
            /// </summary>
            private DataGridView owningGrid;
            public bool ShowButton_Filter = true;
            /// <summary>
            /// Paint records the size here, and OnMouseUp compares against it before it acts on a
            /// click.
            /// </summary>
            public Size LastSize;

            public bool IsMouseDown = false;
            /// <summary>
            /// Picks the filter icon. When false the plain filter image is drawn, and when true the
            /// filter_reset image is drawn.
            /// </summary>
            public bool IsFiltered = false;

            public int ButtonSpacing = 5;

            /// <summary>
            /// Buttons are laid out in list order, so the first entry sits at the far right and
            /// each later one sits further left.
            /// </summary>
            public List<HeaderButton> buttons = new List<HeaderButton>();

            #region Constructor
            public DataGridViewButtonsHeaderCell()
                : base()
            {
            }

            public DataGridViewButtonsHeaderCell(DataGridView dgv)
                : base()
            {
                this.owningGrid = dgv;
            }
            #endregion

            #region Override methods
            protected override void OnDataGridViewChanged()
            {
                base.OnDataGridViewChanged();
            }

            /// <summary>
            /// Sets the cursor back and clears every hover flag, so no button stays highlighted
            /// once the pointer leaves the header.
            /// </summary>
            protected override void OnMouseLeave(int rowIndex)
            {
                base.OnMouseLeave(rowIndex);

                owningGrid.Cursor = Cursors.Default;
                buttons.Cast<HeaderButton>().ToList().ForEach(x => x.IsHovered = false);

            }

            Point tooltipLocation = Point.Empty;
            /// <summary>
            /// Holds the screen position from the last processed move. It starts at (-1,-1) so the
            /// first move always differs and gets processed.
            /// </summary>
            Point lastMousePosition = new Point(-1, -1);
            protected override void OnMouseMove(DataGridViewCellMouseEventArgs e)
            {
                base.OnMouseMove(e);
                // Mouse-move events that arrive without any change in screen position are ignored,
                // so cursor and tooltip work is done only when the pointer really moves.
                if (lastMousePosition != Control.MousePosition)
                {
                    foreach (HeaderButton item in buttons)
                    {
                        // Each button is handled only on a change of state: leaving a hovered
                        // button sets the default cursor, and entering one sets the hand cursor
                        // and may update the tooltip.
                        bool bIsMouseOverCurrentButton = item.IsPointInButtonBounds(e.Location);
                        if (item.IsHovered == true && bIsMouseOverCurrentButton == false)
                        {
                            item.IsHovered = bIsMouseOverCurrentButton;
                            owningGrid.Cursor = Cursors.Default;
                        }

                        if (item.IsHovered == false && bIsMouseOverCurrentButton == true)
                        {
                            item.IsHovered = bIsMouseOverCurrentButton;
                            owningGrid.Cursor = Cursors.Hand;

                            if (tooltipLocation != e.Location)
                            {
                                tooltipLocation = e.Location;
                                if (this.ToolTipText != item.ToolTipText)
                                {
                                    this.ToolTipText = item.ToolTipText;
                                    Type dgvType = owningGrid.GetType();
                                    FieldInfo dataGridViewCellToolTip = dgvType.GetField("dataGridViewCellToolTip", BindingFlags.Instance | BindingFlags.NonPublic);
                                    var dataGridViewCellToolTip_Value = dataGridViewCellToolTip.GetValue(owningGrid);
                                    // Calls the grid's non-public ShowCellToolTips through
                                    // reflection with the button's text, the column and the row,
                                    // so the tooltip changes straight away.
                                    typeof(DataGridView).GetMethod("ShowCellToolTips", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(owningGrid, new object[] { true, this.ToolTipText, e.ColumnIndex, e.RowIndex });
                                }
                            }
                        }
                    }
                    // When no button is hovered but a tooltip is still set, the text is cleared
                    // and the same reflective call runs with an empty string to hide it.
                    if (!buttons.Cast<HeaderButton>().Where(x => x.IsHovered).Any() && this.ToolTipText != "")
                    {
                        this.ToolTipText = "";
                        Type dgvType = owningGrid.GetType();
                        FieldInfo dataGridViewCellToolTip = dgvType.GetField("dataGridViewCellToolTip", BindingFlags.Instance | BindingFlags.NonPublic);
                        var dataGridViewCellToolTip_Value = dataGridViewCellToolTip.GetValue(owningGrid);
                        typeof(DataGridView).GetMethod("ShowCellToolTips", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(owningGrid, new object[] { true, this.ToolTipText, e.ColumnIndex, e.RowIndex });
                    }

                    lastMousePosition = Control.MousePosition;
                }

            }

            /// <summary>
            /// On a left press, IsMouseDown becomes true when the point lies inside any button and
            /// false otherwise, and the cell is invalidated so it repaints.
            /// </summary>
            protected override void OnMouseDown(DataGridViewCellMouseEventArgs e)
            {
                base.OnMouseDown(e);
                if (e.Button == MouseButtons.Left)
                {
                    foreach (HeaderButton item in buttons)
                    {
                        IsMouseDown = item.IsPointInButtonBounds(e.Location);
                        if (IsMouseDown)
                            break;
                    }
                    owningGrid.InvalidateCell(this);
                }
            }

            protected override void OnMouseUp(DataGridViewCellMouseEventArgs e)
            {
                base.OnMouseUp(e);
                if (e.Button == MouseButtons.Left)
                {
                    // A click is acted on only while the cell's size still matches the size
                    // recorded at the last Paint.
                    if (this.Size == LastSize)
                    {
                        foreach (HeaderButton item in buttons)
                        {
                            if (item.IsPointInButtonBounds(e.Location))
                            {
                                item.OnHeaderButtonClick(EventArgs.Empty);
                            }
                            else
                            {
                                // This runs once for each button the point misses, so with two
                                // buttons a click on one icon still selects the column.
                                owningGrid.Columns[e.ColumnIndex].Selected = true;
                            }
                        }
                    }
                    IsMouseDown = false;
                    owningGrid.InvalidateCell(this);
                }
            }
            /// <summary>
            /// Paints in two passes. The first draws background and border over the full cell, then
            /// the icons are drawn, and the second draws the remaining parts inside bounds narrowed
            /// past the icons.
            /// </summary>
            protected override void Paint(Graphics graphics, Rectangle clipBounds, Rectangle cellBounds, int rowIndex, DataGridViewElementStates dataGridViewElementState, object value, object formattedValue, string errorText, DataGridViewCellStyle cellStyle, DataGridViewAdvancedBorderStyle advancedBorderStyle, DataGridViewPaintParts paintParts)
            {
                LastSize = this.Size;
                // Only background and border are painted here, so the text from the later pass
                // isn't drawn under the icons.
                base.Paint(graphics, clipBounds, cellBounds, rowIndex, dataGridViewElementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, (DataGridViewPaintParts.Background | DataGridViewPaintParts.Border));

                foreach (HeaderButton buttonItem in buttons)
                {
                    Image buttonImage = null;

                    #region Filter button
                    if (buttonItem.ButtonType == HeaderButton.HeaderButtonTypes_e.Filter)
                    {
                        buttonImage = IsFiltered == false ? Properties.Resources.filter : Properties.Resources.filter_reset;
                    }
                    #endregion

                    #region Sort button
                    if (buttonItem.ButtonType == HeaderButton.HeaderButtonTypes_e.Sort)
                    {
                        buttonImage = Properties.Resources.sort;
                    }
                    #endregion

                    if (buttonImage != null)
                    {
                        // Example with Right=200, Top=0, Height=22, a 16x16 image and Offset 2:
                        // Bounds becomes (182, 2, 18, 26), and the image is drawn at y = 2 +
                        // (22-16)/2 = 5.
                        buttonItem.Bounds = new Rectangle(cellBounds.Right - buttonImage.Width - buttonItem.Offset, cellBounds.Top + buttonItem.Offset, buttonImage.Width + buttonItem.Offset, cellBounds.Height + buttonItem.Offset * 2);
                        graphics.DrawImage(buttonImage, new Point(buttonItem.Bounds.X, buttonItem.Bounds.Y + ((cellBounds.Height - buttonImage.Height) / 2)));
                        // With the example above, the width shrinks by 18+2=20. The next button is
                        // then placed against a right edge of 180, at x=162.
                        cellBounds.Width -= (buttonItem.Bounds.Width + buttonItem.Offset);
                    }
                }

                // The border was already drawn at full width in the first pass, so it is removed
                // here to keep the narrowed pass from drawing a second border inside the cell.
                paintParts &= ~DataGridViewPaintParts.Border;
                base.Paint(graphics, clipBounds, cellBounds, rowIndex, dataGridViewElementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts);
            }
            #endregion

            public class HeaderButton
            {
                public enum HeaderButtonTypes_e
                {
                    Filter = 0,
                    Sort = 1,
                }
                public HeaderButtonTypes_e ButtonType;
                public event EventHandler ButtonClick;
                /// <summary>
                /// Margin in pixels, used for the gap from the cell edge, the extra width and
                /// height of Bounds, and the space between buttons.
                /// </summary>
                public int Offset = 2;
                /// <summary>
                /// Set by the header cell's Paint in grid client coordinates. It stays an empty
                /// rectangle until the first paint, so hit tests fail until then.
                /// </summary>
                public Rectangle Bounds;
                public bool IsHovered = false;
                public string ToolTipText = "";

                private DataGridView grid;
                private int columnIndex;
                public int ColumnIndex
                {
                    get
                    {
                        return columnIndex;
                    }
                }

                public HeaderButton(DataGridView dgv, int columnIndex, HeaderButtonTypes_e buttonType)
                {
                    this.grid = dgv;
                    this.columnIndex = columnIndex;
                    this.ButtonType = buttonType;
                }

                /// <summary>
                /// Raises ButtonClick with this button as sender, so a handler can read ColumnIndex
                /// and ButtonType.
                /// </summary>
                public void OnHeaderButtonClick(EventArgs e)
                {
                    ButtonClick(this, e);
                }

                public bool IsPointInButtonBounds(Point p)
                {
                    // The cell-relative point is moved into grid coordinates by adding the
                    // column's display origin. Both sides also subtract HorizontalScrollingOffset.
                    // Example: origin X=100 and p.X=90 give 190, which falls inside Bounds X
                    // 182..200.
                    bool bIsMouseOver = (new Rectangle(new Point(Bounds.Location.X - grid.HorizontalScrollingOffset, Bounds.Location.Y), Bounds.Size)).Contains(new Point(p.X + grid.GetColumnDisplayRectangle(ColumnIndex, true).Location.X - grid.HorizontalScrollingOffset, p.Y + grid.GetColumnDisplayRectangle(ColumnIndex, true).Location.Y));
                    return bIsMouseOver;
                }
            }
        }
        /// <summary>
        /// Multi-key comparer. Keys are column indexes mapped to a direction, and the first column
        /// whose values differ decides the order.
        /// </summary>
        private class RowComparer : IComparer<DataRow>
        {
            private Dictionary<int, SortOrder> sortOrders;

            public RowComparer()
            {
            }

            public Dictionary<int, SortOrder> GetSortOrders()
            {
                return sortOrders;
            }

            /// <summary>
            /// Keeps the caller's dictionary itself rather than a copy, so later changes to it
            /// change the order. Compare needs this to be set, and an empty dictionary makes every
            /// pair equal.
            /// </summary>
            public void SetSortOrders(Dictionary<int, SortOrder> value)
            {
                sortOrders = value;
            }

            /// <summary>
            /// DBNull counts as numeric, so nulls don't turn a column into a text column. Parsing
            /// uses Double.TryParse with the current culture.
            /// </summary>
            private bool IsNullOrNumeric(object value)
            {
                if (value is DBNull)
                    return true;

                double localResult;
                return Double.TryParse(Convert.ToString(value), out localResult);
            }


            public int Compare(DataRow x, DataRow y)
            {
                var localresult = 0;
                // Columns are tried in the order the dictionary enumerates its keys, so that order
                // gives the sort priority.
                foreach (var item in GetSortOrders().Keys)
                {
                    int currentResult;
                    // Two nulls are equal, and a null comes before any value. Direction is applied
                    // later, so a descending sort puts nulls last.
                    if (x.ItemArray[item] == DBNull.Value && y.ItemArray[item] == DBNull.Value)
                    {
                        currentResult = 0;
                    }
                    else
                    {
                        if (x.ItemArray[item] == DBNull.Value)
                        {
                            currentResult = -1;
                        }
                        else
                        {
                            if (y.ItemArray[item] == DBNull.Value)
                            {
                                currentResult = 1;
                            }
                            else
                            {
                                // If any row in the whole table has a non-numeric, non-null value
                                // in this column, the column is compared as strings. This means
                                // "10" sorts before "9" there, while an all-numeric column puts 9
                                // before 10. The check scans the table on every comparison.
                                if (x.Table.Rows.Cast<DataRow>().Where(r => !IsNullOrNumeric(r.ItemArray[item])).Any())
                                {
                                    currentResult = string.Compare(x.ItemArray[item].ToString(), y.ItemArray[item].ToString());
                                }
                                else
                                {
                                    Double a, b;
                                    Double.TryParse(x.ItemArray[item].ToString(), out a);
                                    Double.TryParse(y.ItemArray[item].ToString(), out b);

                                    currentResult = a.CompareTo(b);
                                }
                            }
                        }
                    }
                    if (currentResult != 0)
                    {
                        // Ascending keeps the result. Any other SortOrder value, None included,
                        // reverses it.
                        localresult = GetSortOrders()[item] == SortOrder.Ascending ? currentResult : -currentResult;
                        break;
                    }
                }
                return localresult;
            }

        }
        /// <summary>
        /// This record holds an imported property's file path, configuration name, cut-list item name
        /// and name/value pair as plain get/set pairs with no checks.
        /// </summary>
        private class FileEntry
        {
            private string filePath;
            private string configName;
            private string cutlistItemName;
            private string[] property;

            /// <summary>
            /// Values go through the setters, and the array is stored by reference, so changes to
            /// the caller's array show through GetProperty.
            /// </summary>
            public FileEntry(string filePath, string configName, string cutlistItemName, string[] property)
            {
                SetFilePath(filePath);
                SetConfigName(configName);
                SetCutlistItemName(cutlistItemName);
                SetProperty(property);
            }

            public string GetFilePath()
            {
                return filePath;
            }

            public void SetFilePath(string value)
            {
                filePath = value;
            }

            public string GetConfigName()
            {
                return configName;
            }

            public void SetConfigName(string value)
            {
                configName = value;
            }

            public string GetCutlistItemName()
            {
                return cutlistItemName;
            }

            public void SetCutlistItemName(string value)
            {
                cutlistItemName = value;
            }

            public string[] GetProperty()
            {
                return property;
            }

            public void SetProperty(string[] value)
            {
                property = value;
            }
        }
        /// <summary>
        /// Public array fields with nothing set by the constructor, so each stays null until a
        /// caller assigns it.
        /// </summary>
        public class FormData
        {
            public string[] Values;
            public string[] Configurations;
            public string[] CutlistItems;
            public FormData() { }
        }
    }
}
