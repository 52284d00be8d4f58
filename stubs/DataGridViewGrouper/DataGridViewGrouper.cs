// Stand-in for Subro.Controls.DataGridViewGrouper (not served by any registry): groups the rows of
// a bound DataGridView on one column. The rows are sorted on that column (Options.GroupSortOrder)
// and the first row of each group gets a header band drawn above its cells; DisplayGroup lets the
// caller set the band's text, colours and font. Only the members 003_AlsaFen calls.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Subro.Controls
{
    public class DataGridViewGrouper : IDisposable
    {
        private const int HeaderHeight = 24;
        private readonly DataGridView grid;
        private readonly Dictionary<DataGridViewRow, GroupDisplayEventArgs> headers = new Dictionary<DataGridViewRow, GroupDisplayEventArgs>();
        private readonly List<Group> groups = new List<Group>();
        private DataGridViewAutoSizeRowsMode savedAutoSizeRowsMode;
        private bool regrouping;

        public DataGridViewGrouper(DataGridView grid)
        {
            this.grid = grid ?? throw new ArgumentNullException(nameof(grid));
            Options = new GroupingOptions(this);
            savedAutoSizeRowsMode = grid.AutoSizeRowsMode;
            grid.RowPostPaint += Grid_RowPostPaint;
            grid.DataBindingComplete += Grid_DataBindingComplete;
            grid.Sorted += Grid_Sorted;
        }

        public event EventHandler<GroupDisplayEventArgs> DisplayGroup;

        /// <summary>The column the rows are grouped on, or null.</summary>
        public DataGridViewColumn GroupOn { get; private set; }

        /// <summary>The groups in display order.</summary>
        public IList<Group> Groups => groups.AsReadOnly();

        public GroupingOptions Options { get; }

        public void Dispose()
        {
            RemoveGrouping();
            grid.RowPostPaint -= Grid_RowPostPaint;
            grid.DataBindingComplete -= Grid_DataBindingComplete;
            grid.Sorted -= Grid_Sorted;
        }

        /// <summary>The header shown above the given row, or null when the row starts no group.</summary>
        public GroupDisplayEventArgs GetHeader(DataGridViewRow row) => row != null && headers.TryGetValue(row, out GroupDisplayEventArgs header) ? header : null;

        public void RemoveGrouping()
        {
            if (GroupOn == null)
                return;
            GroupOn = null;
            foreach (DataGridViewRow row in headers.Keys)
                ResetRow(row);
            headers.Clear();
            groups.Clear();
            grid.AutoSizeRowsMode = savedAutoSizeRowsMode;
            grid.Invalidate();
        }

        public void SetGroupOn(DataGridViewColumn column)
        {
            RemoveGrouping();
            if (column == null)
                return;
            GroupOn = column;
            savedAutoSizeRowsMode = grid.AutoSizeRowsMode;
            grid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None;
            Regroup();
        }

        /// <summary>Sorts the rows on the group column and works out the groups and their headers.</summary>
        internal void Regroup()
        {
            if (GroupOn == null || regrouping)
                return;
            regrouping = true;
            try
            {
                if (Options.GroupSortOrder != SortOrder.None && GroupOn.DataGridView == grid)
                    grid.Sort(GroupOn, Options.GroupSortOrder == SortOrder.Descending ? ListSortDirection.Descending : ListSortDirection.Ascending);
                foreach (DataGridViewRow row in headers.Keys)
                ResetRow(row);
                headers.Clear();
                groups.Clear();
                Group current = null;
                foreach (DataGridViewRow row in grid.Rows)
                {
                    object value = row.Cells[GroupOn.Index].Value;
                    if (current == null || !Equals(current.Value, value))
                    {
                        current = new Group(value, row);
                        groups.Add(current);
                    }
                    current.Rows.Add(row);
                }
                foreach (Group group in groups)
                {
                    var header = new GroupDisplayEventArgs(group, GroupOn.HeaderText + ": ", Convert.ToString(group.Value), "(" + group.Count + ")", grid.Font);
                    headers[group.FirstRow] = header;
                    group.FirstRow.Height = grid.RowTemplate.Height + HeaderHeight;
                    group.FirstRow.DefaultCellStyle.Padding = new Padding(0, HeaderHeight, 0, 0);
                    DisplayGroup?.Invoke(this, header);
                }
            }
            finally
            {
                regrouping = false;
            }
            grid.Invalidate();
        }

        private void Grid_DataBindingComplete(object sender, DataGridViewBindingCompleteEventArgs e)
        {
            if (e.ListChangedType == ListChangedType.Reset || e.ListChangedType == ListChangedType.ItemAdded || e.ListChangedType == ListChangedType.ItemDeleted)
                Regroup();
        }

        private void Grid_RowPostPaint(object sender, DataGridViewRowPostPaintEventArgs e)
        {
            if (GroupOn == null || e.RowIndex < 0 || e.RowIndex >= grid.Rows.Count)
                return;
            GroupDisplayEventArgs header = GetHeader(grid.Rows[e.RowIndex]);
            if (header == null)
                return;
            var band = new Rectangle(e.RowBounds.Left, e.RowBounds.Top, e.RowBounds.Width, HeaderHeight);
            using (var back = new SolidBrush(header.BackColor))
                e.Graphics.FillRectangle(back, band);
            TextRenderer.DrawText(e.Graphics, header.Text, header.Font ?? grid.Font, band, header.ForeColor, TextFormatFlags.Left | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
        }

        private void ResetRow(DataGridViewRow row)
        {
            if (row.Index < 0)
                return;
            row.Height = grid.RowTemplate.Height;
            row.DefaultCellStyle.Padding = Padding.Empty;
        }

        private void Grid_Sorted(object sender, EventArgs e) => Regroup();
    }

    /// <summary>Rows that share one value of the group column.</summary>
    public class Group
    {
        internal Group(object value, DataGridViewRow firstRow)
        {
            Value = value;
            FirstRow = firstRow;
        }

        public int Count => Rows.Count;

        public DataGridViewRow FirstRow { get; }

        public List<DataGridViewRow> Rows { get; } = new List<DataGridViewRow>();

        public object Value { get; }
    }

    /// <summary>How a group header is shown: Header, DisplayValue and Summary are drawn in a row.</summary>
    public class GroupDisplayEventArgs : EventArgs
    {
        internal GroupDisplayEventArgs(Group group, string header, string displayValue, string summary, Font font)
        {
            Group = group;
            Header = header;
            DisplayValue = displayValue;
            Summary = summary;
            Font = font;
        }

        public Color BackColor { get; set; } = SystemColors.Control;

        public string DisplayValue { get; set; }

        public Font Font { get; set; }

        public Color ForeColor { get; set; } = SystemColors.ControlText;

        public Group Group { get; }

        public string Header { get; set; }

        public string Summary { get; set; }

        /// <summary>The text drawn in the band.</summary>
        public string Text => ((Header ?? "") + " " + (DisplayValue ?? "") + " " + (Summary ?? "")).TrimEnd();
    }

    public class GroupingOptions
    {
        private readonly DataGridViewGrouper owner;
        private SortOrder groupSortOrder = SortOrder.Ascending;

        internal GroupingOptions(DataGridViewGrouper owner)
        {
            this.owner = owner;
        }

        public SortOrder GroupSortOrder
        {
            get => groupSortOrder;
            set
            {
                groupSortOrder = value;
                owner.Regroup();
            }
        }
    }
}
