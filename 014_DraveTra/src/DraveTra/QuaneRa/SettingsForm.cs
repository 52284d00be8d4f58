/*
 * A Windows Forms settings dialog that reads, edits and saves options held by the SwAddin instance
 * it receives. The constructor switches the process's DPI awareness before building its controls,
 * then keeps the add-in, the help file and the symbol standard. On load the form calls
 * LoadSettings and clears isReady only when that call succeeds. Browsing for a data folder passes
 * the choice to the library and the add-in options, then refreshes the ini file list. Saving
 * writes the settings, reloads options from the chosen ini file and reinitialises the main symbol
 * option.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using static DraveTra.QuaneRa.Models.SFSymbol;
using System.Windows.Forms.VisualStyles;
using DraveTraLibrary;

namespace DraveTra.QuaneRa
{
    public partial class SettingsForm : Form
    {
        /// <summary>
        /// Starts true in the constructor and becomes false only after OnFormLoad gets a successful
        /// LoadSettings(true).
        /// </summary>
        private bool isReady;
        /// <summary>
        /// Dereferenced without checks by the browse and save handlers, so the constructor must be
        /// given a non-null add-in.
        /// </summary>
        private SwAddin addin;
        /// <summary>
        /// Set to true only while BrowseDataPath calls PopulateIniFiles and cleared right after, so
        /// changing the folder alone leaves the form not marked dirty.
        /// </summary>
        private bool isDirty;
        /// <summary>
        /// Assigned "" first, then replaced by the constructor's HelpFile argument once the
        /// controls exist.
        /// </summary>
        private string helpFile;
        private SFSymbolStandard _symbolStandard;
        private IContainer components;
        private OpenFileDialog openFileDialog;
        private ToolTip toolTip;
        private FolderBrowserDialog folderBrowserDialog;
        private Panel headerPanel;
        private Panel footerPanel;
        internal Panel mainPanel;
        private Button helpButton;
        private TabControl tabControl;
        private TabPage generalTab;
        private PictureBox logoBox;
        private GroupBox dataPathGroup;
        private Button mainSymbolButton;
        private GroupBox behaviourSymbolsGroup;
        private DataGridView behaviourSymbolsGrid;
        private GroupBox nameGroup;
        private TextBox countTextBox;
        private GroupBox roughnessSpacingGroup;
        private Label roughnessSpacingLabel;
        private DataGridView roughnessSpacingGrid;
        private DataGridViewTextBoxColumn roughnessSpacingNameColumn;
        private DataGridViewTextBoxColumn roughnessSpacingValueColumn;
        private GroupBox otherRoughnessGroup;
        private Label otherRoughnessLabel;
        private DataGridView otherRoughnessGrid;
        private DataGridViewTextBoxColumn otherRoughnessNameColumn;
        private DataGridViewTextBoxColumn otherRoughnessValueColumn;
        private GroupBox samplingLengthGroup;
        private Label samplingLengthLabel;
        private DataGridView samplingLengthGrid;
        private DataGridViewTextBoxColumn samplingLengthNameColumn;
        private DataGridViewTextBoxColumn samplingLengthValueColumn;
        private GroupBox productionMethodGroup;
        private Label productionMethodLabel;
        private DataGridView productionMethodGrid;
        private DataGridViewTextBoxColumn productionMethodNameColumn;
        private DataGridViewTextBoxColumn productionMethodValueColumn;
        private GroupBox materialRemovalAllowanceGroup;
        private Label materialRemovalAllowanceLabel;
        private DataGridView materialRemovalAllowanceGrid;
        private DataGridViewTextBoxColumn materialRemovalAllowanceNameColumn;
        private DataGridViewTextBoxColumn materialRemovalAllowanceValueColumn;
        private GroupBox minRoughnessGroup;
        private Label minRoughnessLabel;
        private DataGridView minRoughnessGrid;
        private DataGridViewTextBoxColumn minRoughnessNameColumn;
        private DataGridViewTextBoxColumn minRoughnessValueColumn;
        private GroupBox maxRoughnessGroup;
        private Label maxRoughnessLabel;
        private DataGridView maxRoughnessGrid;
        private DataGridViewTextBoxColumn maxRoughnessNameColumn;
        private DataGridViewTextBoxColumn maxRoughnessValueColumn;
        private GroupBox optionsGroup;
        private Button bracketFontButton;
        private TextBox bracketCharHeightTextBox;
        private TextBox bracketFontTextBox;
        private Label pathLabel;
        private Label iniLabel;
        private GroupBox advancedGroup;
        private Button symbolFontButton;
        private TextBox symbolCharHeightTextBox;
        private TextBox symbolFontTextBox;
        private Label widthLabel;
        private Label heightLabel;
        private GroupBox unitsGroup;
        private Label unitLabel;
        private Label sortRzLabel;
        private ComboBox sortRzComboBox;
        private Label sortRaLabel;
        private ComboBox sortRaComboBox;
        private TextBox symbolLayerTextBox;
        private CheckBox useLayerCheckBox;
        private CheckBox useAllSheetsCheckBox;
        private CheckBox regenUpdateCheckBox;
        private Panel sideRadioPanel;
        private RadioButton topRadio;
        private RadioButton bottomRadio;
        private Panel optionsPanel;
        private RadioButton leftRadio;
        private RadioButton rightRadio;
        private Label sidesLabel;
        private CheckBox disableGroupsBox;
        private GroupBox fileGroup;
        private Button fileBrowseButton;
        private TextBox dataPathTextBox;
        private GroupBox templateGroup;
        private ComboBox iniFileCombo;
        private Button saveButton;
        private Button cancelButton;
        private Label statusLabel;
        internal Panel previewPanel;
        internal Label previewLabel;
        internal Label titleLabel;
        internal Panel leftPanel;
        internal Panel rightPanel;
        internal Panel bottomPanel;
        private CheckBox scanInFirstViewCheckBox;
        private TabPage advancedTab;
        private GroupBox edgeSpecificationsGroup;
        private DataGridView edgeSpecificationsGrid;
        private DataGridViewTextBoxColumn edgeSpecificationNameColumn;
        private DataGridViewTextBoxColumn edgeSpecificationValueColumn;
        private TabPage rulesTab;
        private CheckBox savePositionCheckBox;
        private Button openIniFileButton;
        private DataGridViewTextBoxColumn ruleNameColumn;
        private DataGridViewComboBoxColumn ruleTypeColumn;
        private DataGridViewTextBoxColumn ruleMinColumn;
        private DataGridViewTextBoxColumn ruleMaxColumn;
        private DataGridViewTextBoxColumn ruleUnitColumn;
        private DataGridViewTextBoxColumn ruleNoteColumn;
        private DataGridViewComboBoxColumn ruleSurfaceColumn;
        private DataGridViewCheckBoxColumn ruleEnabledColumn;
        private DataGridViewTextBoxColumn ruleValueColumn;
        private DataGridViewCheckBoxColumn ruleActiveColumn;
        private CheckBox mainSymbolAsEmptyCheckBox;
        private FlowLayoutPanel buttonFlowPanel;

        /// <summary>
        /// Windows API imported from Shcore.dll; the constructor does not read the int status code
        /// it returns.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("Shcore.dll")]
        private static extern int SetProcessDpiAwareness(int value);

        [MethodImpl(MethodImplOptions.NoInlining)]
        public SettingsForm(SwAddin userAddin_IN, string HelpFile, DraveTra.QuaneRa.Models.SFSymbol.SFSymbolStandard symbolStandard)
        {
            this.isReady = true;
            this.helpFile = "";
            // Any exception from the call, such as a failure to load Shcore.dll, is swallowed, so
            // the form is still built with the process's existing DPI behaviour.
            try
            {
                // 2 requests per-monitor DPI awareness; this runs before InitializeComponent so
                // the controls are created and scaled under that setting.
                SetProcessDpiAwareness(2);
            }
            catch
            {
            }
            this.InitializeComponent();
            this.addin = userAddin_IN;
            this.helpFile = HelpFile;
            this._symbolStandard = symbolStandard;
        }

        /// <summary>
        /// Lets the user pick a data folder and makes it the add-in's data path only if the library
        /// accepts it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void BrowseDataPath(object sender, EventArgs e)
        {
            string str;
            string selectedPath = "";
            str = String.Format(@"{0}\DraveTra\3.0\Standards", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData).ToString());
            // FileInfo(...).Directory takes the parent of the built path, dropping its last
            // segment. For example, C:\ProgramData\DraveTra\3.0\Standards gives
            // C:\ProgramData\DraveTra\3.0.
            string directoryName = (new FileInfo(str)).Directory.FullName;
            // Appending the same tail to that parent gives
            // C:\ProgramData\DraveTra\3.0\DraveTra\3.0\Standards in the example above, and that is
            // the folder tried as the dialog's start.
            directoryName = directoryName + @"\DraveTra\3.0\Standards";
            cDialog_FolderSelect _cDialogFolderSelect = new cDialog_FolderSelect();
            // When that folder does not exist, the dialog opens in the user's Personal (Documents)
            // folder instead.
            if (string.IsNullOrEmpty(directoryName) || !Directory.Exists(directoryName))
            {
                _cDialogFolderSelect.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
            }
            else
            {
                _cDialogFolderSelect.InitialDirectory = directoryName;
            }
            // The dialog takes this form's handle as its owner and returns true when a folder was
            // chosen; on cancel nothing changes.
            if (_cDialogFolderSelect.ShowDialog(Handle))
            {
                selectedPath = _cDialogFolderSelect.FileName;
                // The && short-circuits, so SetDataPath is called under the "QuaneRa" key only for
                // a folder that exists; if the library rejects it, the options, the text box and
                // the ini list all stay as they were.
                if (Directory.Exists(selectedPath) && this.addin.SFCore.GetDraveTraLibrary.SetDataPath("QuaneRa", selectedPath))
                {
                    this.addin.GetOptions().DataPath = selectedPath;
                    this.dataPathTextBox.Text = selectedPath;
                    this.isDirty = true;
                    this.PopulateIniFiles();
                    this.isDirty = false;
                }
            }
        }

        /// <summary>
        /// Handler that saves first and reloads the options only after a successful save.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SaveAndReloadOptions(object sender, EventArgs e)
        {
            if (this.SaveSettings())
            {
                MessageBox.Show("Settings Saved!", "PW Surface Finish", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            else
            {
                // When SaveSettings returns false, this warning is shown and the method returns,
                // skipping both the reload and the symbol reinitialisation.
                MessageBox.Show("Warning: Data path must be the same as SolidWorks Search File Locations in order to find file:\n", "PW Surface Finish", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            // Reads the options back from the ini file inside the data path; for example, DataPath
            // C:\Data and IniFilename a.ini give C:\Data\a.ini, while Path.Combine would use a
            // rooted IniFilename as it stands.
            this.addin.GetOptions().Reload(Path.Combine(this.addin.GetOptions().DataPath, this.addin.GetOptions().IniFilename), null);
            // Runs after the reload, so the main symbol option is set up while the options hold
            // the values just read.
            this.addin.SFCore.Init_MainSymbolOption();
        }

        /// <summary>
        /// Load handler that calls ReservedStub before reading the settings; if LoadSettings(true)
        /// fails, it returns early and isReady stays true.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnFormLoad(object sender, EventArgs e)
        {
            this.ReservedStub();
            if (!this.LoadSettings(true))
            {
                return;
            }
            this.isReady = false;
        }
    }
}
