/*
 * Hosts the property editor panel. The constructor opens a SolidWorks Document Manager application
 * through its COM class factory, sets up the license library, and reads the stored settings to
 * choose the INI and log paths. It then calls Init, which pushes the settings into the controls
 * and creates four PropertyControl instances (custom, all configurations, specific configuration
 * and cut list). Each of the four receives this control, the INI path, the log path and the
 * read-only flag, and is placed on its tab. Fields come in parallel sets for the main,
 * configuration and cut-list grids. isLoading stays true until Init has returned.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using DraveTraLibrary;
using DraveTraLibrary.Interface;
using QuaneNoStandalone;
using SessionModels;
using SolidWorks.Interop.swdocumentmgr;
using SolidWorksPropertySync;

namespace QuaneNo
{
    public partial class FilePropControl : UserControl
    {
        /// <summary>
        /// Created in the constructor from its COM ProgID and passed to GetSWDocMgr, which fills
        /// docManager from it.
        /// </summary>
        private SolidWorks.Interop.swdocumentmgr.SwDMClassFactory SwDocMgrFactory;
        /// <summary>
        /// Filled by reference in the constructor; if it is still null there, construction fails
        /// with an exception that carries the build info.
        /// </summary>
        private SolidWorks.Interop.swdocumentmgr.ISwDMApplication docManager;

        /// <summary>
        /// The four property panels are created together in Init, each with a different
        /// PropertyType_e, and are added to the four tabs in the same order.
        /// </summary>
        private PropertyControl customPropertyControl;
        private PropertyControl allConfigsPropertyControl;
        private PropertyControl configPropertyControl;
        private PropertyControl cutlistPropertyControl;

        /// <summary>
        /// Set in the constructor either from settings.INIFile or from the default file under the
        /// data path. It is reset to an empty string when no file exists at that path, so an empty
        /// value means no INI file.
        /// </summary>
        private string iniFilePath;
        /// <summary>
        /// Chosen like iniFilePath, from settings.LogFile or a default under the data path. Unlike
        /// the INI path, it is kept even if the file does not exist yet.
        /// </summary>
        private string logFilePath;

        /// <summary>
        /// Passed unchanged to all four PropertyControl constructors in Init.
        /// </summary>
        private bool isReadOnly = false;

        /// <summary>
        /// When true, all three preview properties below report true regardless of the menu check
        /// marks.
        /// </summary>
        private bool autoConfirm = false;

        private IDraveTraLibrary draveTra;

        /// <summary>
        /// Holds the result of TryActivateLicense from the constructor. When false, the main form
        /// caption gets a " - NOT REGISTERED" suffix.
        /// </summary>
        private bool licensed;

        private IDraveTraLibrary GetLicenseLibrary()
        {
            return draveTra;
        }

        private bool IsLicensed()
        {
            return licensed;
        }

        /// <summary>
        /// True when autoConfirm is set or mainPreviewItem is checked, otherwise it follows
        /// previewItem. For example, with autoConfirm false, mainPreviewItem unchecked and
        /// previewItem checked, it returns true. With all three false, it returns false.
        /// </summary>
        public bool IsDgvMainPreviewMode { [MethodImpl(MethodImplOptions.NoInlining)] get 
            {
                if (!autoConfirm && !mainPreviewItem.Checked)
                    return previewItem.Checked;
                return true;
            }
        }

        /// <summary>
        /// Unlike the main grid property, this one ignores mainPreviewItem: it is autoConfirm or
        /// previewItem.Checked.
        /// </summary>
        public bool IsDgvConfigPreviewMode { [MethodImpl(MethodImplOptions.NoInlining)] get
            {
                if (!autoConfirm)
                    return previewItem.Checked;
                return true;
            }
        }

        /// <summary>
        /// autoConfirm, or else the check state of the cut-list menu's own preview item.
        /// </summary>
        public bool IsDgvCutlistPreviewMode { [MethodImpl(MethodImplOptions.NoInlining)] get
            {
                if (!autoConfirm)
                    return cutlistPreviewItem.Checked;
                return true;
            }
        }

        private FormMain mainForm;

        // Removed from the first cell of an imported row before it is taken as a file path.
        private const string QuoteMark = "\"";

        /// <summary>
        /// Set to the executable's folder, with a trailing backslash, once the license library has
        /// been created.
        /// </summary>
        string installPath = "";

        /// <summary>
        /// Built in the constructor from the license library's data path and read before the INI
        /// and log paths are chosen. Init then loads it into the controls, so it must exist before
        /// Init runs.
        /// </summary>
        private cSettings settings;

        /// <summary>
        /// Starts empty. Nothing in this constructor or in Init adds entries.
        /// </summary>
        private List<FilePropControl.FileEntry> FileEntries = new List<FilePropControl.FileEntry>();

        /// <summary>
        /// Each grid has its own undo/redo history, so undoing in one grid does not touch the
        /// others.
        /// </summary>
        private UndoRedoManager mainUndoManager = new UndoRedoManager();
        private UndoRedoManager configUndoManager = new UndoRedoManager();
        private UndoRedoManager cutlistUndoManager = new UndoRedoManager();

        private List<ProjectDocument> FilterItems = new List<ProjectDocument>();
        private List<string> customPropertyNames = new List<string>();
        private List<string> configNames = new List<string>();
        private List<string> cutlistNames = new List<string>();
        private List<string> distinctNames = new List<string>();
        private List<string> resultNames = new List<string>();
        /// <summary>
        /// The three tables, header lists and column-type dictionaries follow the same custom /
        /// config / cut-list split as the undo managers.
        /// </summary>
        private DataTable customData;
        private DataTable configData;
        private DataTable cutlistData;
        private ToolTip toolTip = new ToolTip();

        private bool showCustomColumns = true;

        private bool showConfigColumns = true;
        private bool showCutlistColumns = true;

        /// <summary>
        /// Starts true and is cleared only after Init completes at the end of the constructor. It
        /// therefore covers every handler that Init calls directly.
        /// </summary>
        private bool isLoading = true;
        private List<string> customHeaders = new List<string>();
        private List<string> configHeaders = new List<string>();
        private List<string> cutlistHeaders = new List<string>();
        /// <summary>
        /// Mouse, drag and edit state plus deleted property names, kept separately for each of the
        /// three grids.
        /// </summary>
        private bool customCellMouseDown;
        private bool customDragging;
        private bool customEditing;
        private DataGridViewCell customPressedCell;
        private List<string> customDeletedProperties = new List<string>();
        private bool configCellMouseDown;
        private bool configDragging;
        private bool configEditing;
        private DataGridViewCell configPressedCell;
        private List<string> configDeletedProperties = new List<string>();
        private bool cutlistCellMouseDown;
        private bool cutlistDragging;
        private bool cutlistEditing;
        private DataGridViewCell cutlistPressedCell;
        private List<string> cutlistDeletedProperties = new List<string>();
        /// <summary>
        /// Maps a column name to an integer index. Like the other dictionaries, it starts empty.
        /// </summary>
        private Dictionary<string, int> columnIndexByName = new Dictionary<string, int>();

        public Dictionary<string, string> dictCustomColTypes = new Dictionary<string, string>();

        public Dictionary<string, string> dictConfigColTypes = new Dictionary<string, string>();

        public Dictionary<string, string> dictCutlistColTypes = new Dictionary<string, string>();

        /// <summary>
        /// True only while the saved splitter percentages are being applied and the control
        /// refreshed in Init.
        /// </summary>
        private bool isRestoringSplitters;
        private bool customSortAscending;
        private bool configPaneCollapsed;
        private bool cutlistPaneCollapsed;
        /// <summary>
        /// Auto-size and wrap-text options start enabled for all three grids.
        /// </summary>
        private bool customAutoSize = true;
        private bool configAutoSize = true;
        private bool cutlistAutoSize = true;
        private bool customWrapText = true;
        private bool configWrapText = true;
        private bool cutlistWrapText = true;

        #region Designer

        /// <summary>
        /// Declares the user32 SendMessage with a bool wParam, which is marshalled as a 4-byte
        /// Win32 BOOL.
        /// </summary>
        [DllImport("user32.dll")]
        private static extern int SendMessage(IntPtr hWnd, int msg, bool wParam, int lParam);

        private IContainer components;

        private OpenFileDialog openPropsDialog;

        private ContextMenuStrip RowContextMenu;

        private ToolStripMenuItem CopyItem;

        private ToolStripMenuItem PasteItem;

        private ToolStripMenuItem ClearItem;

        private ImageList smallImageList;

        private ImageList largeImageList;

        private GroupBox propertiesGroup;

        public SplitContainer splitContainer_Properties;

        private DataGridView MainDataGrid;

        private MenuStrip customMenuStrip;

        private ToolStripMenuItem mainMenuItem;

        private ToolStripMenuItem MainSaveAsMenuItem;

        private ToolStripMenuItem MainApplyMenuItem;

        private ToolStripMenuItem MainUndoMenuItem;

        private ToolStripMenuItem MainRedoMenuItem;

        private Panel gridPanel;

        private DataGridView configGrid;

        private MenuStrip configMenuStrip;

        private ToolStripMenuItem configMenuItem;

        private ToolStripMenuItem ConfigSaveAsMenuItem;

        private ToolStripMenuItem ConfigApplyMenuItem;

        private ToolStripMenuItem ConfigUndoMenuItem;

        private ToolStripMenuItem ConfigRedoMenuItem;

        private CheckBox autoSaveCheck;

        private GroupBox browseGroup;

        private Button browseButton;

        private Label pathLabel;

        private Button saveButton;

        private TextBox filePathTextBox;

        private ListBox fileListBox;

        private Button refreshButton;

        internal Panel leftPanel;

        internal Panel rightPanel;

        internal Panel bottomPanel;

        internal Label statusLabel;

        internal Label infoLabel;

        internal System.Windows.Forms.Panel headerPanel;

        private System.Windows.Forms.GroupBox oldFormatGroup;

        private System.Windows.Forms.RadioButton oldFormatYesRadio;

        private System.Windows.Forms.RadioButton AutoApplyRadio;

        private System.Windows.Forms.GroupBox optionsGroup;

        private System.Windows.Forms.TabControl propertyTabs;

        private System.Windows.Forms.TabPage customTab;

        private System.Windows.Forms.TabPage allConfigsTab;

        private System.Windows.Forms.TabPage configTab;

        private System.Windows.Forms.TabPage cutlistTab;

        private System.Windows.Forms.Button openButton;

        private System.Windows.Forms.Button closeButton;

        private System.Windows.Forms.OpenFileDialog openIniDialog;

        private System.Windows.Forms.SaveFileDialog saveLogDialog;

        private System.Windows.Forms.TextBox iniFileTextBox;

        private System.Windows.Forms.Label iniPathLabel;

        private System.Windows.Forms.Button iniBrowseButton;

        private System.Windows.Forms.Button logBrowseButton;

        private System.Windows.Forms.TextBox logFileTextBox;

        private System.Windows.Forms.OpenFileDialog openLogDialog;

        private System.Windows.Forms.CheckBox outputFileCheck;

        private System.Windows.Forms.Button resetButton;

        private System.Windows.Forms.GroupBox sortGroup;

        private System.Windows.Forms.RadioButton allFilesRadio;

        private System.Windows.Forms.RadioButton selectedFilesRadio;

        private System.Windows.Forms.ListBox cutlistList;

        private System.Windows.Forms.ProgressBar loadProgress;

        private System.Windows.Forms.TableLayoutPanel layoutTable;

        private System.Windows.Forms.Panel footerPanel;

        private System.Windows.Forms.Panel toolbarPanel;

        private CheckBox previewCheck;

        private Button applyButton;

        private Button cancelButton;

        private ContextMenuStrip listContextMenu;

        private ToolStripMenuItem listCopyItem;

        private ToolStripMenuItem listPasteItem;

        private ToolStripMenuItem listCutItem;

        private ToolStripMenuItem listDeleteItem;

        private ToolStripMenuItem listSelectAllItem;

        private ToolStripMenuItem listRenameItem;

        private ToolStripMenuItem listRefreshItem;

        private ToolStripSeparator listSeparator1;

        private ToolStripMenuItem FindItem;

        private ToolStripSeparator listSeparator2;

        private ToolStripTextBox listFilterBox;

        private ToolStripTextBox listSearchBox;

        private ToolStripMenuItem MainPaneToggleMenuItem;

        private ToolStripMenuItem sendToItem;

        private ToolStripMenuItem emailItem;

        private ToolStripMenuItem shareItem;

        private BackgroundWorker loadWorker;

        private ToolStripMenuItem customViewItem;

        private ToolStripMenuItem customFormatItem;

        private ToolStripMenuItem mainPreviewItem;

        private ToolStripMenuItem previewItem;

        private ToolStripMenuItem customSortItem;

        private ToolStripMenuItem customFilterItem;

        private PictureBox logoPicture;

        private PictureBox iconPicture;

        private ToolTip helpToolTip;

        private PictureBox thumbnailPicture;

        private PictureBox previewPicture;

        private ToolStripSeparator editSeparator;

        private ToolStripMenuItem ReplaceItem;

        private ToolStripMenuItem redoItem;

        private ToolStripMenuItem copyItem;

        private ToolStripMenuItem pasteItem;

        private ToolStripMenuItem cutItem;

        private ToolStripMenuItem deleteItem;

        private ToolStripMenuItem selectAllItem;

        private ToolStripMenuItem findItem;

        private ToolStripMenuItem replaceItem;

        private ToolStripMenuItem zoomInItem;

        private ToolStripMenuItem zoomOutItem;

        private ToolStripMenuItem resetZoomItem;

        private System.Windows.Forms.CheckBox allowEditCheck;

        private ToolStripMenuItem boldItem;

        private ToolStripMenuItem italicItem;

        private ToolStripMenuItem configShowAllItem;

        private ToolStripMenuItem alignLeftItem;

        private ToolStripMenuItem alignCenterItem;

        private ToolStripMenuItem alignRightItem;

        private OpenFileDialog OpenFileDialog;

        private ToolStripMenuItem ResetItem;

        private ToolStripMenuItem DeleteItem;

        private ToolStripSeparator cutlistSeparator;

        public SplitContainer splitContainer_Config_Cutlist;

        private DataGridView cutlistGrid;

        private MenuStrip cutlistMenuStrip;

        private ToolStripMenuItem cutlistFileMenu;

        private ToolStripMenuItem CutlistToggleMenuItem;

        private ToolStripMenuItem cutlistMenuItem;

        private ToolStripMenuItem CutlistAutoMenuItem;

        private ToolStripMenuItem CutlistApplyMenuItem;

        private ToolStripMenuItem CutlistUndoMenuItem;

        private ToolStripMenuItem CutlistRedoMenuItem;

        private ToolStripMenuItem cutlistClearItem;

        private ToolStripMenuItem cutlistRefreshItem;

        private ToolStripTextBox cutlistSearchBox;

        private ToolStripMenuItem cutlistSortItem;

        private ToolStripMenuItem cutlistGroupItem;

        private ToolStripMenuItem cutlistFilterItem;

        private ToolStripMenuItem cutlistColumnsItem;

        private ToolStripMenuItem cutlistPreviewItem;

        private ToolStripMenuItem cutlistWidthItem;

        private ToolStripMenuItem cutMenuItem;

        private ToolStripMenuItem cutlistMarginItem;

        private ToolStripMenuItem cutlistFontItem;

        private ToolStripMenuItem cutlistColorItem;

        private ToolStripMenuItem clearMenuItem;

        private ToolStripMenuItem cutlistExportPdfItem;

        private ToolStripMenuItem cutlistExportCsvItem;

        private ToolStripMenuItem MainOptionOneMenuItem;

        private ToolStripMenuItem cutlistUndoItem;

        private ToolStripMenuItem ConfigOptionOneMenuItem;

        private ToolStripMenuItem cutlistAboutItem;

        private ToolStripMenuItem CutlistOptionOneMenuItem;

        private ToolStripMenuItem SetItem;

        private MenuStrip mainMenuStrip;

        private ToolStripMenuItem mainFileMenuItem;

        private Button cutlistApplyButton;

        private ToolStripMenuItem MainOptionTwoMenuItem;

        private ToolStripMenuItem MainOptionThreeMenuItem;

        private ToolStripMenuItem MainOptionFourMenuItem;

        #endregion

        #region Startup

        [MethodImpl(MethodImplOptions.NoInlining)]
        public FilePropControl(FormMain mainform, string[] args)
        {
            iniFilePath = "";
            logFilePath = "";

            mainForm = mainform;
            // Creates the designer controls. Init and the rest of startup depend on them, so this
            // call must come before both.
            InitializeComponent();

            string buildinfo = "";

            try
            {
                // The class factory is created from its COM ProgID; any failure here or in
                // GetSWDocMgr is swallowed so the null check below reports it with the build info
                // instead.
                SwDocMgrFactory = (SwDMClassFactory)Microsoft.VisualBasic.Interaction.CreateObject("SwDocumentMgr.SwDMClassFactory");
                // Both docManager and buildinfo are passed by reference. buildinfo is included in
                // the exception message below when no manager is returned.
                SwDocumentMgr.GetSWDocMgr(true, SwDocMgrFactory, ref docManager, ref buildinfo);
            }
            catch (Exception) { }

            if (docManager == null) { throw new Exception("Unable to get access to the SolidWorks API." + Environment.NewLine + buildinfo); }

            // Takes the first AssemblyInformationalVersionAttribute of this assembly, or an empty
            // string if there is none.
            var appVersion = ((System.Reflection.AssemblyInformationalVersionAttribute[])Assembly.GetExecutingAssembly().GetCustomAttributes(typeof(System.Reflection.AssemblyInformationalVersionAttribute), false)).ElementAtOrDefault(0)?.InformationalVersion ?? "";
            string appName = Assembly.GetExecutingAssembly().GetName().Name;

            string regSubKey = appName + "_" + Assembly.GetExecutingAssembly().GetName().Version.Major;
            string title = appVersion.Contains("-") ? appVersion : Assembly.GetExecutingAssembly().GetName().Version.ToString();
            string prodVer = appName + " Ver " + title;
            // Language switching by the license library is turned off only when the current UI
            // culture is exactly "ar-SA".
            bool enabledCurrentLanguageChange = Thread.CurrentThread.CurrentUICulture.Name != "ar-SA";
            // The folder of the executing assembly, ending in a backslash. It is passed to the
            // license library and later kept as installPath.
            string pathForTLB = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + "\\";

            try
            {
                // The null first argument and the empty last argument are passed to the library as
                // they stand.
                draveTra = new DraveTraLibrary.Interface.cDraveTraLibrary(null, enabledCurrentLanguageChange, regSubKey, title, prodVer, pathForTLB, "");

                installPath = pathForTLB;

                bool bBetaVersion = false;
                // Only a successful call that also reports a beta build stops startup. The thrown
                // exception leaves the constructor through the rethrow below.
                if (draveTra.IsBetaVersion(ref bBetaVersion) && bBetaVersion)
                {
                    throw new Exception(prodVer + " is in  BETA TESTING mode" + Constants.vbCrLf + Constants.vbCrLf + " Please make sure you download official launched version or ask DraveTra to send you new build.");
                }

                draveTra.ChangeCurrentLanguage();

                string strError = "";
                // The silent result is stored in licensed first because TryActivateLicense reads
                // that field to decide whether to run the interactive check.
                licensed = draveTra.CheckForLicenseSilent(ref strError);

                // TryActivateLicense resets strError to an empty string before it checks. The
                // message shown below can therefore come only from the interactive check, not from
                // the silent one.
                licensed = TryActivateLicense(out strError);

                if (strError != "")
                {
                    MessageBox.Show(prodVer + " License Error : " + strError, prodVer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }

                if ((licensed == false))
                {
                    this.mainForm.Caption += " - NOT REGISTERED";
                }

                // Getting File Path for  INI
                string dataPath = "";
                // Fills dataPath by reference. Both the settings object and the default INI and
                // log paths are rooted at this folder.
                draveTra.GetDataPath(".NET Framework unsupported", ref dataPath);
                settings = new cSettings(dataPath);

                // Needs at least two arguments. The switch is matched case-insensitively and its
                // value is stored in lowercase; any further arguments are ignored.
                if (args.Length >= 2)
                {
                    if (args[0].ToLower().Equals("/file_list"))
                        settings.file_list_alternative = args[1].ToLower();
                }

                // Reading Settings From Settings File
                settings.ReadSettings();
                // An empty INIFile setting falls back to a fixed file in a settings subfolder of
                // the data path.
                if (settings.INIFile == "")
                {
                    iniFilePath = System.IO.Path.Combine(dataPath, "QuaneNo_Settings/QuaneNo_Settings.ini");
                }
                else
                {
                    iniFilePath = settings.INIFile;
                }
                // In case of file not found
                if (!File.Exists(iniFilePath))
                {
                    iniFilePath = "";
                }
                if (settings.LogFile == "")
                {
                    logFilePath = System.IO.Path.Combine(dataPath, "QuaneNo_Settings/QuaneNo_Log.log");
                }
                else
                {
                    logFilePath = settings.LogFile;
                }
            }
            catch (Exception)
            {
                throw;
            }

            // Runs only after settings, iniFilePath and logFilePath are set, because Init loads
            // the settings into the controls and passes both paths to every PropertyControl.
            Init();

            isLoading = false;
        }
        #endregion

        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool TryActivateLicense(out string strErr)
        {
            strErr = "";           

            bool bCheckSilent = licensed;

            if (!bCheckSilent)
            {
                draveTra.ReturnFloatingLicense();
                bCheckSilent = draveTra.CheckForLicense(ref strErr);
            }

            return bCheckSilent;

        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Init()
        {
            // Comes first so the controls show the stored options before the handlers below read
            // them.
            LoadSettingsToControls(settings);

            // Set Toolstrip Renderer to Custom Coloring
            customMenuStrip.Renderer = new ToolStripProfessionalRenderer(new DocumentPropertyHelpers.RedMenuColorTable());
            configMenuStrip.Renderer = new ToolStripProfessionalRenderer(new DocumentPropertyHelpers.RedMenuColorTable());
            cutlistMenuStrip.Renderer = new ToolStripProfessionalRenderer(new DocumentPropertyHelpers.RedMenuColorTable());

            customMenuStrip.ShowItemToolTips = true;
            configMenuStrip.ShowItemToolTips = true;
            cutlistMenuStrip.ShowItemToolTips = true;

            // Fill Textboxes with Default File/Path Names from Settings
            iniFileTextBox.Text = this.iniFilePath;
            // Puts the caret at the end of the text so the end of a long path is shown, then hides
            // the caret.
            iniFileTextBox.Select(iniFileTextBox.Text.Length, 0);
            iniFileTextBox.Focus();
            DocumentPropertyHelpers.HideTextBoxCaret(iniFileTextBox);

            logFileTextBox.Text = logFilePath;

            // PropertyControl() = new to instaciate PropertiesControl object
            customPropertyControl = new PropertyControl(this, PropertyControl.PropertyType_e.Custom, this.iniFilePath, this.logFilePath, this.isReadOnly);
            allConfigsPropertyControl = new PropertyControl(this, PropertyControl.PropertyType_e.AllConfigs, this.iniFilePath, this.logFilePath, this.isReadOnly);
            configPropertyControl = new PropertyControl(this, PropertyControl.PropertyType_e.Config, this.iniFilePath, this.logFilePath, this.isReadOnly);
            cutlistPropertyControl = new PropertyControl(this, PropertyControl.PropertyType_e.CutList, this.iniFilePath, this.logFilePath, this.isReadOnly);

            // TabPages looks up pages by key. A key with no matching page returns null, and the
            // Add call would then throw.
            propertyTabs.TabPages["Ru4kGgtPgF"].Controls.Add(customPropertyControl);
            propertyTabs.TabPages["rb3kxNmR8u"].Controls.Add(allConfigsPropertyControl);
            propertyTabs.TabPages["F7dkdHNaMG"].Controls.Add(configPropertyControl);
            propertyTabs.TabPages["aLpkDVOC7b"].Controls.Add(cutlistPropertyControl);
            propertyTabs.TabPages["Ru4kGgtPgF"].ToolTipText = "Custom TAB";
            propertyTabs.TabPages["rb3kxNmR8u"].ToolTipText = "All Configs TAB";
            propertyTabs.TabPages["F7dkdHNaMG"].ToolTipText = "Specific Config TAB";
            propertyTabs.TabPages["aLpkDVOC7b"].ToolTipText = "Cutlist TAB";

            // The handlers are called directly with a null sender and null event args so their
            // effects apply once at startup; each of them must therefore accept null arguments.
            UpdateModeVisibility(null, null);
            OnUseLogChanged(null, null);
            OnColorCheckChanged(null, null);
            OnToggleFirstSwitchClick(null, null);
            OnToggleSecondSwitchClick(null, null);
            OnCutlistToggleClicked(null, null);

            // Reload rereads the persisted application settings before the splitter values are
            // read.
            Properties.Settings.Default.Reload();
            // Both stored percentages being zero means no layout has been saved yet, so the main
            // pane is maximized instead of being restored.
            if ((Properties.Settings.Default.dSplitterPos1 == 0) && (Properties.Settings.Default.dSplitterPos2 == 0))
            {
                MaximizeMainPane();
            }
            else
            {
                // The flag is raised only around applying the two percentages and the Refresh,
                // then cleared again.
                isRestoringSplitters = true;
                Splitter1DistancePercent = Properties.Settings.Default.dSplitterPos1;
                Splitter2DistancePercent = Properties.Settings.Default.dSplitterPos2;
                this.Refresh();
                isRestoringSplitters = false;
            }
            // Adds one fixed entry to the cut-list list box each time Init runs.
            this.cutlistList.Items.AddRange(new object[] { "KVwgUqylu9" });
        }

    }
}
