/*
 * Shows a list of items whose translation failed, lets the user find each one in the active
 * SolidWorks drawing, write a cell value back into a note, and save a text report of the remaining
 * names. The constructor builds grid row i from list entry i of FailedTranslations. It also
 * appends a button column. Every handler below looks up the list by grid row index. The delete
 * handlers remove from the list and the grid together, so that lookup keeps working. The report
 * reads element 2 of the first entry and the names in the grid's DataTable.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.IO;
using System.Text.RegularExpressions;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

using Excel = Microsoft.Office.Interop.Excel;

using DraveTra.QuaviRen.Kernel;

namespace DraveTra.QuaviRen
{
    public partial class FormFailedTranslations : Form
    {
        /// <summary>
        /// Host object that supplies the SolidWorks application, the active model, the options and
        /// the library calls used by the handlers below.
        /// </summary>
        cQuaviRen swh;
        /// <summary>
        /// Each entry is an object[]: element 0 is the name shown in the grid, element 1 the Note,
        /// TableAnnotation or DisplayDimension it came from, and element 2 a value written into the
        /// report header. It must stay in step with the grid's rows.
        /// </summary>
        ArrayList FailedTranslations;

        // Lets user highlight a dimension or note
        public FormFailedTranslations(cQuaviRen quaviRen, ArrayList FailedTranslations_IN)
        {
            swh = quaviRen;

            // Placed before InitializeComponent, so it runs ahead of the ApplyResources calls that
            // load the form's texts.
            quaviRen.DraveTraLib.ChangeCurrentLanguage();

            this.FailedTranslations = FailedTranslations_IN;

            InitializeComponent();

            // Two string columns: the failed name, and a second column that starts empty for every
            // row.
            DataTable tbl = new DataTable();
            tbl.Columns.Add(SimpleCrypt.Decrypt(@"KzywRDM5AjqhZIYkAd98zw==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"), typeof(string));
            tbl.Columns.Add(SimpleCrypt.Decrypt(@"nA4FAvPYNjRjQ3yvFP5lFw==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"), typeof(string));



            // Builds grid row i from list entry i; this is the index pairing the handlers rely on.
            for (int i = 0; i < FailedTranslations.Count; i++)
            {
                string name;
                name = ((object[])FailedTranslations[i])[0].ToString();
                tbl.Rows.Add(new Object[] { name, "" });
            }
            // Marks the added rows as unchanged before binding, so the table starts with no
            // pending edits.
            tbl.AcceptChanges();
            dgv.DataSource = tbl;
            // Only the name column is locked; the second column stays editable and the button
            // column clickable.
            dgv.Columns[0].ReadOnly = true;

            // Add a button column to the DataGridView
            DataGridViewButtonColumn buttonColumn = new DataGridViewButtonColumn();
            buttonColumn.HeaderText = SimpleCrypt.Decrypt(@"8FLr1cT7p7Tz0mz0/Hfqng==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2");
            buttonColumn.Text = SimpleCrypt.Decrypt(@"8FLr1cT7p7Tz0mz0/Hfqng==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2");
            buttonColumn.Name = SimpleCrypt.Decrypt(@"X7gn4c1Jl8igQuvkjYCFww==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2");
            // With this set, the button face shows the column's Text on every row, while each
            // cell's Value is free to carry data that CellContentClick reads.
            buttonColumn.UseColumnTextForButtonValue = true;
            // Added after binding, so it follows the two data columns at index 2, the index used
            // by the loop below and by CellContentClick.
            this.dgv.Columns.Add(buttonColumn);

            // AllowUserToAddRows is false, so every row here is a data row with a matching list
            // entry.
            foreach (DataGridViewRow row in this.dgv.Rows)
            {
                if (row.Cells[2] is DataGridViewButtonCell)
                {
                    // Note rows keep a null Value, while table and dimension rows get a fixed
                    // text. CellContentClick acts only on rows with a non-empty Value.
                    if (((object[])FailedTranslations[row.Index])[1] is Note)
                    {
                    }
                    else if (((object[])FailedTranslations[row.Index])[1] is TableAnnotation)
                    {
                        ((DataGridViewButtonCell)row.Cells[2]).Value = SimpleCrypt.Decrypt(@"8lHBluP0UdANi/E50uy9nw==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2");
                    }
                    else if (((object[])FailedTranslations[row.Index])[1] is DisplayDimension)
                    {
                        ((DataGridViewButtonCell)row.Cells[2]).Value = SimpleCrypt.Decrypt(@"8lHBluP0UdANi/E50uy9nw==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2");
                    }
                }
            }
        }
        /// <summary>
        /// Selects the annotation behind the double-clicked row and zooms the active document onto
        /// it.
        /// </summary>
        private void DgvDimText_RowHeaderMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (((object[])FailedTranslations[e.RowIndex])[1] is Note)
            {
                Note myNote = (Note)((object[])FailedTranslations[e.RowIndex])[1];
                Annotation swAnnotation = myNote.GetAnnotation();
                // Passing false replaces the current selection instead of adding to it, so only
                // this annotation is selected before the zoom.
                swAnnotation.Select2(false, -1); // Highlight in drawing
            }
            else if (((object[])FailedTranslations[e.RowIndex])[1] is TableAnnotation)
            {
                TableAnnotation tableAnnotation = (TableAnnotation)((object[])FailedTranslations[e.RowIndex])[1];
                Annotation swAnnotation = tableAnnotation.GetAnnotation();
                swAnnotation.Select2(false, -1); // Highlight in drawing

            }
            else if (((object[])FailedTranslations[e.RowIndex])[1] is DisplayDimension)
            {
                DisplayDimension myDim = (DisplayDimension)((object[])FailedTranslations[e.RowIndex])[1];
                Annotation swAnnotation = myDim.GetAnnotation();
                swAnnotation.Select2(false, -1); // Highlight in drawing
            }

            // Zooms whether or not a branch above matched; if none did, it zooms to whatever was
            // already selected.
            ModelDoc2 swDoc = swh.SwApp.ActiveDoc;
            swDoc.ViewZoomToSelection();
        }
        /// <summary>
        /// Changes only the displayed text; the DataTable keeps the raw value, so the report and
        /// the Excel export read the unaltered strings.
        /// </summary>
        private void dgv_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            
            if (e.Value != null)
            {
                string val = e.Value.ToString();
                 // For example a value A\P\piB is displayed as A\PB.
                 val = val.Replace(@"\P\pi", @"\P");
                // The extra height replacements apply only when the options' database type equals
                // one of these two values.
                if ((swh.getoptions.sDatabaseType == SimpleCrypt.Decrypt(@"Aaa+YyHAvoHDhTdAbVKKgQ==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"))
                || (swh.getoptions.sDatabaseType == SimpleCrypt.Decrypt(@"ir/HpcOnb4hP8YnGC9zQeg==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2")))
                {
                    // For example \H\pi-10.5 is shown as \H21 and \H\pi-3.5 as \H7; other height
                    // codes pass unchanged.
                    val = val.Replace(@"\H\pi-10.5", @"\H21");
                    val = val.Replace(@"\H\pi-3.5", @"\H7");
                }

                e.Value = val;
            
            }
        }
        /// <summary>
        /// Removes the selected rows from both the list and the grid when Delete is pressed.
        /// </summary>
        private void dgv_KeyPress(object sender, KeyPressEventArgs e)
        {
            // The Delete key gives no character; its character is DEL (127), whereas the key code
            // 46 cast to char is the full stop.
            if (e.KeyChar == (char)127)
            {
                DataGridViewSelectedRowCollection r = dgv.SelectedRows;
                if (r.Count > 0)
                {
                    foreach (DataGridViewRow row in r)
                    {
                        // The list entry and the grid row are removed at the same index, keeping
                        // the pairing that the other handlers depend on.
                        FailedTranslations.RemoveAt(row.Index);
                        dgv.Rows.RemoveAt(row.Index);
                    }

                }
            }
        }

        /// <summary>
        /// Handles a button click: writes the cell value into a note, or shows a message for table
        /// and dimension rows, then redraws and rebuilds the drawing.
        /// </summary>
        private void dgv_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            DataGridView dgv = sender as DataGridView;
            // Header clicks give RowIndex -1 and are ignored, as are clicks in the two data
            // columns.
            if (dgv.Columns[e.ColumnIndex] is DataGridViewButtonColumn && e.RowIndex >= 0)
            {
                // Rows whose button cell Value is null or empty skip the per-type handling but
                // still get the redraw and rebuild below.
                if (dgv[2, e.RowIndex].Value != null && dgv[2, e.RowIndex].Value.ToString() != "")
                {
                    if (((object[])FailedTranslations[e.RowIndex])[1] is Note)
                    {
                        Note myNote = (Note)((object[])FailedTranslations[e.RowIndex])[1];
                        // The note's linked text is set from the cell's Value; clearing the Value
                        // afterwards makes a second click skip this step.
                        global::QuaviRen.NoteTextHelper.SetLinkedText(ref myNote, dgv[2, e.RowIndex].Value.ToString());
                        dgv[2, e.RowIndex].Value = "";
                    }
                    else if (((object[])FailedTranslations[e.RowIndex])[1] is TableAnnotation)
                    {
                        MessageBox.Show(SimpleCrypt.Decrypt(@"al391EIxPpRRuTfIwEWg+QRqa4ZUIEsQ0fA7ga6DGX5B20b6Q3RKgfG0cVU963B0W5gqe62JYzAmt/5BSSWuQw==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"));

                     }
                    else if (((object[])FailedTranslations[e.RowIndex])[1] is DisplayDimension)
                    {
                        DisplayDimension myDim = (DisplayDimension)((object[])FailedTranslations[e.RowIndex])[1];
                        MessageBox.Show(SimpleCrypt.Decrypt(@"KuR3xzZmET/MEu2FaUiraIIyDoPLybljCtuvboQrKIo3qRz2loXDokkjsuTg5HXWYNVhxtzxfV9hh9forPDFcQ==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"));
                    }
                }
                // The full rebuild runs only when the ForceRebuild option is on; the redraw and
                // the drawing rebuild below run on every accepted click.
                if (swh.getoptions.ForceRebuild) swh.SwModel.ForceRebuild3(true);

                // The cast on the next line requires the model to be a drawing; any other document
                // type throws InvalidCastException.
                swh.SwModel.GraphicsRedraw2();
                ((DrawingDoc)swh.SwModel).ForceRebuild();
            }
        }

        /// <summary>
        /// Writes a UTF-8 text report of every name still in the grid to a folder under the export
        /// path, named from the configured file-name format.
        /// </summary>
        private void btnCreateReport_Click(object sender, EventArgs e)
        {
            if (swh.getoptions == null) return;

            string exportPath = "";

            // exportPath is filled by reference and is later used to find the optional
            // property-text file.
            bool flag = swh.DraveTraLib.GetDataPath(SimpleCrypt.Decrypt(@"pri3FuZEPKBcihRZNX89AQ==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"), ref exportPath);

            ModelDoc2 swDoc = (ModelDoc2)swh.SwApp.ActiveDoc;
            string filename = swDoc.GetPathName();
            // A saved document yields a name cut out of its path; an unsaved one has an empty path
            // and falls back to the window title.
            if (filename != "")
            {
                filename = filename.Substring(filename.LastIndexOf(SimpleCrypt.Decrypt(@"OkeKC+nFsczxDmqIdxPGlA==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2")) + 1);
                // Keeps the part before the last occurrence of the second marker; if that marker
                // is absent, LastIndexOf gives -1 and Substring throws
                // ArgumentOutOfRangeException.
                filename = filename.Substring(0, filename.LastIndexOf(SimpleCrypt.Decrypt(@"Zol5ahQ8AiV1rYmh9s7oYg==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2")));
            }
            else
            {
                filename = swDoc.GetTitle();
            }

            string folderpath = Path.Combine(swh.getoptions.sExportpath, SimpleCrypt.Decrypt(@"4WgOM7u7HltdABOQs4nViA==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"));
            // CreateDirectory also creates any missing parent folders.
            if (!Directory.Exists(folderpath))
            {
                DirectoryInfo di = Directory.CreateDirectory(folderpath);
            }

            string settings_reportpath = swh.getoptions.sShowMissingTranslations_FileNameFormat;
            string dateformat = SimpleCrypt.Decrypt(@"/Pkj9rpmwklzpomPHwaY/A==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2");
            // The text matched by this pattern, with two marker strings stripped, becomes the date
            // format, and every match is replaced by the current time in that format. If nothing
            // matches, the format is empty and the name stays as it was.
            Match m = Regex.Match(settings_reportpath, SimpleCrypt.Decrypt(@"XCPZY66GBTeaqbMs3LnsiQ==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"));
            if (m != null)
            {
                dateformat = m.ToString().Replace(SimpleCrypt.Decrypt(@"lgmqN5Kl1eOWwd+EIgKEqw==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"), "").Replace(SimpleCrypt.Decrypt(@"vKriAtenD+gOwAhcnMUlAQ==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"), "");
                settings_reportpath = Regex.Replace(settings_reportpath, SimpleCrypt.Decrypt(@"XCPZY66GBTeaqbMs3LnsiQ==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"), DateTime.Now.ToString(dateformat));
            }
            else
                settings_reportpath = Regex.Replace(settings_reportpath, SimpleCrypt.Decrypt(@"XCPZY66GBTeaqbMs3LnsiQ==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"), DateTime.Now.ToString(dateformat));


            // The file-name placeholder, if present, is replaced by the document name worked out
            // above.
            if (settings_reportpath.Contains(SimpleCrypt.Decrypt(@"W9F6f8ED95Hi4+kh8G8ESA==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2")))
            {
                settings_reportpath = settings_reportpath.Replace(SimpleCrypt.Decrypt(@"W9F6f8ED95Hi4+kh8G8ESA==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"), filename);
            }

            // append false overwrites an existing report of the same name. The whole name passes
            // through RemoveInvalidFilePathCharacters, so it cannot point into a subfolder.
            using (StreamWriter sw = new StreamWriter(Path.Combine(folderpath, RemoveInvalidFilePathCharacters(settings_reportpath)), false, Encoding.UTF8))
            {
                DataTable dt = (DataTable)dgv.DataSource;
                // AcceptChanges commits any edit still pending in the table before its rows are
                // read.
                dt.AcceptChanges();

                sw.WriteLine(SimpleCrypt.Decrypt(@"xAqqngKzNxtEOjSOYJwrTA==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2") + DateTime.Now.ToString() + SimpleCrypt.Decrypt(@"vEtwK1QfCZM9pZ7oWsNXVg==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"));
                // Reads element 2 of the first entry, so at least one entry must remain; with an
                // empty list this throws ArgumentOutOfRangeException.
                sw.WriteLine(SimpleCrypt.Decrypt(@"XShXMyNpssyRj05JhzSZWA==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2") + ((object[])FailedTranslations[0])[2].ToString());
                // Records the Windows account name of the current process.
                sw.WriteLine(SimpleCrypt.Decrypt(@"i9vorO2givrHHJhtKcepUg==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2") + System.Security.Principal.WindowsIdentity.GetCurrent().Name);

                string sPropertyTextPath = Path.Combine(exportPath, SimpleCrypt.Decrypt(@"Q5hKUNXtYb00iDuSDiu/9Q==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"));
                // The options section is written only when this file exists under exportPath;
                // otherwise the report goes straight to the name list.
                if (File.Exists(sPropertyTextPath))
                {
                    DynamicFieldGrid dynamicFieldGrid = new DynamicFieldGrid(swh, sPropertyTextPath, null);
                    if (dynamicFieldGrid.Init() == DialogResult.OK)
                    {
                        sw.WriteLine(SimpleCrypt.Decrypt(@"A4NjYblQavuciiOc9eptbg==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"));
                        foreach (DataGridViewRow row in dynamicFieldGrid.dgv.Rows)
                        {
                            // Rows with a null key or value cell are skipped.
                            if (row.Cells[0].Value != null && row.Cells[1].Value != null)
                                sw.WriteLine(row.Cells[0].Value.ToString() + SimpleCrypt.Decrypt(@"C56nOklny6eysAu1QLYCJw==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2") + row.Cells[1].Value.ToString()); // Option settings
                        }
                    }
                    else
                    {
                        MessageBox.Show(SimpleCrypt.Decrypt(@"NPcmF6cijaLlLnTCHRDfKCUbFHF7VKJ1O6Kwxvo8s3D95W26Dye8+CS7LYz6s1HnUoL/j7/mMmkuc6HqngF0AA==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"));
                        // Leaving here closes the writer through the using block. The file keeps
                        // only the lines already written, and the final message is not shown.
                        return;
                    }

                }

                sw.WriteLine(SimpleCrypt.Decrypt(@"D6RA1fd7IPh5u0eD7f89nQ==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"));
                sw.WriteLine("");
                // One line per remaining DataTable row, from column 0 only; the second column is
                // not written.
                foreach (DataRow row in dt.Rows)
                {
                    sw.WriteLine(string.Format(SimpleCrypt.Decrypt(@"LIs5l/9odjCKHNG0Q5Il0g==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"), cQuaviRen.CnvrtString(row.ItemArray[0])));
                }

                sw.Close();
            }

            // The success message appears only if a file is found at the same computed path
            // afterwards.
            if (File.Exists(Path.Combine(folderpath, RemoveInvalidFilePathCharacters(settings_reportpath))))
                MessageBox.Show(SimpleCrypt.Decrypt(@"Ka8sBUnVVX4BGRK3xYL01kpTta6Nib3ebJvBg0tdhYackJFpL1xO/vC+pFhFaLFs+sEI5n0H1/A3cwgDnopx8w==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2") + Path.Combine(folderpath, RemoveInvalidFilePathCharacters(settings_reportpath)));
        }

        /// <summary>
        /// Replaces each character that Path.GetInvalidFileNameChars lists with one fixed
        /// replacement text.
        /// </summary>
        private static string RemoveInvalidFilePathCharacters(string filename)
        {
            // Aggregate threads the string through one Replace per invalid character. The path
            // separators are among them, so in a name like a\b:c both the backslash and the colon
            // are replaced.
            string retVal = Path.GetInvalidFileNameChars().Aggregate(filename, (current, c) => current.Replace(c.ToString(), SimpleCrypt.Decrypt(@"0LJ0f5uXsxsDbJFRFCljAw==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2")));
            return retVal;
        }

        /// <summary>
        /// Writes the grid's names into a new Excel workbook only when the argument equals the
        /// second value checked. For the first value it returns early, and for any other value it
        /// does nothing.
        /// </summary>
        private void ExportToExcel(string SimpleExcelExportDXF)
        {
            string exportPath = "";

            bool flag = swh.DraveTraLib.GetDataPath(SimpleCrypt.Decrypt(@"pri3FuZEPKBcihRZNX89AQ==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"), ref exportPath);

            // Update repaints the grid, and AcceptChanges commits pending table edits before the
            // rows are read.
            dgv.Update();
            DataTable dt = (DataTable)dgv.DataSource;
            dt.AcceptChanges();

            if (SimpleExcelExportDXF == SimpleCrypt.Decrypt(@"Aaa+YyHAvoHDhTdAbVKKgQ==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"))
                return;

            if (SimpleExcelExportDXF == SimpleCrypt.Decrypt(@"aBugRVHbCTS01BfFAC8uEg==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"))
            {
                Excel.Application excelApp = null;
                // Excel is created from a CLSID through COM, so this branch needs Excel registered
                // on the machine. Any failure inside the try block is shown as its message.
                try
                {
                    //Get a new workbook.
                    excelApp = (Excel.Application)Activator.CreateInstance(Type.GetTypeFromCLSID(new Guid(SimpleCrypt.Decrypt(@"yDXbZ9K1jJoG3a9j+NndJudgxwkrad6CD3F7P6PF/DI4D0+YnvUG0lDgiSXAzOKD", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"))));
                    excelApp.Visible = false;
                    // With Excel hidden and screen updating off, the workbook is filled and saved
                    // without a window appearing.
                    excelApp.ScreenUpdating = false;

                    var excel = excelApp.Workbooks.Count;
                    Excel.Workbook newWorkbook = excelApp.Workbooks.Add(System.Reflection.Missing.Value);
                    Excel.Worksheet newWorksheet = (Excel.Worksheet)newWorkbook.ActiveSheet;

                    // Row 1 holds the header; data starts at row 2.
                    newWorksheet.Cells[1, 1] = SimpleCrypt.Decrypt(@"KzywRDM5AjqhZIYkAd98zw==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2");

                    Excel.Range headerArea = newWorksheet.Range[SimpleCrypt.Decrypt(@"s+zRgtnUA6L5bu8E8Gx2DA==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"), SimpleCrypt.Decrypt(@"s+zRgtnUA6L5bu8E8Gx2DA==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2")];
                    headerArea.Font.Bold = true;
                    headerArea.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
                    headerArea.Borders.Weight = Excel.XlBorderWeight.xlThick;



                    //loop through the Datatable.
                    for (int i = 0; i < dt.Rows.Count; i++)
                    {
                        var rowToExport = dt.Rows[i];
                        // DataTable row i goes to sheet row i + 2, so i = 0 lands in cell (2,1)
                        // and i = 4 in cell (6,1).
                        Excel.Range rngTdateId = newWorksheet.Cells[i + 2, 1];
                        rngTdateId.Value = cQuaviRen.CnvrtString(rowToExport.ItemArray[0]);
                        rngTdateId.VerticalAlignment = Excel.XlVAlign.xlVAlignTop;
                    }

                    newWorksheet.Columns[SimpleCrypt.Decrypt(@"s+zRgtnUA6L5bu8E8Gx2DA==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2"), System.Reflection.Missing.Value].AutoFit();
                    // Closing the workbook with true saves it under the path built next, from
                    // exportPath, the argument and two fixed strings.
                    newWorksheet.Name = SimpleCrypt.Decrypt(@"4WgOM7u7HltdABOQs4nViA==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2");

                    ((Excel._Workbook)newWorkbook).Close(true, Path.Combine(exportPath, SimpleCrypt.Decrypt(@"/WC8BIJtb9+Ts26ErQYuAvbO8zEHFjUwvm48W/ggv3T5fZtSMfYnb+d+MK5jLVjGszImjfRx78ePSz/vCW3QGA==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2") + SimpleExcelExportDXF + SimpleCrypt.Decrypt(@"StA5T/M86U+vD6YyLieEPA==", "13F0B2B1-EB6F-4A37-AEFD-8123E62E71C2")), System.Reflection.Missing.Value);

                }
                catch (Exception ex)
                {
                    string Err = ex.Message;
                    MessageBox.Show(Err);
                }
                finally
                {
                    // Quit runs in finally, so Excel is asked to close after both success and
                    // failure.
                    if (excelApp != null)
                    {
                        excelApp.Quit();
                        excelApp = null;
                    }
                }
            }
        }

        /// <summary>
        /// Wraps the text in semicolons after turning inner semicolons into asterisks, then
        /// rewrites \P as \H7. For example, a;b\Pc becomes ;a*b\H7c;. A null input throws.
        /// </summary>
        private static string QuoteText(string input)
        {
            return (";" + input.Replace(";", "*") + ";").Replace(@"\P", @"\H7");
        }

        /// <summary>
        /// On Delete, removes the first selected row from the list and then from the grid, and
        /// marks the key as handled.
        /// </summary>
        private void dgv_UserKeyUp(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Delete)
            {
                if (dgv.SelectedRows.Count > 0)
                {
                    // The list entry goes first, found by the row's current index, so both
                    // removals hit the same position.
                    FailedTranslations.RemoveAt(dgv.SelectedRows[0].Index);
                    dgv.Rows.Remove(dgv.SelectedRows[0]);
                    e.Handled = true;
                }
            }
        }

        /// <summary>
        /// Fires before the grid deletes the row, so the list entry is dropped while e.Row.Index
        /// still names its position, keeping the list and the grid aligned.
        /// </summary>
        private void dgv_UserDeletingRow(object sender, DataGridViewRowCancelEventArgs e)
        {
            FailedTranslations.RemoveAt(e.Row.Index);
        }

    }
}
