using System;
using System.Windows.Forms;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace ZalreDor
{
    /// <summary>
    /// Members of the pane that its other parts use and that stood nowhere: the add-in it
    /// belongs to, the summary fields written back to the document, and small helpers.
    /// </summary>
    public partial class Form1 : Form
    {
        private SwAddin uAddin;
        private string cutlistNamesValueName;

        /// <summary>Filters the custom grid and greys its linked values, as after each edit.</summary>
        private void FormatPropGrid()
        {
            ApplyFilter(StringResources.Get(662));
            MarkLinkedCustomRows();
        }

        /// <summary>Puts a property into the grid: a name starts a new row, a value fills the
        /// newest row.</summary>
        private void AddRowData(DataGridView grid, int columnIndex, string value)
        {
            AddComboColumnItem(grid, columnIndex, value);
            skipCellValueChanged = true;
            if (columnIndex == 0)
                grid.Rows.Add(value);
            else
                grid.Rows[grid.Rows.Count - (grid.AllowUserToAddRows ? 2 : 1)].Cells[columnIndex].Value = value;
            skipCellValueChanged = false;
        }

        private static Control FindFocused(Control parent)
        {
            foreach (Control control in parent.Controls)
            {
                if (control.Focused)
                    return control;
                Control inner = FindFocused(control);
                if (inner != null)
                    return inner;
            }
            return null;
        }

        private void UpdateStatusText(string text)
        {
            labelCustom5.Text = text;
        }

        /// <summary>A summary field typed in by the user goes to the document; while the pane
        /// fills the fields itself (bSkipSummaryEvent) nothing is written.</summary>
        private void WriteSummaryInfo(swSummInfoField_e field, TextBox textBox)
        {
            if (bSkipSummaryEvent)
                return;
            ModelDoc2 doc = GetActiveDoc();
            if (doc == null)
                return;
            doc.SummaryInfo[(int)field] = textBox.Text;
            doc.SetSaveFlag();
        }

        private void textBoxSummary1_TextChanged(object sender, EventArgs e)
        {
            WriteSummaryInfo(swSummInfoField_e.swSumInfoTitle, Text_TitleValue);
        }

        private void textBoxSummary2_TextChanged(object sender, EventArgs e)
        {
            WriteSummaryInfo(swSummInfoField_e.swSumInfoSubject, Text_SubjectValue);
        }

        private void textBoxSummary3_TextChanged(object sender, EventArgs e)
        {
            WriteSummaryInfo(swSummInfoField_e.swSumInfoAuthor, Text_AuthorValue);
        }

        private void textBoxSummary4_TextChanged(object sender, EventArgs e)
        {
            WriteSummaryInfo(swSummInfoField_e.swSumInfoKeywords, Text_KeywordsValue);
        }

        private void textBoxSummary5_TextChanged(object sender, EventArgs e)
        {
            WriteSummaryInfo(swSummInfoField_e.swSumInfoComment, Text_CommentsValue);
        }
    }
}
