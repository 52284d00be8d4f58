/*
 * Task-pane form for a SolidWorks add-in that shows and edits the active document's summary info,
 * custom properties, configuration properties and cut-list properties. The constructor stores the
 * application, add-in and registry path, shows either the tabs or the notice panel depending on
 * the license, and installs a keyboard hook that turns Delete into row deletion in whichever grid
 * has focus. DocOpen is the full refresh: it caches the document and its managers, fills the
 * configuration and cut-list combo boxes, copies the summary fields while bSkipSummaryEvent is
 * set, then reloads the three property grids. PartSelection switches the custom-property grid to a
 * selected cut-list folder, and ConfigChange refreshes only the configuration list and grid.
 */
#nullable enable
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using System;
using System.Collections;
using System.Diagnostics;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace ZalreDor
{
    public partial class Form1 : Form
    {
        /// <summary>
        /// Created and installed in the constructor; its HookInvoked event is the only route by
        /// which Delete reaches DeleteRows.
        /// </summary>
        LocalWindowsHook? hook;
        /// <summary>
        /// Set once in the constructor; DocOpen reads the active document through this field rather
        /// than through its own parameter.
        /// </summary>
        SldWorks? swApp;
        ModelDoc2? activeDoc;
        /// <summary>
        /// Cleared by DocOpen each time a document is opened or activated.
        /// </summary>
        ModelDoc2? lastDoc;
        SelectionMgr? selectMgr;
        ConfigurationManager? ConfigMgr;
        /// <summary>
        /// Points at a cut-list folder's property manager after PartSelection, not at the
        /// document's own properties.
        /// </summary>
        CustomPropertyManager? customProperties;
        public bool bFilterName = false;
        public bool bFilterValue = false;
        private string? selectedConfigName;
        private ArrayList recentNames = new ArrayList();
        private bool readOnlyMode;
        private bool cellValueEdited;
        private bool skipCellValueChanged;
        private bool bSkipSummaryEvent;
        private bool viewPickedByGeometry;
        public bool bSkipConfigEvent = false;
        public bool bSkipCutlistEvent = false;
        /// <summary>
        /// Static, so every Form1 instance shares one value; SkipNewSelectionEvent reads and writes
        /// it.
        /// </summary>
        private static bool bShiftIsDown = false;

        /// <summary>
        /// Compared with the type of the first selected object in PartSelection.
        /// </summary>
        private const int swSelCutlistFolder = 107;

        /// <summary>
        /// Setting this through any one form changes the value seen by all forms, because it wraps
        /// the static field.
        /// </summary>
        public bool SkipNewSelectionEvent
        {
            get { return bShiftIsDown; }
            set { bShiftIsDown = value; }
        }

        // The window with the keyboard focus, among the pane's own controls (user32's GetFocus
        // is not there under Mono; only a Delete aimed at the pane is consumed anyway).
        IntPtr GetFocus() => FindFocused(this)?.Handle ?? IntPtr.Zero;

        // user32's SetForegroundWindow is not there under Mono (the call throws), and Mono gives a
        // started process no window handle, so the window manager raises the started tool.
        private static bool SetForegroundWindow(IntPtr hWnd) => false;

        private string sRegPath = "";
        private int selOccurCnt;
        private IntPtr focusWindow = IntPtr.Zero; // Initialize to zero

        private System.ComponentModel.IContainer? components = null;
        public Label label_demoNotice;
        public Panel panel1;
        private Label labelInfo1;
        private Label labelInfo2;
        private Label labelInfo3;
        public TabControl tabControl1;
        private TabPage tabPageSummary;
        private Button buttonSummaryApply;
        private PictureBox pictureBoxHelpSummary;
        private PictureBox pictureBoxSummary;
        private TextBox Text_TitleValue;
        private TextBox Text_SubjectValue;
        private TextBox Text_AuthorValue;
        private TextBox Text_KeywordsValue;
        private TextBox Text_CommentsValue;
        private Label labelSummary1;
        private Label labelSummary2;
        private Label labelSummary3;
        private Label labelSummary4;
        private Label labelSummary5;
        private Label labelSummary6;
        private Label labelSummary7;
        private Label labelSummary8;
        private Label lbl_SavedByValue;
        private Label lbl_CreateDateValue;
        private Label lbl_SaveDateValue;
        private TabPage tabPageCustom;
        private DataGridView dataGridViewCustom;
        private DataGridViewComboBoxColumn columnCustomName;
        private DataGridViewComboBoxColumn columnCustomValue;
        private PictureBox pictureBoxHelpCustom;
        private Button buttonCustom1;
        private Button buttonCustom2;
        private Button buttonCustom3;
        private Button buttonCustom4;
        private Label labelCustom1;
        private Label lbl_CustomPropPage;
        private TextBox Text_CustomFilter;
        private Label labelCustom3;
        private Button buttonCustom5;
        private Label text_cutboxCount;
        private Label labelCustom5;
        private TabPage tabPageConfiguration;
        private DataGridView dataGridViewConfiguration;
        private DataGridViewComboBoxColumn columnConfigurationName;
        private DataGridViewComboBoxColumn columnConfigurationValue;
        private PictureBox pictureBoxHelpConfiguration;
        private Button buttonConfiguration1;
        private Button buttonConfiguration2;
        private Label labelConfiguration1;
        private Button buttonConfiguration3;
        private Button buttonConfiguration4;
        private Label labelConfiguration2;
        private Label labelConfiguration3;
        private TextBox textBoxConfiguration;
        private Label labelConfiguration4;
        private Label labelConfiguration5;
        private Button buttonConfiguration5;
        private ComboBox comboBoxConfiguration;
        private Label labelConfiguration6;
        private Label labelConfiguration7;
        private TabPage tabPageItem;
        private Label labelItem1;
        private Label labelItem2;
        private Label labelItem3;
        private PictureBox pictureBoxHelpItem;
        private Button buttonItem1;
        private Button buttonItem2;
        private Button buttonItem3;
        private Button buttonItem4;
        private DataGridView dataGridViewItem;
        private DataGridViewComboBoxColumn columnItemName;
        private DataGridViewComboBoxColumn columnItemValue;
        private Label labelItem4;
        private TextBox textBoxItem;
        private Label labelItem5;
        private Label labelItem6;
        private ComboBox comboBoxItem;
        private Label labelItem7;
        private PictureBox pictureBox1;
        private ToolTip toolTip1;
        private Button buttonLink;
        private PictureBox pictureBoxLink;
        private Panel panelFooter;
        private Panel panelFooterInner;
        private Panel panelHeader;
        private TableLayoutPanel tableLayoutPanelHeader;
        private Label labelHeader1;
        private Label labelHeader2;
        private Panel panelHeaderSpacer;
        private Panel panelMain;

        /// <summary>
        /// uAddin.IsLicensed decides the visible UI: unlicensed hides and disables the tabs and
        /// shows panel1, licensed does the reverse.
        /// </summary>
        public Form1(SldWorks oSWApp_IN, SwAddin uAddin_IN, string sRegPath_IN)
        {
            InitializeComponent();

            swApp = oSWApp_IN;
            this.uAddin = uAddin_IN;
            this.sRegPath = sRegPath_IN;
            if (!uAddin.IsLicensed)
            {
                tabControl1.Enabled = false;
                tabControl1.Visible = false;
                panel1.Visible = true;
            }
            else
            {
                tabControl1.Enabled = true;
                tabControl1.Visible = true;
                panel1.Visible = false;
            }

            // https://docs.microsoft.com/en-za/dotnet/framework/winforms/advanced/how-to-trap-keystrokes
            // https://learn.microsoft.com/en-us/dotnet/api/system.windows.forms.keys?view=windowsdesktop-6.0
            hook = new LocalWindowsHook(LocalWindowsHook.HookType.WH_KEYBOARD);
            hook.HookInvoked += new LocalWindowsHook.HookEventHandler(KEYBOARD_WH_KEYDOWN);
            hook?.Install();
        }

        /// <summary>
        /// Only a key-down of Delete acts; key-ups and every other key pass through untouched.
        /// Example: lParam 0xC0000001 has bit 31 set, so keyReleased is true and the method returns
        /// before the key is examined.
        /// </summary>
        private void KEYBOARD_WH_KEYDOWN(object? sender, LocalWindowsHook.HookEventArgs e)
        {
            Keys key = (Keys)(int)e.wParam;
            bool keyReleased = (e.lParam.ToInt64() & 0x80000000L) != 0; // Bit 31 of the lParam is the transition state.
            if (keyReleased == true)
                return;
            if (key == Keys.Delete)
            {
                // GetFocus yields IntPtr.Zero when no control of the form has focus,
                // Control.FromHandle then returns null, and the key is left for others.
                Control? ctl = Control.FromHandle(GetFocus());
                // Contains limits the action to focus inside this form, so a Delete typed in
                // another window is neither consumed nor turned into a row deletion.
                if ((ctl is not null) && this.Contains(ctl))
                {
                    DeleteRows();
                    e.Handled = true;
                }
            }
        }

        /// <summary>
        /// The hook may call this off the UI thread, so it re-enters itself through Invoke before
        /// touching any grid.
        /// </summary>
        private void DeleteRows()
        {
            if (this.InvokeRequired)
            {
                this.Invoke(new MethodInvoker(DeleteRows));
                return;
            }

            // Each grid is tested on its own Focused flag; when focus sits in some other control
            // of the pane, none of the three deletions runs.
            if (dataGridViewCustom.Focused)
                DeleteCustomProperties();
            if (dataGridViewConfiguration.Focused)
                DeleteConfigProperties();
            if (dataGridViewItem.Focused)
                DeleteCutlistProperties();
        }

        public void DocOpen(SldWorks oSWApp)
        {
            try
            {
                // Resetting lastDoc here means nothing from the previously shown document is
                // carried over.
                lastDoc = null;
                activeDoc = swApp?.ActiveDoc as ModelDoc2;
                if (activeDoc != null)
                {
                    selectMgr = activeDoc.SelectionManager as SelectionMgr;
                    ConfigMgr = activeDoc.ConfigurationManager;
                    // Both combo boxes are filled before the summary fields and grids are loaded.
                    SetConfigListData();
                    SetCutlistListData();
                    // The flag is raised for the duration of the programmatic summary writes and
                    // lowered right after them.
                    bSkipSummaryEvent = true;
                    Text_AuthorValue.Text = activeDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoAuthor];
                    Text_CommentsValue.Text = activeDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoComment];
                    lbl_CreateDateValue.Text = activeDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoCreateDate];
                    Text_KeywordsValue.Text = activeDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoKeywords];
                    lbl_SaveDateValue.Text = activeDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoSaveDate];
                    lbl_SavedByValue.Text = activeDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoSavedBy];
                    Text_SubjectValue.Text = activeDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoSubject];
                    Text_TitleValue.Text = activeDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoTitle];
                    // Focus goes to the title box, and the second Select puts the selection start
                    // at the end of its text so the caret sits after the existing title.
                    Text_TitleValue.Select();
                    Text_TitleValue.Select(Text_TitleValue.Text.Length, Text_TitleValue.Text.Length + 1);
                    bSkipSummaryEvent = false;
                    // The three grids load only after the summary block, once bSkipSummaryEvent is
                    // false again.
                    ReloadCustomProperties();
                    ReadConfig(activeDoc);
                    ReadCutlist(activeDoc);
                }
                else
                    ClearTaskPage();
            }
            catch (Exception e)
            {
                // Every failure in the refresh ends here as a message box with the message and
                // stack trace, and nothing is rethrown.
                MessageBox.Show("Internal error:" + e.Message.ToString() + e.StackTrace.ToString());
            }
        }

        /// <summary>
        /// With no argument the cached activeDoc is used. Names are listed in document order and
        /// the one equal to the active configuration becomes selected. Example: names
        /// ["Default","Long"] with "Long" active gives SelectedIndex 1; if no name matches, the
        /// last branch falls back to index 0.
        /// </summary>
        private void SetConfigListData(ModelDoc2? doc = null)
        {
            comboBoxConfiguration.Items.Clear();
            if (doc == null)
                doc = activeDoc;
            if (doc != null)
            {
                var varConfNames = (string[])doc.GetConfigurationNames();
                if (varConfNames != null)
                {
                    for (var j = 0; j < varConfNames.Length; j++)
                    {
                        var sConfigName = varConfNames[j].ToString();
                        comboBoxConfiguration.Items.Add(sConfigName);
                        // The active configuration is fetched again on every pass of the loop,
                        // once per listed name.
                        Configuration swConfiguration = (Configuration)doc.GetActiveConfiguration();
                        if (sConfigName == swConfiguration.Name)
                            comboBoxConfiguration.SelectedIndex = j;
                    }
                }
            }
            // An empty list blanks the configuration labels, text box and grid so no values from
            // an earlier document stay visible.
            if (comboBoxConfiguration.Items.Count == 0)
            {
                comboBoxConfiguration.Items.Clear();
                labelConfiguration3.Text = "";
                labelConfiguration5.Text = "";
                textBoxConfiguration.Text = "";
                labelConfiguration2.Text = "";
                dataGridViewConfiguration.Rows.Clear();
                // The grid's new-row line is turned off only when it exists and the grid is
                // visible.
                if (dataGridViewConfiguration.NewRowIndex != -1 && dataGridViewConfiguration.Visible)
                    dataGridViewConfiguration.AllowUserToAddRows = false;
            }
            else if (comboBoxConfiguration.SelectedIndex < 0)
                comboBoxConfiguration.SelectedIndex = 0;
        }

        /// <summary>
        /// Collects the names of SolidBodyFolder sub-features from the cut-list folders at the top
        /// level. The walk stops at the first non-cut-list feature after a cut-list folder has been
        /// seen. Example: features Origin, CutListFolder A, CutListFolder B, Sketch1, CutListFolder
        /// C scan A and B, break at Sketch1, and never reach C.
        /// </summary>
        private void SetCutlistListData(ModelDoc2? doc = null)
        {
            comboBoxItem.Items.Clear();
            if (doc == null)
                doc = activeDoc;
            if (doc != null)
            {
                Boolean bCutlistFound = false;
                Feature swFeature = doc.FirstFeature();
                while (swFeature != null)
                {
                    if (swFeature.GetTypeName2() == "CutListFolder")
                    {
                        bCutlistFound = true;
                        Feature swSubFeature;
                        swSubFeature = swFeature.GetFirstSubFeature();
                        while (swSubFeature != null)
                        {
                            if (swSubFeature.GetTypeName2() == "SolidBodyFolder")
                            {
                                // Duplicate sub-feature names across folders are added to the
                                // combo box only once.
                                if (!Enumerable.Any(comboBoxItem.Items.Cast<string>().Where(s => s == swSubFeature.Name)))
                                    comboBoxItem.Items.Add(swSubFeature.Name);

                            }
                            swSubFeature = swSubFeature.GetNextSubFeature();
                        }
                    }
                    else
                    {
                        if (bCutlistFound)
                            break;
                    }
                    swFeature = swFeature.GetNextFeature();
                }
            }
            // An empty result clears every cut-list label, the text box and the grid, mirroring
            // the configuration case.
            if (comboBoxItem.Items.Count == 0)
            {
                comboBoxItem.Items.Clear();
                labelItem3.Text = "";
                labelItem6.Text = "";
                labelItem2.Text = "";
                textBoxItem.Text = "";
                labelItem7.Text = "";
                dataGridViewItem.Rows.Clear();
                if (dataGridViewItem.NewRowIndex != -1 && dataGridViewItem.Visible)
                    dataGridViewItem.AllowUserToAddRows = false;
            }
            else
                comboBoxItem.SelectedIndex = 0;
        }


        /// <summary>
        /// Uses the application passed in rather than the cached swApp, and inspects only the first
        /// item of the current selection; any other selection type leaves the form as it was.
        /// </summary>
        public void PartSelection(SldWorks oSWApp)
        {
            activeDoc = oSWApp.ActiveDoc as ModelDoc2;
            selectMgr = activeDoc.SelectionManager as SelectionMgr;
            if (selectMgr.GetSelectedObjectType3(1, -1) == swSelCutlistFolder)
            {
                Feature? cf = selectMgr.GetSelectedObject6(1, -1) as Feature;
                if (cf != null)
                {
                    customProperties = cf.CustomPropertyManager;
                    lbl_CustomPropPage.Text = "Currently viewing custom property page for " + cf.Name;
                    // The count shown comes from the property manager itself, before any names are
                    // read.
                    text_cutboxCount.Text = customProperties.Count + " custom properties detected";
                    var names = (string[])customProperties.GetNames();
                    // The grid is emptied first, so a folder whose GetNames returns null ends up
                    // with an empty grid.
                    dataGridViewCustom.Rows.Clear();
                    if (names != null)
                    {
                        for (var j = 0; j < names.Length; j++)
                        {
                            var sPropName = names[j];
                            var sPropValue = "";
                            var sResolvedValue = "";
                            // Only the resolved value reaches the grid; the raw value read
                            // alongside it is not shown.
                            customProperties.Get4(sPropName, false, out sPropValue, out sResolvedValue);
                            // Each property contributes a name in column 0 and its resolved value
                            // in column 1.
                            AddRowData(dataGridViewCustom, 0, sPropName);
                            AddRowData(dataGridViewCustom, 1, sResolvedValue);
                        }
                    }
                    UpdateStatusText("");
                }
            }
        }

        /// <summary>
        /// A lighter refresh than DocOpen: only activeDoc is replaced, while the cached selection
        /// and configuration managers keep their earlier values.
        /// </summary>
        public void ConfigChange(SldWorks oSWApp)
        {
            activeDoc = GetActiveDoc();
            if (activeDoc == null) return;
            // The configuration list is rebuilt before ReadConfig reloads the configuration grid
            // for the document.
            SetConfigListData();
            ReadConfig(activeDoc);
        }
    }
}
