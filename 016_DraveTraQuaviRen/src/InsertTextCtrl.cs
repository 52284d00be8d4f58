/*
 * Hosts a paged, filterable list of stored text translations inside a SolidWorks add-in pane and
 * puts the chosen text into the active drawing as a note. After construction, Init picks the main
 * and reference languages from the saved options and calls ShowList. ShowList loads the table
 * through translate.ODBC, keeps a fixed first column plus the language columns, applies the group
 * and search filters, and binds one page to dgvList. The full result stays in dataTable, while
 * currentPage, rowsPerPage and pageCount drive GetPageTable and UpdatePager, so a page change only
 * re-slices that table. A double-click or the refresh button runs InsertSelectedText, which writes
 * the selected row's text into a selected or new note, or hands the row to a layer dialog.
 */
using Microsoft.Win32;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using System.Text.RegularExpressions;

using DraveTra.QuaviRen.Kernel;

using static DraveTra.QuaviRen.Kernel.cQuaviRen;

namespace DraveTra.QuaviRen
{
    /// <summary>
    /// RegisterClass and UnregisterClass let COM registration mark the class as a control. Nothing
    /// is loaded until Init is called after construction.
    /// </summary>
    public class InsertTextCtrl : UserControl
    {
        /// <summary>
        /// Shared add-in object: every database call, the saved options, the SolidWorks model and
        /// the add-in's drag helper are reached through it.
        /// </summary>
        private cQuaviRen translate;
        /// <summary>
        /// Page numbers start at 1. GetPageTable, UpdatePager and ChangePage all clamp this value
        /// into 1..pageCount.
        /// </summary>
        private int currentPage;
        /// <summary>
        /// Defaults to 45, but Init and the options dialog replace it with the saved iRowsPerPage.
        /// </summary>
        private int rowsPerPage;
        /// <summary>
        /// Recomputed from dataTable in GetPageTable each time a page is cut, so it is stale until
        /// the next page is built.
        /// </summary>
        private int pageCount;
        private bool sortAscending;
        private string sortLanguage;
        private bool showRefLanguage;
        /// <summary>
        /// Complete filtered result of the last ShowList; each displayed page is a slice copied out
        /// of it.
        /// </summary>
        private DataTable dataTable;
        private string mainLanguage;
        private string refLanguage;
        /// <summary>
        /// Set while FillGroups restores the selected group, so cmbGroup_SelectedIndexChanged
        /// doesn't reload the list in a loop.
        /// </summary>
        private bool fillingGroups;
        /// <summary>
        /// Set while UpdatePager writes the page number into goto_Tbx, so the TextChanged handler
        /// doesn't treat it as user input.
        /// </summary>
        private bool updatingPageBox;
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// The constructor only stores the add-in object and builds the controls; the data is first
        /// loaded by Init.
        /// </summary>
        public InsertTextCtrl(cQuaviRen quaviRen) : base()
        {
            translate =  null;
            currentPage  =  1;
            rowsPerPage  =  45;
            pageCount  =  1;
            showRefLanguage  =  false;
            dataTable  =  null;
            mainLanguage  =  "";
            refLanguage  =  "";
            fillingGroups  =  false;
            updatingPageBox  =  false;
            components  =  null;
            translate  =  quaviRen;
            quaviRen.DraveTraLib.ChangeCurrentLanguage();
            InitializeComponent();
        }

        private void dgvList_CellDoubleClick(object c, DataGridViewCellEventArgs e)
        {
            InsertSelectedText();
        }

        private void dgvList_CellFormatting(object c, DataGridViewCellFormattingEventArgs e)
        {
            // Only the displayed value changes: "<CR>" markers become line breaks on screen, while
            // the bound table keeps the markers for InsertSelectedText to convert itself.
            if (!(e.Value == null))
            {
                var m = e.Value.ToString();

                m = m.Replace("<CR>", "\r\n");

                e.Value = m;
            }
        }

        /// <summary>
        /// Returns false, leaving the grid empty, when the language list can't be loaded or holds
        /// no language.
        /// </summary>
        public bool Init()
        {
            // setBackgroundColor4
            var backgroundColor = translate.DraveTraLib.GetSWXBackgroundColor();

            if (!(backgroundColor == null))
            {
                BackColor = (System.Drawing.Color)backgroundColor;

                dgvList.BackgroundColor = (System.Drawing.Color)backgroundColor;
            }

            if (translate.ODBC.InitLanguage() == false)
            {
                return false;
            }

            if (translate.ODBC.Languages.Length == 0)
            {
                return false;
            }

            if (translate.getoptions != null)
            {
                showRefLanguage = translate.getoptions.bShowRefLng;

                // A main language that is empty or not in the database list falls back to the
                // first one and is written back to the options. Example: with languages {A, B, C}
                // and a saved main of "", A becomes the main language.
                if (translate.getoptions.sMainLng == "" || Array.IndexOf(translate.ODBC.Languages, translate.getoptions.sMainLng) == -1)
                {
                    mainLanguage = translate.ODBC.Languages[0];

                    translate.getoptions.sMainLng = mainLanguage;
                }

                // An unknown reference language falls back to the second database language when
                // there is more than one; the result is written back to the options.
                if (translate.getoptions.sRefLng == "" || Array.IndexOf(translate.ODBC.Languages, translate.getoptions.sRefLng) == -1)
                {
                    refLanguage = mainLanguage;

                    if (translate.ODBC.Languages.Length > 1)

                        refLanguage = translate.ODBC.Languages[1];

                    translate.getoptions.sRefLng = refLanguage;
                }

                // The fields are read back from the options after the fallbacks above, so they end
                // up with either the saved values or the repaired ones.
                mainLanguage = translate.getoptions.sMainLng;
                refLanguage = translate.getoptions.sRefLng;
                rowsPerPage = translate.getoptions.iRowsPerPage;
            }

            // Loads the first page with the languages just chosen.
            ShowList(true);

            return true;
        }

        /// <summary>
        /// Works on whatever columns the current binding produced, so it runs again after every
        /// change of DataSource.
        /// </summary>
        private void FormatColumns()
        {
            if (dgvList.Columns[0].HeaderText.ToLower() == "translate.id")
            {
                dgvList.Columns[0].Visible = false;
            }

            // This loop only hides columns; any column whose header matches neither the prefixed
            // main nor the prefixed reference language name, compared case-insensitively, is
            // hidden.
            for (int c = 0; c <= dgvList.ColumnCount - 1; c++)
            {
                if (dgvList.Columns[c].HeaderText.ToLower() != "translate.id")
                {
                    if (dgvList.Columns[c].HeaderText.ToLower() != global::QuaviRen.NoteTextHelper.AddPrefix(mainLanguage).ToLower()

                        && dgvList.Columns[c].HeaderText.ToLower() != global::QuaviRen.NoteTextHelper.AddPrefix(refLanguage).ToLower())
                    {
                        dgvList.Columns[c].Visible = false;
                    }

                    // The reference column stays in the table when the option is off, so it is
                    // hidden here instead.
                    if (!showRefLanguage)
                    {
                        if (dgvList.Columns[c].HeaderText.ToLower() == global::QuaviRen.NoteTextHelper.AddPrefix(refLanguage).ToLower())
                        {
                            dgvList.Columns[c].Visible = false;
                        }
                    }

                    // The header is renamed only after the comparisons above, because they match
                    // on the prefixed names.
                    dgvList.Columns[c].HeaderText = global::QuaviRen.NoteTextHelper.CheckPrefixedName(dgvList.Columns[c].HeaderText);

                    dgvList.Columns[c].DefaultCellStyle.WrapMode = DataGridViewTriState.True;

                    dgvList.Columns[c].Width = 300;
                }
            }

            dgvList.Refresh();
        }

        /// <summary>
        /// Page size and position come from the fields, not from the argument. Example: 100 rows at
        /// 45 per page gives ceil(100 / 45) = 3 pages.
        /// </summary>
        private DataTable GetPageTable(int c)
        {
            pageCount = Convert.ToInt32(Math.Ceiling(dataTable.Rows.Count * 1d / rowsPerPage));

            // Pulls the page back when a new filter left fewer pages than before. An empty table
            // gives pageCount 0, which UpdatePager then raises to 1.
            if (currentPage > pageCount)
                currentPage = pageCount;

            var pageTable = new DataTable();

            // Example: page 3 at 45 rows per page skips 90 rows, and Take returns the last 10 of
            // 100.
            int skipCount = rowsPerPage * (currentPage - 1);

            var pageRows = dataTable.AsEnumerable().Skip(skipCount).Take(rowsPerPage);

            // Columns are added by name only, so every page column is a string column regardless
            // of the source type.
            foreach (DataColumn s in dataTable.Columns)
            {
                pageTable.Columns.Add(s.ColumnName);
            }

            foreach (DataRow r in pageRows)
            {
                // ImportRow copies the row into the page table, leaving dataTable untouched.
                pageTable.ImportRow(r);
            }

            return pageTable;
        }

        /// <summary>
        /// Lays out a window of at most five numbered buttons around currentPage and sets the
        /// arrows, their tooltips, the go-to box and the range label.
        /// </summary>
        private void UpdatePager()
        {
            var pageButtons = new ToolStripButton[] { btn_Pagenum_1, btn_Pagenum_2, btn_Pagenum_3, btn_Pagenum_4, btn_Pagenum_5 };

            int firstPage = 1;

            if (pageCount == 0)
                pageCount = 1;

            if (currentPage < 1)
                currentPage = 1;

            else

            if (currentPage > pageCount)

                currentPage = pageCount;

            // Keeps the current page in the middle of the window. Example: 10 pages with page 7
            // current gives buttons 5 to 9.
            if (pageCount > 5 && currentPage > 3)
            {
                firstPage = currentPage - 2;
            }

            // Near the end, the window is pinned to the last five pages. Example: 10 pages with
            // page 10 current first gives 8, then 6, so the buttons show 6 to 10.
            if (pageCount > 5 && currentPage > pageCount - 2)
            {
                firstPage = pageCount - 4;
            }

            for (int page = firstPage; page <= firstPage + 5 - 1; page++)
            {
                // Buttons past the last page are hidden. Example: with 3 pages, the fourth and
                // fifth buttons disappear.
                if (page > pageCount)
                {
                    pageButtons[page - firstPage].Visible = false;
                }

                else
                {
                    pageButtons[page - firstPage].Visible = true;

                    // Single-digit pages get a leading zero: 7 shows as "07", and 12 shows as
                    // "12".
                    pageButtons[page - firstPage].Text = page < 10 ? "0" + page : page.ToString();

                    if (page == currentPage)
                    {
                        pageButtons[page - firstPage].BackColor = System.Drawing.Color.LightBlue;

                        pageButtons[page - firstPage].ForeColor = System.Drawing.Color.White;
                    }

                    else
                    {
                        pageButtons[page - firstPage].BackColor = System.Drawing.Color.White;

                        pageButtons[page - firstPage].ForeColor = System.Drawing.Color.Black;
                    }
                }
            }

            // On the first page both backward buttons are disabled; otherwise their tooltips show
            // a looked-up text followed by the target page number.
            if (currentPage == 1)
            {
                btn_PageLeft_Start.Enabled = btn_PageLeft.Enabled = false;
            }

            else
            {
                btn_PageLeft_Start.Enabled = btn_PageLeft.Enabled = true;

                btn_PageLeft.ToolTipText = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(4582) + Convert.ToString(currentPage - 1);

                btn_PageLeft_Start.ToolTipText = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(4582) + Convert.ToString(1);
            }

            // Likewise, on the last page both forward buttons are disabled.
            if (currentPage == pageCount)
            {
                btn_PageRight.Enabled = btn_PageRight_Ende.Enabled =  false;
            }

            else
            {
                btn_PageRight.Enabled = btn_PageRight_Ende.Enabled =  true;

                btn_PageRight.ToolTipText = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(4582) + Convert.ToString(currentPage + 1);

                btn_PageRight_Ende.ToolTipText = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(4582) + Convert.ToString(pageCount);
            }

            // The guard is raised only around this write, so typing into goto_Tbx still changes
            // the page.
            updatingPageBox = true;
            goto_Tbx.Text = currentPage.ToString();
            updatingPageBox = false;

            // The range uses the rows actually shown on the grid. Example: page 3 with 45 per
            // page, 10 rows shown and 100 in total gives the values 3, 91, 100 and 100.
            lbl_FromTo.Text = string.Format(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(31314), currentPage, (currentPage - 1) * rowsPerPage + 1, (currentPage - 1) * rowsPerPage + dgvList.Rows.Count, dataTable.Rows.Count);
        }

        /// <summary>
        /// Rebuilds the group list from DictTranslateGroups while keeping the user's choice; group
        /// names are read from element 1 of each value.
        /// </summary>
        private void FillGroups()
        {
            // The name is saved before Clear wipes the selection.
            string selectedGroup = "";

            if (cmbGroup.SelectedIndex != -1)
                selectedGroup = cmbGroup.Items[cmbGroup.SelectedIndex].ToString();

            cmbGroup.Items.Clear();

            // The empty first entry makes ShowList leave the group id at 0.
            cmbGroup.Items.Add("");

            foreach (var o in translate.ODBC.DictTranslateGroups)
            {
                var n = o.Value;

                int index = cmbGroup.Items.Add(n[1]);

                // The previous choice is found again by its name, not by its index, so the group
                // stays selected even if the order of the list changes.
                if (selectedGroup == n[1].ToString())
                {
                    fillingGroups = true;
                    cmbGroup.SelectedIndex = index;
                    fillingGroups = false;
                }
            }
        }

        /// <summary>
        /// Writes the main-language text of the selected grid row into the active drawing. When
        /// exactly one note is selected, that note gets the text. When nothing is selected and the
        /// language has no layer link, a new note is inserted and handed to the drag helper. When
        /// the language is layer-linked, the layer dialog then takes over.
        /// </summary>
        private void InsertSelectedText()
        {
            // Starts the Excel process only when either the application or the workbook handle is
            // missing.
            if (translate.ODBC.xlApp == null || translate.ODBC.xlWB == null)
                translate.ODBC.TryInitEXCELProcess();

            var SWXmodel = translate.SwModel;

            if (SWXmodel == null)

            {
                MessageBox.Show(DraveTra.QuaviRen.Properties.Resources.InsertTextCtrl_Error1, fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(31400), MessageBoxButtons.OK, MessageBoxIcon.Warning);

                return;
            }

            // This is ModelDoc2.GetType, which returns the swDocumentTypes_e value, not the .NET
            // type. Any document other than a drawing is rejected with the same warning.
            if (SWXmodel.GetType() != (int)swDocumentTypes_e.swDocDRAWING)
            {
                MessageBox.Show(DraveTra.QuaviRen.Properties.Resources.InsertTextCtrl_Error1, fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(31400), MessageBoxButtons.OK, MessageBoxIcon.Warning);

                return;
            }

            DataTable loadedTable;
            translate.ODBC.Open(mainLanguage, refLanguage, out loadedTable, 0);

            bool layerLinked = false;

            // The language counts as layer-linked when an entry's first element equals the main
            // language, either plain or with a looked-up prefix.
            for (int i = 0; i <= translate.ODBC.ArrLNG_LayerLink.Count - 1; i++)
            {
                var link = (object[])translate.ODBC.ArrLNG_LayerLink[i];

                if (link[0].ToString() == mainLanguage || link[0].ToString() == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(4488) + mainLanguage)
                {
                    layerLinked = true;
                }
            }

            var drawing = SWXmodel as SolidWorks.Interop.sldworks.DrawingDoc;

            SelectionMgr selMgr = (SolidWorks.Interop.sldworks.SelectionMgr)SWXmodel.SelectionManager;

            Note n = null;

            int selectedCount = selMgr.GetSelectedObjectCount2(-1);

            // A selected sheet or drawing view is dropped, so it doesn't count as a selection;
            // such a click then leads to the new-note branch.
            if (selMgr.GetSelectedObjectType3(1, -1) == (int)swSelectType_e.swSelSHEETS)

                ((ModelDoc2)drawing).ClearSelection2(true);

            if (selMgr.GetSelectedObjectType3(1, -1) == (int)swSelectType_e.swSelDRAWINGVIEWS)

                ((ModelDoc2)drawing).ClearSelection2(true);

            // SolidWorks selection indices start at 1, and mark -1 counts selections with any
            // mark.
            if (selMgr.GetSelectedObjectCount2(-1) == 1 && selMgr.GetSelectedObjectType3(1, -1) == (int)swSelectType_e.swSelNOTES)

            {
                n = (Note)selMgr.GetSelectedObject6(1, -1);

                try
                {

                    // With the column order built in ShowList, cell 1 of the selected row is the
                    // main-language text.
                    string text = cQuaviRen.CnvrtString(dgvList.SelectedRows[0].Cells[1].Value);

                    // The two replacements don't interact: "<CRLF>" doesn't contain "<CR>" because
                    // the letters L and F follow "CR" before the closing bracket.
                    text = text.Replace("<CR>", "\r\n");

                    text = text.Replace("<CRLF>", "\n");

                    // More than one part means the looked-up marker occurs in the text, so the
                    // placeholder dialog is needed.
                    string[] parts = text.Split(new string[] { fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10072) }, StringSplitOptions.None);

                    if (parts.Length > 1)
                    {
                        if (Regex.Matches(text, fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10072)).Count > 0)
                        {
                            string[] placeholders = null;
                            // The dialog receives the number of marker matches and the raw text.
                            // Regex.Matches treats the marker as a regular-expression pattern.
                            var m = new FormFillPlaceholder(Regex.Matches(text, fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10072)).Count, text);

                            m.ShowDialog();

                            placeholders = m.placeholders;

                            text = FormFillPlaceholder.GetFilledPlaceholderText(placeholders, text);
                        }

                    }

                    // Empty text wird nicht gesetzt
                    if (!(text == "" || string.IsNullOrEmpty(text)))
                    {
                        // When the note rejects the text, a warning is shown and the method
                        // returns before the selection is cleared and the window is redrawn.
                        if (!global::QuaviRen.NoteTextHelper.SetLinkedText(ref n, text))
                        {
                            MessageBox.Show(DraveTra.QuaviRen.Properties.Resources.InsertTextCtrl_Error3, fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(31400), MessageBoxButtons.OK, MessageBoxIcon.Warning);

                            return;
                        }
                    }
                }

                catch
                {
                }

            }

            else if (selMgr.GetSelectedObjectCount2(-1) == 0 && layerLinked == false)
            {
                // The note is inserted empty and receives its text afterwards through the same
                // SetLinkedText path used for a selected note.
                n = (Note)((ModelDoc2)drawing).InsertNote("");

                try
                {
                    string text = cQuaviRen.CnvrtString(dgvList.SelectedRows[0].Cells[1].Value);

                    text = text.Replace("<CR>", "\r\n");

                    text = text.Replace("<CRLF>", "\n");

                    string[] parts = text.Split(new string[] { fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10072) }, StringSplitOptions.None);

                    if (parts.Length > 1)
                    {
                        if (Regex.Matches(text, fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10072)).Count > 0)
                        {
                            string[] placeholders = null;
                            var m = new FormFillPlaceholder(Regex.Matches(text, fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10072)).Count, text);

                            m.ShowDialog();

                            placeholders = m.placeholders;

                            text = FormFillPlaceholder.GetFilledPlaceholderText(placeholders, text);
                        }

                    }

                    // Empty text wird nicht gesetzt
                    if (!(text == "" || string.IsNullOrEmpty(text)))
                    {
                        if (!global::QuaviRen.NoteTextHelper.SetLinkedText(ref n, text))
                        {
                            MessageBox.Show(DraveTra.QuaviRen.Properties.Resources.InsertTextCtrl_Error3, fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(31400), MessageBoxButtons.OK, MessageBoxIcon.Warning);

                            return;
                        }
                    }
                }

                catch
                {
                }

                // The new note is passed to the add-in's drag helper even when setting its text
                // failed inside the try.
                translate.UserAddin.DragSWXObject.MouseDown(n);
            }

            // This block is a separate check, so it also runs after a single selected note was
            // filled above.
            if (layerLinked == true)
            {
                if (dgvList.Rows.Count == 0)
                    return;

                translate.SwModel.ClearSelection2(true);

                int layer;
                // The current layer is looked up by mode; with no layer, nothing is inserted.
                translate.CheckLayer(translate.Mode, out layer);

                if (layer == (int)SW_Layer.none)

                    return;
                object[] rowInfo = new object[2];

                // The dialog gets the grid's columns and the selected row as one two-element
                // array.
                rowInfo[0] = dgvList.Columns;
                rowInfo[1] = dgvList.SelectedRows[0];

                string text = cQuaviRen.CnvrtString(dgvList.SelectedRows[0].Cells[1].Value);

                text = text.Replace("<CR>", "\r\n");
                text = text.Replace("<CRLF>", "\n");

                object[] noteSettings = { 1, true, null, 0};

                if (text != "" || !string.IsNullOrEmpty(text))
                {
                    var m = new LayerCustomNotes(translate, rowInfo, noteSettings);

                    m.ShowDialog();

                    // The skip flag is reset after every dialog run, so it can't carry over to the
                    // next insert.
                    translate.LayerCustomNotes_SkipFollowing = false;

                    // Drag starts only when the dialog returned an object and didn't work on a
                    // preselection.
                    if (!m.bPreSelection && !(m.ReturnValue == null))
                        translate.UserAddin.DragSWXObject.MouseDown(m.ReturnValue);
                }
            }

            ((ModelDoc2)drawing).ClearSelection2(true);

            // Redraws the drawing window so the changed or new note shows at once.
            SWXmodel.WindowRedraw();
        }

        /// <summary>
        /// Reloads dataTable, applies the group and search filters, and binds the current page. It
        /// returns false when a database call fails, when no table came back, or when the add-in
        /// isn't in user-interface mode.
        /// </summary>
        public bool ShowList(bool languagechanged)
        {
            int groupId;

            // For two database types, matched against looked-up strings, the languages are
            // reloaded and the translation settings are rebuilt. These use the main language when
            // the database knows it, plain or prefixed, and otherwise the first language.
            if (translate.getoptions.sDatabaseType == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(3718) || translate.getoptions.sDatabaseType == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(2744))
            {
                translate.ODBC.InitLanguage();

                if (translate.ODBC.Languages.Count() > 0)
                {
                    string language = translate.ODBC.Languages[0].ToString();

                    if (translate.ODBC.Languages.Contains(mainLanguage) || translate.ODBC.Languages.Contains(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(4488) + mainLanguage))
                        language = mainLanguage;

                    int maxLength = 255;

                    translate.ODBC.TranslationSettings = new cQuaviRen.cQuaviRenSettings("", language, maxLength, cQuaviRen.cQuaviRenSettings.TranslateElements.ALL, cQuaviRen.cQuaviRenSettings.TranslateSheets.ALL, new ArrayList(), "");
                }
            }

            // The id stays 0 unless a non-empty group name in cmbGroup matches a group in
            // DictTranslateGroups.
            groupId = 0;

            if (translate.ODBC.bDBGroupsLoaded)
            {
                if (!(cmbGroup.SelectedIndex == -1))
                {
                    if (cmbGroup.Items[cmbGroup.SelectedIndex].ToString() != "")
                    {
                        foreach (var o in translate.ODBC.DictTranslateGroups)
                        {
                            var group = o.Value;

                            if (group[1].ToString() == cmbGroup.Items[cmbGroup.SelectedIndex].ToString())
                            {
                                groupId = o.Key;
                                break;
                            }
                        }

                    }
                }
            }

            // Open replaces dataTable with the rows for both languages and the chosen group.
            if (translate.ODBC.Open(mainLanguage, refLanguage, out dataTable, groupId) == false)
                return false;

            if (!(dataTable == null))
            {
                string[] columns;

                // The reference column is kept only when it is shown and set; the fixed first
                // column always comes first and the main language second.
                if (showRefLanguage && refLanguage != string.Empty)

                    columns = new string[] { fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(3702), global::QuaviRen.NoteTextHelper.AddPrefix(mainLanguage), global::QuaviRen.NoteTextHelper.AddPrefix(refLanguage) };

                else
                    columns = new string[] { fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(3702), global::QuaviRen.NoteTextHelper.AddPrefix(mainLanguage) };

                // ToTable with distinct set to false keeps every row but only the listed columns,
                // in the listed order.
                dataTable = new DataView(dataTable).ToTable(false, columns);

                if (dataTable.Rows.Count > 0)
                {
                    if (mainLanguage != string.Empty && dataTable.Columns.Cast<DataColumn>().Where (c => c.ColumnName.ToLower() == global::QuaviRen.NoteTextHelper.AddPrefix(mainLanguage).ToLower()).Any())
                    {
                        int ordinal = dataTable.Columns.Cast<DataColumn>().First (c => c.ColumnName.ToLower() == global::QuaviRen.NoteTextHelper.AddPrefix(mainLanguage).ToLower()).Ordinal;

                        // Rows with empty main-language text are dropped. Because CopyToDataTable
                        // throws on an empty sequence, an all-empty result becomes an empty Clone
                        // that still has the columns.
                        if (dataTable.AsEnumerable().Where (r => r[ordinal].ToString() != string.Empty).Any())
                        {
                            dataTable = dataTable.AsEnumerable().Where (r => r[ordinal].ToString() != string.Empty).CopyToDataTable();
                        }

                        else
                            dataTable = dataTable.Clone();
                    }
                }
            }

            if (tBtn_Search.Checked)
            {
                // The search phrase is added to the combo box entries before the search runs.
                global::QuaviRen.NoteTextHelper.AddTextToToolStripItems(tCbx_SearchPhrase);

                if (showRefLanguage)
                {
                    // With the reference language shown, the search runs over the table already
                    // filtered above.
                    if (!translate.ODBC.SearchAll(tCbx_SearchPhrase.Text, ref dataTable))

                        return false;
                }

                else
                {
                    // Otherwise the table is reloaded with group 0 and narrowed to two columns, so
                    // this search ignores both the group choice and the empty-text filter.
                    bool m = translate.ODBC.Open(mainLanguage, refLanguage, out dataTable, 0);

                    if (!m)
                        return false;

                    if (!(dataTable == null))
                        dataTable = new DataView(dataTable).ToTable(false, fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(3702), global::QuaviRen.NoteTextHelper.AddPrefix(mainLanguage));

                    if (!translate.ODBC.SearchAll(tCbx_SearchPhrase.Text, ref dataTable))

                        return false;

                    // Wenn Suche fehl schldt wird nichts in Grid angezeigt
                }
            }

            if (!(dataTable == null) && translate.Mode == cQuaviRen.VisibilityMode.USERINTERFACE)
            {
                // Clearing DataSource first drops the old binding, so the grid rebuilds its
                // columns for the new page table.
                dgvList.DataSource = null;
                dgvList.DataSource = GetPageTable(currentPage);

                FormatColumns();
                UpdatePager();
                FillGroups();

                // Header clicks can't reorder the rows, so the grid keeps dataTable's order across
                // pages.
                dgvList.Columns.Cast<DataGridViewColumn>().ToList().ForEach(f => f.SortMode = DataGridViewColumnSortMode.NotSortable);
                return true;
            }

            else

                return false;
        }

        private void tBtn_Search_Click(object c, System.EventArgs e)
        {
            ShowList(true);
        }

        private void tool_Ident_Click(object c, System.EventArgs e)
        {
            ShowList(true);
        }

        private void btn_Refresh_Click(object c, System.EventArgs e)
        {
            InsertSelectedText();
        }

        /// <summary>
        /// Picking an earlier phrase from the search list reloads at once.
        /// </summary>
        private void tCbx_SearchPhrase_SelectedIndexChanged(object c, System.EventArgs e)
        {
            ShowList(false);
        }

        /// <summary>
        /// Opens the options dialog with the current values and the column names of the translation
        /// table.
        /// </summary>
        private void tool_config_Click(object c, System.EventArgs e)
        {
            System.Collections.Generic.List<string> tableColumns = translate.ODBC.ReturnTableColumns(translate.getoptions.TABLE_Translate_Data);

            var options = new Options(translate, mainLanguage, showRefLanguage, refLanguage, translate.getoptions.iRowsPerPage, translate.getoptions.bSortAscending, translate.getoptions.sSortLanguage, tableColumns);

            DialogResult f = options.ShowDialog();

             // Wenn optionen nicht mit Cancel geschlossen wurden

            if (f == DialogResult.OK)
            {
                // Only an OK result copies the dialog values into the fields. The sort settings
                // are stored and saved here but not used anywhere else in this class.
                mainLanguage = options.Language;
                showRefLanguage = options.ShowRefLanguage;
                refLanguage = options.RefLanguage;
                rowsPerPage = options.RowsPerPage;

                sortAscending   = options.SortAscending;
                sortLanguage   = options.SortLanguage;

                if (!(translate.getoptions == null))
                {
                    translate.getoptions.bShowRefLng = showRefLanguage;
                    translate.getoptions.sMainLng = mainLanguage;
                    translate.getoptions.sRefLng = refLanguage;
                    translate.getoptions.iRowsPerPage = rowsPerPage;

                    translate.getoptions.bSortAscending = sortAscending;
                    translate.getoptions.sSortLanguage = sortLanguage;

                    // Persists the new values so Init reads them again next time.
                    translate.getoptions.writesettings();
                }

                // Wenn Optionen mit OK geschlossen wird werden Daten neu geladen
                if (!translate.ODBC.Open(mainLanguage, refLanguage, out dataTable, 0))
                    return;

                // ShowList opens the table again itself, so the Open above only decides whether
                // the reload goes ahead.
                ShowList(true);
            }
        }

        /// <summary>
        /// Routes the Win32 key-down (0x100) and key-up (0x101) messages to the handlers below. The
        /// WM_CHAR, WM_SYSCHAR and WM_IME_CHAR messages (0x102, 0x106, 0x286) go straight to the
        /// base class.
        /// </summary>
        protected override bool ProcessKeyPreview(ref Message m)
        {
            KeyEventArgs e = null;

            if (m.Msg != 0x102 && m.Msg != 0x106 && m.Msg!= 0x286)
            {
                // WParam holds the virtual key code, which is combined with the current modifiers.
                // Example: Enter pressed with Shift held gives Keys.Return | Keys.Shift.
                e = new KeyEventArgs((Keys)(int)(long)m.WParam | ModifierKeys);

                if (m.Msg == 0x100)
                    HandleKeyDown(e);

                if (m.Msg == 0x101)
                    HandleKeyUp(e);

                if (e.SuppressKeyPress)
                {
                    // A suppressed key also has its queued character messages removed, so no text
                    // reaches the focused control.
                    RemovePendingMessages(0x102, 0x102);

                    RemovePendingMessages(0x106, 0x106);

                    RemovePendingMessages(0x286, 0x286);
                }

                // A handled key stops here; otherwise the base class processes the message as
                // usual.
                if (e.Handled)
                    return e.Handled;
            }

            return base.ProcessKeyPreview(ref m);
        }

        /// <summary>
        /// Peeks with remove flag 1 (PM_REMOVE) until no message in the range c..e is left for this
        /// window. It is skipped once disposed, because reading Handle on a disposed control
        /// throws.
        /// </summary>
        private void RemovePendingMessages(int c, int e)
        {
            if (this.IsDisposed == false)
            {
                MSG m = new MSG();

                while (PeekMessage(ref m, new HandleRef(this, this.Handle), c, e, 1)) { }
            }
        }

        private void HandleKeyDown(KeyEventArgs e)
        {
        }

        private void HandleKeyUp(KeyEventArgs e)
        {
            // Enter in the search box switches the search toggle on and reloads. The key is marked
            // handled and suppressed, so the character that Enter would produce is removed.
            if (e.KeyCode == Keys.Return && tCbx_SearchPhrase.Focused)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
                tBtn_Search.Checked = true;
                ShowList(true);
            }
        }

        /// <summary>
        /// Called during COM registration with the class key. It strips the HKEY_CLASSES_ROOT
        /// prefix so the path can be opened below Registry.ClassesRoot, adds the Control subkey,
        /// and stores the assembly location as CodeBase under InprocServer32.
        /// </summary>
        [ComRegisterFunction()]
        public static void RegisterClass(string key)
        {
            StringBuilder sb = new StringBuilder(key);
            sb.Replace(@"HKEY_CLASSES_ROOT\", "");
            RegistryKey k = Registry.ClassesRoot.OpenSubKey(sb.ToString(), true);
            RegistryKey ctrl = k.CreateSubKey("Control");
            ctrl.Close();
            RegistryKey inprocServer32 = k.OpenSubKey("InprocServer32", true);
            inprocServer32.SetValue("CodeBase", Assembly.GetExecutingAssembly().CodeBase);
            inprocServer32.Close();
            k.Close();
        }

        /// <summary>
        /// Removes the Control subkey written at registration. A missing subkey is tolerated,
        /// because the throw flag passed to DeleteSubKey is false.
        /// </summary>
        [ComUnregisterFunction()]
        public static void UnregisterClass(string key)
        {
            StringBuilder sb = new StringBuilder(key);
            sb.Replace(@"HKEY_CLASSES_ROOT\", "");
            RegistryKey k = Registry.ClassesRoot.OpenSubKey(sb.ToString(), true);
            k.DeleteSubKey("Control", false);
            RegistryKey inprocServer32 = k.OpenSubKey("InprocServer32", true);
            k.DeleteSubKey("CodeBase", false);
            k.Close();
        }

        /// <summary>
        /// The arrows step by one page, the end buttons jump to the first or last page, and any
        /// numbered button is read from its own text. Example: "07" becomes page 7.
        /// </summary>
        private void ChangePage(ToolStripButton c)
        {
            if (c == btn_PageLeft)
                currentPage += -1;

            else if (c == btn_PageRight)
                currentPage += 1;

            else if (c == btn_PageRight_Ende)
                currentPage = pageCount;

            else if (c == btn_PageLeft_Start)
                currentPage = 1;

            else
                currentPage = Convert.ToInt32(c.Text);

            // Stepping past either end is pulled back. Example: the back arrow on page 1 would
            // give 0, which becomes 1.
            if (currentPage < 1)
                currentPage = 1;

            else  if (currentPage > pageCount)
                currentPage = pageCount;

            dgvList.DataSource = GetPageTable(currentPage);

            FormatColumns();
            UpdatePager();
        }

        /// <summary>
        /// Every paging button has its own handler, and each passes the clicked button to
        /// ChangePage.
        /// </summary>
        private void btn_PageLeft_Start_Click(object c, System.EventArgs e)
        {
            ChangePage((ToolStripButton)c);
        }

        private void btn_PageLeft_Click(object c, System.EventArgs e)
        {
            ChangePage((ToolStripButton)c);
        }

        private void btn_Pagenum_1_Click(object c, System.EventArgs e)
        {
            ChangePage((ToolStripButton)c);
        }

        private void btn_Pagenum_2_Click(object c, System.EventArgs e)
        {
            ChangePage((ToolStripButton)c);
        }

        private void btn_Pagenum_3_Click(object c, System.EventArgs e)
        {
            ChangePage((ToolStripButton)c);
        }

        private void btn_Pagenum_4_Click(object c, System.EventArgs e)
        {
            ChangePage((ToolStripButton)c);
        }

        private void btn_Pagenum_5_Click(object c, System.EventArgs e)
        {
            ChangePage((ToolStripButton)c);
        }

        private void btn_PageRight_Click(object c, System.EventArgs e)
        {
            ChangePage((ToolStripButton)c);
        }

        private void btn_PageRight_Ende_Click(object c, System.EventArgs e)
        {
            ChangePage((ToolStripButton)c);
        }

        private void cmbGroup_SelectedIndexChanged(object c, System.EventArgs e)
        {
            // Ignores the change FillGroups makes while restoring the selection; only a user's
            // choice reloads the list.
            if (fillingGroups == true)
                return;

            ShowList(true);
        }

        private void goto_Tbx_TextChanged(object c, System.EventArgs e)
        {
            try

            {
                // Text that isn't a number throws here and is ignored by the catch; a page outside
                // 1..pageCount is ignored as well.
                int page = Convert.ToInt32(goto_Tbx.Text);

                if (page >= 1 && page <= pageCount)
                {
                    // Skips the write UpdatePager makes itself, which would otherwise rebuild the
                    // page a second time.
                    if (updatingPageBox == false)
                    {
                        currentPage = page;

                        dgvList.DataSource = GetPageTable(currentPage);

                        FormatColumns();
                        UpdatePager();
                    }
                }
            }

            catch
            {
            }
        }

        /// <summary>
        /// Runs the setup wizard, then adds the task pane if none exists and database data has been
        /// loaded, and reloads the list.
        /// </summary>
        private void toolStripButton1_Click(object c, System.EventArgs e)
        {
            var wizard = new formSetupWizard(translate);

            wizard.ShowDialog();

            if (translate.UserAddin.moTaskPaneView == null && translate.ODBC.bDBDataLoaded == true)
                translate.UserAddin.AddTaskPaneView();

            if (translate.ODBC.Open(mainLanguage, refLanguage, out dataTable, 0) == false)
                return;

            ShowList(true);
        }

        /// <summary>
        /// Disposes the designer component container when there is one, then the base control.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the control tree: the top toolbar with refresh, search, options and wizard
        /// buttons, the group box above the read-only single-row grid, and the paging strip with
        /// the go-to box. Texts, images and positions come from the resources, and every button's
        /// event is wired here.
        /// </summary>
        private void InitializeComponent()
        {
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(InsertTextCtrl));
            this.lbl_FromTo = new System.Windows.Forms.Label();
            this.pnl_Seperator_1 = new System.Windows.Forms.Panel();
            this.pnl_ToolBarAndInfosPanel = new System.Windows.Forms.Panel();
            this.pnl_ToolBar = new System.Windows.Forms.Panel();
            this.toolStrip_top = new System.Windows.Forms.ToolStrip();
            this.btn_Refresh = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator5 = new System.Windows.Forms.ToolStripSeparator();
            this.toolStripLabel1 = new System.Windows.Forms.ToolStripLabel();
            this.tCbx_SearchPhrase = new System.Windows.Forms.ToolStripComboBox();
            this.tBtn_Search = new System.Windows.Forms.ToolStripButton();
            this.tool_config = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator4 = new System.Windows.Forms.ToolStripSeparator();
            this.tool_Ident = new System.Windows.Forms.ToolStripButton();
            this.toolStripButton1 = new System.Windows.Forms.ToolStripButton();
            this.pnl_TableAndToolBar = new System.Windows.Forms.Panel();
            this.pnl_Main = new System.Windows.Forms.Panel();
            this.pnl_DataGridAndGroup = new System.Windows.Forms.Panel();
            this.cBx_group = new System.Windows.Forms.GroupBox();
            this.cmbGroup = new System.Windows.Forms.ComboBox();
            this.dgvList = new System.Windows.Forms.DataGridView();
            this.pnl_Bottom = new System.Windows.Forms.ToolStrip();
            this.btn_PageLeft_Start = new System.Windows.Forms.ToolStripButton();
            this.btn_PageLeft = new System.Windows.Forms.ToolStripButton();
            this.btn_Pagenum_1 = new System.Windows.Forms.ToolStripButton();
            this.btn_Pagenum_2 = new System.Windows.Forms.ToolStripButton();
            this.btn_Pagenum_3 = new System.Windows.Forms.ToolStripButton();
            this.btn_Pagenum_4 = new System.Windows.Forms.ToolStripButton();
            this.btn_Pagenum_5 = new System.Windows.Forms.ToolStripButton();
            this.btn_PageRight = new System.Windows.Forms.ToolStripButton();
            this.btn_PageRight_Ende = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.goto_Tbx = new System.Windows.Forms.ToolStripTextBox();
            this.pnl_Seperator_1.SuspendLayout();
            this.pnl_ToolBar.SuspendLayout();
            this.toolStrip_top.SuspendLayout();
            this.pnl_Main.SuspendLayout();
            this.pnl_DataGridAndGroup.SuspendLayout();
            this.cBx_group.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvList)).BeginInit();
            this.pnl_Bottom.SuspendLayout();
            this.SuspendLayout();
            //
            //lbl_FromTo
            //
            resources.ApplyResources(this.lbl_FromTo, "lbl_FromTo");
            this.lbl_FromTo.Name = "lbl_FromTo";
            //
            //pnl_Seperator_1
            //
            resources.ApplyResources(this.pnl_Seperator_1, "pnl_Seperator_1");
            this.pnl_Seperator_1.Controls.Add(this.pnl_ToolBarAndInfosPanel);
            this.pnl_Seperator_1.Name = "pnl_Seperator_1";
            //
            //pnl_ToolBarAndInfosPanel
            //
            resources.ApplyResources(this.pnl_ToolBarAndInfosPanel, "pnl_ToolBarAndInfosPanel");
            this.pnl_ToolBarAndInfosPanel.Name = "pnl_ToolBarAndInfosPanel";
            //
            //pnl_ToolBar
            //
            resources.ApplyResources(this.pnl_ToolBar, "pnl_ToolBar");
            this.pnl_ToolBar.BackColor = System.Drawing.Color.Transparent;
            this.pnl_ToolBar.Controls.Add(this.toolStrip_top);
            this.pnl_ToolBar.Controls.Add(this.pnl_TableAndToolBar);
            this.pnl_ToolBar.Name = "pnl_ToolBar";
            //
            //toolStrip_top
            //
            resources.ApplyResources(this.toolStrip_top, "toolStrip_top");
            this.toolStrip_top.BackColor = System.Drawing.Color.WhiteSmoke;
            this.toolStrip_top.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.toolStrip_top.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.btn_Refresh,
            this.toolStripSeparator5,
            this.toolStripLabel1,
            this.tCbx_SearchPhrase,
            this.tBtn_Search,
            this.tool_config,
            this.toolStripSeparator4,
            this.tool_Ident,
            this.toolStripButton1});
            this.toolStrip_top.Name = "toolStrip_top";
            //
            //btn_Refresh
            //
            resources.ApplyResources(this.btn_Refresh, "btn_Refresh");
            this.btn_Refresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btn_Refresh.Name = "btn_Refresh";
            this.btn_Refresh.Click += new System.EventHandler(this.btn_Refresh_Click);
            //
            //toolStripSeparator5
            //
            resources.ApplyResources(this.toolStripSeparator5, "toolStripSeparator5");
            this.toolStripSeparator5.Name = "toolStripSeparator5";
            //
            //toolStripLabel1
            //
            resources.ApplyResources(this.toolStripLabel1, "toolStripLabel1");
            this.toolStripLabel1.Name = "toolStripLabel1";
            //
            //tCbx_SearchPhrase
            //
            resources.ApplyResources(this.tCbx_SearchPhrase, "tCbx_SearchPhrase");
            this.tCbx_SearchPhrase.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.tCbx_SearchPhrase.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.tCbx_SearchPhrase.Name = "tCbx_SearchPhrase";
            this.tCbx_SearchPhrase.SelectedIndexChanged += new System.EventHandler(this.tCbx_SearchPhrase_SelectedIndexChanged);
            //
            //tBtn_Search
            //
            resources.ApplyResources(this.tBtn_Search, "tBtn_Search");
            this.tBtn_Search.CheckOnClick = true;
            this.tBtn_Search.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tBtn_Search.Name = "tBtn_Search";
            this.tBtn_Search.Click += new System.EventHandler(this.tBtn_Search_Click);
            //
            //tool_config
            //
            resources.ApplyResources(this.tool_config, "tool_config");
            this.tool_config.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.tool_config.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tool_config.Name = "tool_config";
            this.tool_config.Click += new System.EventHandler(this.tool_config_Click);
            //
            //toolStripSeparator4
            //
            resources.ApplyResources(this.toolStripSeparator4, "toolStripSeparator4");
            this.toolStripSeparator4.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.toolStripSeparator4.Name = "toolStripSeparator4";
            //
            //tool_Ident
            //
            resources.ApplyResources(this.tool_Ident, "tool_Ident");
            this.tool_Ident.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.tool_Ident.BackColor = System.Drawing.Color.Transparent;
            this.tool_Ident.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tool_Ident.Name = "tool_Ident";
            this.tool_Ident.Click += new System.EventHandler(this.tool_Ident_Click);
            //
            //toolStripButton1
            //
            resources.ApplyResources(this.toolStripButton1, "toolStripButton1");
            this.toolStripButton1.BackColor = System.Drawing.Color.Transparent;
            this.toolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButton1.Name = "toolStripButton1";
            this.toolStripButton1.Click += new System.EventHandler(this.toolStripButton1_Click);
            //
            //pnl_TableAndToolBar
            //
            resources.ApplyResources(this.pnl_TableAndToolBar, "pnl_TableAndToolBar");
            this.pnl_TableAndToolBar.Name = "pnl_TableAndToolBar";
            //
            //pnl_Main
            //
            resources.ApplyResources(this.pnl_Main, "pnl_Main");
            this.pnl_Main.Controls.Add(this.pnl_DataGridAndGroup);
            this.pnl_Main.Controls.Add(this.pnl_Bottom);
            this.pnl_Main.Name = "pnl_Main";
            //
            //pnl_DataGridAndGroup
            //
            resources.ApplyResources(this.pnl_DataGridAndGroup, "pnl_DataGridAndGroup");
            this.pnl_DataGridAndGroup.Controls.Add(this.cBx_group);
            this.pnl_DataGridAndGroup.Controls.Add(this.dgvList);
            this.pnl_DataGridAndGroup.Name = "pnl_DataGridAndGroup";
            //
            //cBx_group
            //
            resources.ApplyResources(this.cBx_group, "cBx_group");
            this.cBx_group.BackColor = System.Drawing.Color.WhiteSmoke;
            this.cBx_group.Controls.Add(this.cmbGroup);
            this.cBx_group.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.cBx_group.Name = "cBx_group";
            this.cBx_group.TabStop = false;
            //
            //cmbGroup
            //
            resources.ApplyResources(this.cmbGroup, "cmbGroup");
            this.cmbGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbGroup.FormattingEnabled = true;
            this.cmbGroup.Name = "cmbGroup";
            this.cmbGroup.SelectedIndexChanged += new System.EventHandler(this.cmbGroup_SelectedIndexChanged);
            //
            //dgvList
            //
            resources.ApplyResources(this.dgvList, "dgvList");
            this.dgvList.AllowUserToAddRows = false;
            this.dgvList.AllowUserToDeleteRows = false;
            this.dgvList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells;
            this.dgvList.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dgvList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvList.MultiSelect = false;
            this.dgvList.Name = "dgvList";
            this.dgvList.ReadOnly = true;
            this.dgvList.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing;
            this.dgvList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvList.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvList_CellDoubleClick);
            this.dgvList.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.dgvList_CellFormatting);
            //
            //pnl_Bottom
            //
            resources.ApplyResources(this.pnl_Bottom, "pnl_Bottom");
            this.pnl_Bottom.BackColor = System.Drawing.Color.Transparent;
            this.pnl_Bottom.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.pnl_Bottom.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.btn_PageLeft_Start,
            this.btn_PageLeft,
            this.btn_Pagenum_1,
            this.btn_Pagenum_2,
            this.btn_Pagenum_3,
            this.btn_Pagenum_4,
            this.btn_Pagenum_5,
            this.btn_PageRight,
            this.btn_PageRight_Ende,
            this.toolStripSeparator3,
            this.goto_Tbx});
            this.pnl_Bottom.Name = "pnl_Bottom";
            //
            //btn_PageLeft_Start
            //
            resources.ApplyResources(this.btn_PageLeft_Start, "btn_PageLeft_Start");
            this.btn_PageLeft_Start.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btn_PageLeft_Start.Name = "btn_PageLeft_Start";
            this.btn_PageLeft_Start.Click += new System.EventHandler(this.btn_PageLeft_Start_Click);
            //
            //btn_PageLeft
            //
            resources.ApplyResources(this.btn_PageLeft, "btn_PageLeft");
            this.btn_PageLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btn_PageLeft.Name = "btn_PageLeft";
            this.btn_PageLeft.Click += new System.EventHandler(this.btn_PageLeft_Click);
            //
            //btn_Pagenum_1
            //
            resources.ApplyResources(this.btn_Pagenum_1, "btn_Pagenum_1");
            this.btn_Pagenum_1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.btn_Pagenum_1.Name = "btn_Pagenum_1";
            this.btn_Pagenum_1.Click += new System.EventHandler(this.btn_Pagenum_1_Click);
            //
            //btn_Pagenum_2
            //
            resources.ApplyResources(this.btn_Pagenum_2, "btn_Pagenum_2");
            this.btn_Pagenum_2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.btn_Pagenum_2.Name = "btn_Pagenum_2";
            this.btn_Pagenum_2.Click += new System.EventHandler(this.btn_Pagenum_2_Click);
            //
            //btn_Pagenum_3
            //
            resources.ApplyResources(this.btn_Pagenum_3, "btn_Pagenum_3");
            this.btn_Pagenum_3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.btn_Pagenum_3.Name = "btn_Pagenum_3";
            this.btn_Pagenum_3.Click += new System.EventHandler(this.btn_Pagenum_3_Click);
            //
            //btn_Pagenum_4
            //
            resources.ApplyResources(this.btn_Pagenum_4, "btn_Pagenum_4");
            this.btn_Pagenum_4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.btn_Pagenum_4.Name = "btn_Pagenum_4";
            this.btn_Pagenum_4.Click += new System.EventHandler(this.btn_Pagenum_4_Click);
            //
            //btn_Pagenum_5
            //
            resources.ApplyResources(this.btn_Pagenum_5, "btn_Pagenum_5");
            this.btn_Pagenum_5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.btn_Pagenum_5.Name = "btn_Pagenum_5";
            this.btn_Pagenum_5.Click += new System.EventHandler(this.btn_Pagenum_5_Click);
            //
            //btn_PageRight
            //
            resources.ApplyResources(this.btn_PageRight, "btn_PageRight");
            this.btn_PageRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btn_PageRight.Name = "btn_PageRight";
            this.btn_PageRight.Click += new System.EventHandler(this.btn_PageRight_Click);
            //
            //btn_PageRight_Ende
            //
            resources.ApplyResources(this.btn_PageRight_Ende, "btn_PageRight_Ende");
            this.btn_PageRight_Ende.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btn_PageRight_Ende.Name = "btn_PageRight_Ende";
            this.btn_PageRight_Ende.Click += new System.EventHandler(this.btn_PageRight_Ende_Click);
            //
            //toolStripSeparator3
            //
            resources.ApplyResources(this.toolStripSeparator3, "toolStripSeparator3");
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            //
            //goto_Tbx
            //
            resources.ApplyResources(this.goto_Tbx, "goto_Tbx");
            this.goto_Tbx.BackColor = System.Drawing.Color.White;
            this.goto_Tbx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.goto_Tbx.Name = "goto_Tbx";
            this.goto_Tbx.TextChanged += new System.EventHandler(this.goto_Tbx_TextChanged);
            //
            //TranslationWorks_Viewer
            //
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.pnl_Main);
            this.Controls.Add(this.pnl_Seperator_1);
            this.Controls.Add(this.pnl_ToolBar);
            this.Controls.Add(this.lbl_FromTo);
            this.DoubleBuffered = true;
            this.Name = "TranslationWorks_Viewer";
            this.pnl_Seperator_1.ResumeLayout(false);
            this.pnl_ToolBar.ResumeLayout(false);
            this.pnl_ToolBar.PerformLayout();
            this.toolStrip_top.ResumeLayout(false);
            this.toolStrip_top.PerformLayout();
            this.pnl_Main.ResumeLayout(false);
            this.pnl_Main.PerformLayout();
            this.pnl_DataGridAndGroup.ResumeLayout(false);
            this.cBx_group.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvList)).EndInit();
            this.pnl_Bottom.ResumeLayout(false);
            this.pnl_Bottom.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Label lbl_FromTo;
        internal System.Windows.Forms.Panel pnl_Seperator_1;
        internal System.Windows.Forms.Panel pnl_ToolBarAndInfosPanel;
        internal System.Windows.Forms.Panel pnl_ToolBar;
        private System.Windows.Forms.ToolStrip toolStrip_top;
        private System.Windows.Forms.ToolStripButton btn_Refresh;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator5;
        private System.Windows.Forms.ToolStripLabel toolStripLabel1;
        private System.Windows.Forms.ToolStripComboBox tCbx_SearchPhrase;
        private System.Windows.Forms.ToolStripButton tBtn_Search;
        private System.Windows.Forms.ToolStripButton tool_config;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator4;
        private System.Windows.Forms.ToolStripButton tool_Ident;
        private System.Windows.Forms.ToolStripButton toolStripButton1;
        internal System.Windows.Forms.Panel pnl_TableAndToolBar;
        internal System.Windows.Forms.Panel pnl_Main;
        internal System.Windows.Forms.Panel pnl_DataGridAndGroup;
        private System.Windows.Forms.GroupBox cBx_group;
        private System.Windows.Forms.ComboBox cmbGroup;
        /// <summary>
        /// Public, so code outside the control can reach the grid directly.
        /// </summary>
        public System.Windows.Forms.DataGridView dgvList;
        /// <summary>
        /// Despite the panel name, this is a ToolStrip that holds the paging buttons and the go-to
        /// box.
        /// </summary>
        private System.Windows.Forms.ToolStrip pnl_Bottom;
        private System.Windows.Forms.ToolStripButton btn_PageLeft_Start;
        private System.Windows.Forms.ToolStripButton btn_PageLeft;
        private System.Windows.Forms.ToolStripButton btn_Pagenum_1;
        private System.Windows.Forms.ToolStripButton btn_Pagenum_2;
        private System.Windows.Forms.ToolStripButton btn_Pagenum_3;
        private System.Windows.Forms.ToolStripButton btn_Pagenum_4;
        private System.Windows.Forms.ToolStripButton btn_Pagenum_5;
        private System.Windows.Forms.ToolStripButton btn_PageRight;
        private System.Windows.Forms.ToolStripButton btn_PageRight_Ende;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        private System.Windows.Forms.ToolStripTextBox goto_Tbx;

        /// <summary>
        /// Used only through RemovePendingMessages to drain queued messages of the given type range
        /// for this window.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "PeekMessage", CharSet = System.Runtime.InteropServices.CharSet.Auto)]
        private static extern bool PeekMessage([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref InsertTextCtrl.MSG msg, System.Runtime.InteropServices.HandleRef hWnd, int msgFilterMin, int msgFilterMax, int remove);

        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "SendMessage")]
        private static extern Int32 SendMessage(IntPtr hWnd, Int32 msg, bool wParam, Int32 lParam);

        /// <summary>
        /// Field order follows the Win32 MSG layout, with the point split into two ints, because
        /// PeekMessage fills this struct in place by reference.
        /// </summary>
        private struct MSG
        {
            public System.IntPtr hwnd;
            public int message;
            public System.IntPtr wParam;
            public System.IntPtr lParam;
            public int time;
            public int ptX;
            public int ptY;
        }
    }
}
