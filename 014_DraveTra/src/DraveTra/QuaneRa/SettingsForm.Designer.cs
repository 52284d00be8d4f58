using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace DraveTra.QuaneRa
{
  public partial class SettingsForm : Form
  {
    /// <summary>
    /// Suspends layout while controls and resource-file settings are applied, then resumes it.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private void InitializeComponent()
    {
      components = new Container();
      ComponentResourceManager componentResourceManager = new ComponentResourceManager(typeof (SettingsForm));
      DataGridViewCellStyle dataGridViewCellStyle1 = new DataGridViewCellStyle();
      DataGridViewCellStyle dataGridViewCellStyle2 = new DataGridViewCellStyle();
      DataGridViewCellStyle dataGridViewCellStyle3 = new DataGridViewCellStyle();
      DataGridViewCellStyle dataGridViewCellStyle4 = new DataGridViewCellStyle();
      DataGridViewCellStyle dataGridViewCellStyle5 = new DataGridViewCellStyle();
      DataGridViewCellStyle dataGridViewCellStyle6 = new DataGridViewCellStyle();
      DataGridViewCellStyle dataGridViewCellStyle7 = new DataGridViewCellStyle();
      DataGridViewCellStyle dataGridViewCellStyle8 = new DataGridViewCellStyle();
      openFileDialog = new OpenFileDialog();
      toolTip = new ToolTip(components);
      topRadio = new RadioButton();
      bottomRadio = new RadioButton();
      leftRadio = new RadioButton();
      rightRadio = new RadioButton();
      disableGroupsBox = new CheckBox();
      countTextBox = new TextBox();
      roughnessSpacingGrid = new DataGridView();
      roughnessSpacingNameColumn = new DataGridViewTextBoxColumn();
      roughnessSpacingValueColumn = new DataGridViewTextBoxColumn();
      otherRoughnessGrid = new DataGridView();
      otherRoughnessNameColumn = new DataGridViewTextBoxColumn();
      otherRoughnessValueColumn = new DataGridViewTextBoxColumn();
      samplingLengthGrid = new DataGridView();
      samplingLengthNameColumn = new DataGridViewTextBoxColumn();
      samplingLengthValueColumn = new DataGridViewTextBoxColumn();
      productionMethodGrid = new DataGridView();
      productionMethodNameColumn = new DataGridViewTextBoxColumn();
      productionMethodValueColumn = new DataGridViewTextBoxColumn();
      materialRemovalAllowanceGrid = new DataGridView();
      materialRemovalAllowanceNameColumn = new DataGridViewTextBoxColumn();
      materialRemovalAllowanceValueColumn = new DataGridViewTextBoxColumn();
      minRoughnessGrid = new DataGridView();
      minRoughnessNameColumn = new DataGridViewTextBoxColumn();
      minRoughnessValueColumn = new DataGridViewTextBoxColumn();
      maxRoughnessGrid = new DataGridView();
      maxRoughnessNameColumn = new DataGridViewTextBoxColumn();
      maxRoughnessValueColumn = new DataGridViewTextBoxColumn();
      behaviourSymbolsGrid = new DataGridView();
      ruleNameColumn = new DataGridViewTextBoxColumn();
      ruleTypeColumn = new DataGridViewComboBoxColumn();
      ruleMinColumn = new DataGridViewTextBoxColumn();
      ruleMaxColumn = new DataGridViewTextBoxColumn();
      ruleUnitColumn = new DataGridViewTextBoxColumn();
      ruleNoteColumn = new DataGridViewTextBoxColumn();
      ruleSurfaceColumn = new DataGridViewComboBoxColumn();
      ruleEnabledColumn = new DataGridViewCheckBoxColumn();
      ruleValueColumn = new DataGridViewTextBoxColumn();
      ruleActiveColumn = new DataGridViewCheckBoxColumn();
      bracketCharHeightTextBox = new TextBox();
      bracketFontTextBox = new TextBox();
      symbolCharHeightTextBox = new TextBox();
      symbolFontTextBox = new TextBox();
      openIniFileButton = new Button();
      mainSymbolAsEmptyCheckBox = new CheckBox();
      folderBrowserDialog = new FolderBrowserDialog();
      headerPanel = new Panel();
      footerPanel = new Panel();
      mainPanel = new Panel();
      helpButton = new Button();
      tabControl = new TabControl();
      rulesTab = new TabPage();
      unitsGroup = new GroupBox();
      savePositionCheckBox = new CheckBox();
      scanInFirstViewCheckBox = new CheckBox();
      unitLabel = new Label();
      sortRzLabel = new Label();
      sortRzComboBox = new ComboBox();
      sortRaLabel = new Label();
      sortRaComboBox = new ComboBox();
      symbolLayerTextBox = new TextBox();
      useLayerCheckBox = new CheckBox();
      useAllSheetsCheckBox = new CheckBox();
      regenUpdateCheckBox = new CheckBox();
      sideRadioPanel = new Panel();
      optionsPanel = new Panel();
      sidesLabel = new Label();
      generalTab = new TabPage();
      optionsGroup = new GroupBox();
      bracketFontButton = new Button();
      pathLabel = new Label();
      iniLabel = new Label();
      mainSymbolButton = new Button();
      behaviourSymbolsGroup = new GroupBox();
      advancedGroup = new GroupBox();
      symbolFontButton = new Button();
      widthLabel = new Label();
      heightLabel = new Label();
      dataPathGroup = new GroupBox();
      logoBox = new PictureBox();
      roughnessSpacingGroup = new GroupBox();
      roughnessSpacingLabel = new Label();
      otherRoughnessGroup = new GroupBox();
      otherRoughnessLabel = new Label();
      samplingLengthGroup = new GroupBox();
      samplingLengthLabel = new Label();
      productionMethodGroup = new GroupBox();
      productionMethodLabel = new Label();
      materialRemovalAllowanceGroup = new GroupBox();
      materialRemovalAllowanceLabel = new Label();
      minRoughnessGroup = new GroupBox();
      minRoughnessLabel = new Label();
      maxRoughnessGroup = new GroupBox();
      maxRoughnessLabel = new Label();
      nameGroup = new GroupBox();
      advancedTab = new TabPage();
      edgeSpecificationsGroup = new GroupBox();
      edgeSpecificationsGrid = new DataGridView();
      edgeSpecificationNameColumn = new DataGridViewTextBoxColumn();
      edgeSpecificationValueColumn = new DataGridViewTextBoxColumn();
      fileGroup = new GroupBox();
      fileBrowseButton = new Button();
      dataPathTextBox = new TextBox();
      templateGroup = new GroupBox();
      iniFileCombo = new ComboBox();
      saveButton = new Button();
      cancelButton = new Button();
      statusLabel = new Label();
      previewPanel = new Panel();
      previewLabel = new Label();
      titleLabel = new Label();
      leftPanel = new Panel();
      rightPanel = new Panel();
      bottomPanel = new Panel();
      buttonFlowPanel = new FlowLayoutPanel();
      ((ISupportInitialize) roughnessSpacingGrid).BeginInit();
      ((ISupportInitialize) otherRoughnessGrid).BeginInit();
      ((ISupportInitialize) samplingLengthGrid).BeginInit();
      ((ISupportInitialize) productionMethodGrid).BeginInit();
      ((ISupportInitialize) materialRemovalAllowanceGrid).BeginInit();
      ((ISupportInitialize) minRoughnessGrid).BeginInit();
      ((ISupportInitialize) maxRoughnessGrid).BeginInit();
      ((ISupportInitialize) behaviourSymbolsGrid).BeginInit();
      headerPanel.SuspendLayout();
      footerPanel.SuspendLayout();
      mainPanel.SuspendLayout();
      tabControl.SuspendLayout();
      rulesTab.SuspendLayout();
      unitsGroup.SuspendLayout();
      sideRadioPanel.SuspendLayout();
      optionsPanel.SuspendLayout();
      generalTab.SuspendLayout();
      optionsGroup.SuspendLayout();
      behaviourSymbolsGroup.SuspendLayout();
      advancedGroup.SuspendLayout();
      dataPathGroup.SuspendLayout();
      ((ISupportInitialize) logoBox).BeginInit();
      roughnessSpacingGroup.SuspendLayout();
      otherRoughnessGroup.SuspendLayout();
      samplingLengthGroup.SuspendLayout();
      productionMethodGroup.SuspendLayout();
      materialRemovalAllowanceGroup.SuspendLayout();
      minRoughnessGroup.SuspendLayout();
      maxRoughnessGroup.SuspendLayout();
      nameGroup.SuspendLayout();
      advancedTab.SuspendLayout();
      edgeSpecificationsGroup.SuspendLayout();
      ((ISupportInitialize) edgeSpecificationsGrid).BeginInit();
      fileGroup.SuspendLayout();
      templateGroup.SuspendLayout();
      previewPanel.SuspendLayout();
      rightPanel.SuspendLayout();
      buttonFlowPanel.SuspendLayout();
      SuspendLayout();
      openFileDialog.FileName = "VIRs86EsVq.txt";
      componentResourceManager.ApplyResources(openFileDialog, "VIRs86EsVq.DialogFileName");
      toolTip.AutomaticDelay = 100;
      toolTip.AutoPopDelay = 8000;
      toolTip.InitialDelay = 100;
      toolTip.IsBalloon = true;
      toolTip.ReshowDelay = 20;
      toolTip.ToolTipIcon = ToolTipIcon.Info;
      toolTip.ToolTipTitle = "SOLIDWORKS Surface Finish Callout Support";
      componentResourceManager.ApplyResources(topRadio, "Ue571CwLMR");
      topRadio.Name = "Ue571CwLMR";
      topRadio.TabStop = true;
      toolTip.SetToolTip(topRadio, componentResourceManager.GetString("Ue571CwLMR.ToolTip"));
      topRadio.UseVisualStyleBackColor = true;
      componentResourceManager.ApplyResources(bottomRadio, "AbR7sq6SpM");
      bottomRadio.Name = "AbR7sq6SpM";
      bottomRadio.TabStop = true;
      toolTip.SetToolTip(bottomRadio, componentResourceManager.GetString("AbR7sq6SpM.ToolTip"));
      bottomRadio.UseVisualStyleBackColor = true;
      componentResourceManager.ApplyResources(leftRadio, "YSS77genfl");
      leftRadio.Name = "YSS77genfl";
      leftRadio.TabStop = true;
      toolTip.SetToolTip(leftRadio, componentResourceManager.GetString("YSS77genfl.ToolTip"));
      leftRadio.UseVisualStyleBackColor = true;
      componentResourceManager.ApplyResources(rightRadio, "s6c7CGLwad");
      rightRadio.Name = "s6c7CGLwad";
      rightRadio.TabStop = true;
      toolTip.SetToolTip(rightRadio, componentResourceManager.GetString("s6c7CGLwad.ToolTip"));
      rightRadio.UseVisualStyleBackColor = true;
      componentResourceManager.ApplyResources(disableGroupsBox, "A3n7XdlflF");
      disableGroupsBox.Name = "A3n7XdlflF";
      toolTip.SetToolTip(disableGroupsBox, componentResourceManager.GetString("A3n7XdlflF.ToolTip"));
      disableGroupsBox.UseVisualStyleBackColor = true;
      disableGroupsBox.CheckedChanged += new EventHandler(OnDisableGroupsChanged);
      componentResourceManager.ApplyResources(countTextBox, "KDu67RZCbh");
      countTextBox.Name = "KDu67RZCbh";
      toolTip.SetToolTip(countTextBox, componentResourceManager.GetString("KDu67RZCbh.ToolTip"));
      roughnessSpacingGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
      roughnessSpacingGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells;
      roughnessSpacingGrid.BackgroundColor = SystemColors.Control;
      roughnessSpacingGrid.BorderStyle = BorderStyle.None;
      roughnessSpacingGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single;
      roughnessSpacingGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      roughnessSpacingGrid.Columns.AddRange(new DataGridViewColumn[2]
      {
        roughnessSpacingNameColumn,
        roughnessSpacingValueColumn
      });
      roughnessSpacingGrid.Cursor = Cursors.Default;
      roughnessSpacingGrid.EditMode = DataGridViewEditMode.EditOnEnter;
      roughnessSpacingGrid.GridColor = Color.Black;
      componentResourceManager.ApplyResources(roughnessSpacingGrid, "XfA6XKYNUY");
      roughnessSpacingGrid.MultiSelect = false;
      roughnessSpacingGrid.Name = "XfA6XKYNUY";
      roughnessSpacingGrid.RowHeadersVisible = false;
      roughnessSpacingGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;
      roughnessSpacingGrid.RowTemplate.Height = 20;
      roughnessSpacingGrid.SelectionMode = DataGridViewSelectionMode.CellSelect;
      toolTip.SetToolTip(roughnessSpacingGrid, componentResourceManager.GetString("XfA6XKYNUY.ToolTip"));
      roughnessSpacingGrid.CellBeginEdit += new DataGridViewCellCancelEventHandler(AutoNumberRoughnessSpacingGrid);
      roughnessSpacingGrid.CellEndEdit += new DataGridViewCellEventHandler(CleanRoughnessSpacingGridOnEndEdit);
      dataGridViewCellStyle1.BackColor = Color.Silver;
      roughnessSpacingNameColumn.DefaultCellStyle = dataGridViewCellStyle1;
      componentResourceManager.ApplyResources(roughnessSpacingNameColumn, "V3M6SW4KwF");
      roughnessSpacingNameColumn.Name = "V3M6SW4KwF";
      roughnessSpacingNameColumn.ReadOnly = true;
      componentResourceManager.ApplyResources(roughnessSpacingValueColumn, "hZw6Idmvn3");
      roughnessSpacingValueColumn.Name = "hZw6Idmvn3";
      otherRoughnessGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
      otherRoughnessGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells;
      otherRoughnessGrid.BackgroundColor = SystemColors.Control;
      otherRoughnessGrid.BorderStyle = BorderStyle.None;
      otherRoughnessGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single;
      otherRoughnessGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      otherRoughnessGrid.Columns.AddRange(new DataGridViewColumn[2]
      {
        otherRoughnessNameColumn,
        otherRoughnessValueColumn
      });
      otherRoughnessGrid.Cursor = Cursors.Default;
      otherRoughnessGrid.EditMode = DataGridViewEditMode.EditOnEnter;
      otherRoughnessGrid.GridColor = Color.Black;
      componentResourceManager.ApplyResources(otherRoughnessGrid, "Deg6dqa9Nd");
      otherRoughnessGrid.MultiSelect = false;
      otherRoughnessGrid.Name = "Deg6dqa9Nd";
      otherRoughnessGrid.RowHeadersVisible = false;
      otherRoughnessGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;
      otherRoughnessGrid.RowTemplate.Height = 20;
      otherRoughnessGrid.SelectionMode = DataGridViewSelectionMode.CellSelect;
      toolTip.SetToolTip(otherRoughnessGrid, componentResourceManager.GetString("Deg6dqa9Nd.ToolTip"));
      otherRoughnessGrid.CellBeginEdit += new DataGridViewCellCancelEventHandler(AutoNumberOtherRoughnessGrid);
      otherRoughnessGrid.CellEndEdit += new DataGridViewCellEventHandler(CleanOtherRoughnessGridOnEndEdit);
      dataGridViewCellStyle2.BackColor = Color.Silver;
      otherRoughnessNameColumn.DefaultCellStyle = dataGridViewCellStyle2;
      componentResourceManager.ApplyResources(otherRoughnessNameColumn, "LXG64KhNQP");
      otherRoughnessNameColumn.Name = "LXG64KhNQP";
      otherRoughnessNameColumn.ReadOnly = true;
      componentResourceManager.ApplyResources(otherRoughnessValueColumn, "oOj6f8RPwA");
      otherRoughnessValueColumn.Name = "oOj6f8RPwA";
      samplingLengthGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
      samplingLengthGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells;
      samplingLengthGrid.BackgroundColor = SystemColors.Control;
      samplingLengthGrid.BorderStyle = BorderStyle.None;
      samplingLengthGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single;
      samplingLengthGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      samplingLengthGrid.Columns.AddRange(new DataGridViewColumn[2]
      {
        samplingLengthNameColumn,
        samplingLengthValueColumn
      });
      samplingLengthGrid.Cursor = Cursors.Default;
      samplingLengthGrid.EditMode = DataGridViewEditMode.EditOnEnter;
      samplingLengthGrid.GridColor = Color.Black;
      componentResourceManager.ApplyResources(samplingLengthGrid, "e0j6RXkVUZ");
      samplingLengthGrid.MultiSelect = false;
      samplingLengthGrid.Name = "e0j6RXkVUZ";
      samplingLengthGrid.RowHeadersVisible = false;
      samplingLengthGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;
      samplingLengthGrid.RowTemplate.Height = 20;
      samplingLengthGrid.SelectionMode = DataGridViewSelectionMode.CellSelect;
      toolTip.SetToolTip(samplingLengthGrid, componentResourceManager.GetString("e0j6RXkVUZ.ToolTip"));
      samplingLengthGrid.CellBeginEdit += new DataGridViewCellCancelEventHandler(AutoNumberSamplingLengthGrid);
      samplingLengthGrid.CellEndEdit += new DataGridViewCellEventHandler(CleanSamplingLengthGridOnEndEdit);
      dataGridViewCellStyle3.BackColor = Color.Silver;
      samplingLengthNameColumn.DefaultCellStyle = dataGridViewCellStyle3;
      componentResourceManager.ApplyResources(samplingLengthNameColumn, "jIg65qFWw6");
      samplingLengthNameColumn.Name = "jIg65qFWw6";
      samplingLengthNameColumn.ReadOnly = true;
      componentResourceManager.ApplyResources(samplingLengthValueColumn, "lDh6wdiEVo");
      samplingLengthValueColumn.Name = "lDh6wdiEVo";
      productionMethodGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
      productionMethodGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells;
      productionMethodGrid.BackgroundColor = SystemColors.Control;
      productionMethodGrid.BorderStyle = BorderStyle.None;
      productionMethodGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single;
      productionMethodGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      productionMethodGrid.Columns.AddRange(new DataGridViewColumn[2]
      {
        productionMethodNameColumn,
        productionMethodValueColumn
      });
      productionMethodGrid.Cursor = Cursors.Default;
      productionMethodGrid.EditMode = DataGridViewEditMode.EditOnEnter;
      productionMethodGrid.GridColor = Color.Black;
      componentResourceManager.ApplyResources(productionMethodGrid, "KHJ6n6KSb5");
      productionMethodGrid.MultiSelect = false;
      productionMethodGrid.Name = "KHJ6n6KSb5";
      productionMethodGrid.RowHeadersVisible = false;
      productionMethodGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;
      productionMethodGrid.RowTemplate.Height = 20;
      productionMethodGrid.SelectionMode = DataGridViewSelectionMode.CellSelect;
      toolTip.SetToolTip(productionMethodGrid, componentResourceManager.GetString("KHJ6n6KSb5.ToolTip"));
      productionMethodGrid.CellBeginEdit += new DataGridViewCellCancelEventHandler(AutoNumberProductionMethodGrid);
      productionMethodGrid.CellEndEdit += new DataGridViewCellEventHandler(CleanProductionMethodGridOnEndEdit);
      dataGridViewCellStyle4.BackColor = Color.Silver;
      productionMethodNameColumn.DefaultCellStyle = dataGridViewCellStyle4;
      componentResourceManager.ApplyResources(productionMethodNameColumn, "trT6FoWJbI");
      productionMethodNameColumn.Name = "trT6FoWJbI";
      productionMethodNameColumn.ReadOnly = true;
      componentResourceManager.ApplyResources(productionMethodValueColumn, "DTq6ALdj9J");
      productionMethodValueColumn.Name = "DTq6ALdj9J";
      materialRemovalAllowanceGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
      materialRemovalAllowanceGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells;
      materialRemovalAllowanceGrid.BackgroundColor = SystemColors.Control;
      materialRemovalAllowanceGrid.BorderStyle = BorderStyle.None;
      materialRemovalAllowanceGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single;
      materialRemovalAllowanceGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      materialRemovalAllowanceGrid.Columns.AddRange(new DataGridViewColumn[2]
      {
        materialRemovalAllowanceNameColumn,
        materialRemovalAllowanceValueColumn
      });
      materialRemovalAllowanceGrid.Cursor = Cursors.Default;
      materialRemovalAllowanceGrid.EditMode = DataGridViewEditMode.EditOnEnter;
      materialRemovalAllowanceGrid.GridColor = Color.Black;
      componentResourceManager.ApplyResources(materialRemovalAllowanceGrid, "k296NhLRM9");
      materialRemovalAllowanceGrid.MultiSelect = false;
      materialRemovalAllowanceGrid.Name = "k296NhLRM9";
      materialRemovalAllowanceGrid.RowHeadersVisible = false;
      materialRemovalAllowanceGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;
      materialRemovalAllowanceGrid.RowTemplate.Height = 20;
      materialRemovalAllowanceGrid.SelectionMode = DataGridViewSelectionMode.CellSelect;
      toolTip.SetToolTip(materialRemovalAllowanceGrid, componentResourceManager.GetString("k296NhLRM9.ToolTip"));
      materialRemovalAllowanceGrid.CellBeginEdit += new DataGridViewCellCancelEventHandler(AutoNumberMaterialRemovalAllowanceGrid);
      materialRemovalAllowanceGrid.CellEndEdit += new DataGridViewCellEventHandler(CleanMaterialRemovalAllowanceGridOnEndEdit);
      dataGridViewCellStyle5.BackColor = Color.Silver;
      materialRemovalAllowanceNameColumn.DefaultCellStyle = dataGridViewCellStyle5;
      componentResourceManager.ApplyResources(materialRemovalAllowanceNameColumn, "kT56iQyj9T");
      materialRemovalAllowanceNameColumn.Name = "kT56iQyj9T";
      materialRemovalAllowanceNameColumn.ReadOnly = true;
      componentResourceManager.ApplyResources(materialRemovalAllowanceValueColumn, "imJ62wNvYf");
      materialRemovalAllowanceValueColumn.Name = "imJ62wNvYf";
      minRoughnessGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
      minRoughnessGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells;
      minRoughnessGrid.BackgroundColor = SystemColors.Control;
      minRoughnessGrid.BorderStyle = BorderStyle.None;
      minRoughnessGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single;
      minRoughnessGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      minRoughnessGrid.Columns.AddRange(new DataGridViewColumn[2]
      {
        minRoughnessNameColumn,
        minRoughnessValueColumn
      });
      minRoughnessGrid.Cursor = Cursors.Default;
      minRoughnessGrid.EditMode = DataGridViewEditMode.EditOnEnter;
      minRoughnessGrid.GridColor = Color.Black;
      componentResourceManager.ApplyResources(minRoughnessGrid, "pSa6EBUApR");
      minRoughnessGrid.MultiSelect = false;
      minRoughnessGrid.Name = "pSa6EBUApR";
      minRoughnessGrid.RowHeadersVisible = false;
      minRoughnessGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;
      minRoughnessGrid.RowTemplate.Height = 20;
      minRoughnessGrid.SelectionMode = DataGridViewSelectionMode.CellSelect;
      toolTip.SetToolTip(minRoughnessGrid, componentResourceManager.GetString("pSa6EBUApR.ToolTip"));
      minRoughnessGrid.CellBeginEdit += new DataGridViewCellCancelEventHandler(AutoNumberMinRoughnessGrid);
      minRoughnessGrid.CellEndEdit += new DataGridViewCellEventHandler(CleanMinRoughnessGridOnEndEdit);
      dataGridViewCellStyle6.BackColor = Color.Silver;
      minRoughnessNameColumn.DefaultCellStyle = dataGridViewCellStyle6;
      componentResourceManager.ApplyResources(minRoughnessNameColumn, "Ysh6cgS5h3");
      minRoughnessNameColumn.Name = "Ysh6cgS5h3";
      minRoughnessNameColumn.ReadOnly = true;
      componentResourceManager.ApplyResources(minRoughnessValueColumn, "sgt6l6G9xc");
      minRoughnessValueColumn.Name = "sgt6l6G9xc";
      maxRoughnessGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
      maxRoughnessGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells;
      maxRoughnessGrid.BackgroundColor = SystemColors.Control;
      maxRoughnessGrid.BorderStyle = BorderStyle.None;
      maxRoughnessGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single;
      maxRoughnessGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      maxRoughnessGrid.Columns.AddRange(new DataGridViewColumn[2]
      {
        maxRoughnessNameColumn,
        maxRoughnessValueColumn
      });
      maxRoughnessGrid.Cursor = Cursors.Default;
      maxRoughnessGrid.EditMode = DataGridViewEditMode.EditOnEnter;
      maxRoughnessGrid.GridColor = Color.Black;
      componentResourceManager.ApplyResources(maxRoughnessGrid, "Oym6tImo1H");
      maxRoughnessGrid.MultiSelect = false;
      maxRoughnessGrid.Name = "Oym6tImo1H";
      maxRoughnessGrid.RowHeadersVisible = false;
      maxRoughnessGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;
      maxRoughnessGrid.RowTemplate.Height = 20;
      maxRoughnessGrid.SelectionMode = DataGridViewSelectionMode.CellSelect;
      toolTip.SetToolTip(maxRoughnessGrid, componentResourceManager.GetString("Oym6tImo1H.ToolTip"));
      maxRoughnessGrid.CellBeginEdit += new DataGridViewCellCancelEventHandler(AutoNumberMaxRoughnessGrid);
      maxRoughnessGrid.CellEndEdit += new DataGridViewCellEventHandler(CleanMaxRoughnessGridOnEndEdit);
      dataGridViewCellStyle7.BackColor = Color.Silver;
      maxRoughnessNameColumn.DefaultCellStyle = dataGridViewCellStyle7;
      componentResourceManager.ApplyResources(maxRoughnessNameColumn, "wqK6DUyJPo");
      maxRoughnessNameColumn.Name = "wqK6DUyJPo";
      maxRoughnessNameColumn.ReadOnly = true;
      componentResourceManager.ApplyResources(maxRoughnessValueColumn, "l3U60UMrEL");
      maxRoughnessValueColumn.Name = "l3U60UMrEL";
      behaviourSymbolsGrid.AllowUserToDeleteRows = false;
      behaviourSymbolsGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
      behaviourSymbolsGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells;
      behaviourSymbolsGrid.BackgroundColor = SystemColors.Control;
      behaviourSymbolsGrid.BorderStyle = BorderStyle.None;
      behaviourSymbolsGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single;
      behaviourSymbolsGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      behaviourSymbolsGrid.Columns.AddRange(new DataGridViewColumn[10]
      {
        ruleNameColumn,
        ruleTypeColumn,
        ruleMinColumn,
        ruleMaxColumn,
        ruleUnitColumn,
        ruleNoteColumn,
        ruleSurfaceColumn,
        ruleEnabledColumn,
        ruleValueColumn,
        ruleActiveColumn
      });
      behaviourSymbolsGrid.Cursor = Cursors.Default;
      componentResourceManager.ApplyResources(behaviourSymbolsGrid, "x2Z6sJA5jx");
      behaviourSymbolsGrid.GridColor = Color.Black;
      behaviourSymbolsGrid.MultiSelect = false;
      behaviourSymbolsGrid.Name = "x2Z6sJA5jx";
      behaviourSymbolsGrid.RowTemplate.Height = 20;
      behaviourSymbolsGrid.SelectionMode = DataGridViewSelectionMode.CellSelect;
      toolTip.SetToolTip(behaviourSymbolsGrid, componentResourceManager.GetString("x2Z6sJA5jx.ToolTip"));
      behaviourSymbolsGrid.CellContentClick += new DataGridViewCellEventHandler(OnBehaviourCellContentClick);
      behaviourSymbolsGrid.CellValueChanged += new DataGridViewCellEventHandler(OnBehaviourCellValueChanged);
      ruleNameColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
      componentResourceManager.ApplyResources(ruleNameColumn, "jaw7hFm4aL");
      ruleNameColumn.Name = "jaw7hFm4aL";
      ruleTypeColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
      componentResourceManager.ApplyResources(ruleTypeColumn, "ck97El3uRZ");
      ruleTypeColumn.Items.AddRange(new object[13]
      {
        (object) "0 mm",
        (object) "0.25 mm",
        (object) "0.5 mm",
        (object) "0.75 mm",
        (object) "1 mm",
        (object) "1.25 mm",
        (object) "1.5 mm",
        (object) "2 mm",
        (object) "3 mm",
        (object) "4 mm",
        (object) "5 mm",
        (object) "6 mm",
        (object) "7 mm"
      });
      ruleTypeColumn.Name = "ck97El3uRZ";
      ruleTypeColumn.Resizable = DataGridViewTriState.True;
      ruleTypeColumn.SortMode = DataGridViewColumnSortMode.Automatic;
      ruleMinColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
      componentResourceManager.ApplyResources(ruleMinColumn, "LZG7c5raXq");
      ruleMinColumn.Name = "LZG7c5raXq";
      ruleMaxColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
      componentResourceManager.ApplyResources(ruleMaxColumn, "dEH7lSOXWX");
      ruleMaxColumn.Name = "dEH7lSOXWX";
      ruleUnitColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
      componentResourceManager.ApplyResources(ruleUnitColumn, "SE97YAaWPe");
      ruleUnitColumn.Name = "SE97YAaWPe";
      ruleNoteColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
      componentResourceManager.ApplyResources(ruleNoteColumn, "mZf7aSKTbI");
      ruleNoteColumn.Name = "mZf7aSKTbI";
      ruleSurfaceColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
      componentResourceManager.ApplyResources(ruleSurfaceColumn, "Bgq7tVejwD");
      ruleSurfaceColumn.Items.AddRange(new object[2]
      {
        (object) "inherit",
        (object) "isotropic"
      });
      ruleSurfaceColumn.Name = "Bgq7tVejwD";
      ruleSurfaceColumn.Resizable = DataGridViewTriState.True;
      ruleSurfaceColumn.SortMode = DataGridViewColumnSortMode.Automatic;
      ruleEnabledColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
      componentResourceManager.ApplyResources(ruleEnabledColumn, "eME7DfJIfy");
      ruleEnabledColumn.Name = "eME7DfJIfy";
      ruleValueColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
      componentResourceManager.ApplyResources(ruleValueColumn, "Net70TQQ9H");
      ruleValueColumn.Name = "Net70TQQ9H";
      ruleActiveColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
      componentResourceManager.ApplyResources(ruleActiveColumn, "abd7gB0CRj");
      ruleActiveColumn.Name = "abd7gB0CRj";
      componentResourceManager.ApplyResources(bracketCharHeightTextBox, "yvm6M3sTRp");
      bracketCharHeightTextBox.Name = "yvm6M3sTRp";
      bracketCharHeightTextBox.ReadOnly = true;
      toolTip.SetToolTip(bracketCharHeightTextBox, componentResourceManager.GetString("yvm6M3sTRp.ToolTip"));
      componentResourceManager.ApplyResources(bracketFontTextBox, "mik63ruOhW");
      bracketFontTextBox.Name = "mik63ruOhW";
      bracketFontTextBox.ReadOnly = true;
      toolTip.SetToolTip(bracketFontTextBox, componentResourceManager.GetString("mik63ruOhW.ToolTip"));
      componentResourceManager.ApplyResources(symbolCharHeightTextBox, "AKy6j1IclF");
      symbolCharHeightTextBox.Name = "AKy6j1IclF";
      symbolCharHeightTextBox.ReadOnly = true;
      toolTip.SetToolTip(symbolCharHeightTextBox, componentResourceManager.GetString("AKy6j1IclF.ToolTip"));
      componentResourceManager.ApplyResources(symbolFontTextBox, "XEm6pD2f3S");
      symbolFontTextBox.Name = "XEm6pD2f3S";
      symbolFontTextBox.ReadOnly = true;
      toolTip.SetToolTip(symbolFontTextBox, componentResourceManager.GetString("XEm6pD2f3S.ToolTip"));
      componentResourceManager.ApplyResources(openIniFileButton, "JR27uCiejS");
      openIniFileButton.Name = "JR27uCiejS";
      toolTip.SetToolTip(openIniFileButton, componentResourceManager.GetString("JR27uCiejS.ToolTip"));
      openIniFileButton.UseVisualStyleBackColor = true;
      openIniFileButton.Click += new EventHandler(OnOpenIniFileClick);
      componentResourceManager.ApplyResources(mainSymbolAsEmptyCheckBox, "l9w7v0s8lc");
      mainSymbolAsEmptyCheckBox.Name = "l9w7v0s8lc";
      toolTip.SetToolTip(mainSymbolAsEmptyCheckBox, componentResourceManager.GetString("l9w7v0s8lc.ToolTip"));
      mainSymbolAsEmptyCheckBox.UseVisualStyleBackColor = true;
      componentResourceManager.ApplyResources(headerPanel, "OcLsKuCoVh");
      headerPanel.Controls.Add(footerPanel);
      headerPanel.Name = "OcLsKuCoVh";
      componentResourceManager.ApplyResources(footerPanel, "IUKseZOG7X");
      footerPanel.Controls.Add(mainPanel);
      footerPanel.Controls.Add(previewPanel);
      footerPanel.Controls.Add(rightPanel);
      footerPanel.Name = "IUKseZOG7X";
      componentResourceManager.ApplyResources(mainPanel, "lGPsxdMpSv");
      mainPanel.BackColor = Color.WhiteSmoke;
      mainPanel.Controls.Add(helpButton);
      mainPanel.Controls.Add(tabControl);
      mainPanel.Controls.Add(fileGroup);
      mainPanel.Controls.Add(templateGroup);
      mainPanel.Controls.Add(saveButton);
      mainPanel.Controls.Add(cancelButton);
      mainPanel.Controls.Add(statusLabel);
      mainPanel.Name = "lGPsxdMpSv";
      componentResourceManager.ApplyResources(helpButton, "SpnsZhR6YW");
      helpButton.Name = "SpnsZhR6YW";
      helpButton.UseVisualStyleBackColor = true;
      helpButton.Click += new EventHandler(OnHelpLinkClick);
      componentResourceManager.ApplyResources(tabControl, "rZwsoA6f1n");
      tabControl.Controls.Add(rulesTab);
      tabControl.Controls.Add(generalTab);
      tabControl.Controls.Add(advancedTab);
      tabControl.Name = "rZwsoA6f1n";
      tabControl.SelectedIndex = 0;
      rulesTab.BackColor = Color.WhiteSmoke;
      rulesTab.Controls.Add(unitsGroup);
      componentResourceManager.ApplyResources(rulesTab, "EMC7i68y2v");
      rulesTab.Name = "EMC7i68y2v";
      componentResourceManager.ApplyResources(unitsGroup, "jkH6GEJXsQ");
      unitsGroup.BackColor = Color.WhiteSmoke;
      unitsGroup.Controls.Add(savePositionCheckBox);
      unitsGroup.Controls.Add(scanInFirstViewCheckBox);
      unitsGroup.Controls.Add(unitLabel);
      unitsGroup.Controls.Add(sortRzLabel);
      unitsGroup.Controls.Add(sortRzComboBox);
      unitsGroup.Controls.Add(sortRaLabel);
      unitsGroup.Controls.Add(sortRaComboBox);
      unitsGroup.Controls.Add(symbolLayerTextBox);
      unitsGroup.Controls.Add(useLayerCheckBox);
      unitsGroup.Controls.Add(useAllSheetsCheckBox);
      unitsGroup.Controls.Add(regenUpdateCheckBox);
      unitsGroup.Controls.Add(sideRadioPanel);
      unitsGroup.Controls.Add(optionsPanel);
      unitsGroup.Controls.Add(sidesLabel);
      unitsGroup.Controls.Add(disableGroupsBox);
      unitsGroup.FlatStyle = FlatStyle.System;
      unitsGroup.Name = "jkH6GEJXsQ";
      unitsGroup.TabStop = false;
      componentResourceManager.ApplyResources(savePositionCheckBox, "s8J72qUwA5");
      savePositionCheckBox.Name = "s8J72qUwA5";
      savePositionCheckBox.UseVisualStyleBackColor = true;
      componentResourceManager.ApplyResources(scanInFirstViewCheckBox, "WQ87nFi7iR");
      scanInFirstViewCheckBox.Name = "WQ87nFi7iR";
      scanInFirstViewCheckBox.UseVisualStyleBackColor = true;
      componentResourceManager.ApplyResources(unitLabel, "iY56yRNhok");
      unitLabel.FlatStyle = FlatStyle.System;
      unitLabel.Name = "iY56yRNhok";
      componentResourceManager.ApplyResources(sortRzLabel, "j6D6Kmx4vC");
      sortRzLabel.FlatStyle = FlatStyle.System;
      sortRzLabel.Name = "j6D6Kmx4vC";
      componentResourceManager.ApplyResources(sortRzComboBox, "sv26eYVHg8");
      sortRzComboBox.FormattingEnabled = true;
      sortRzComboBox.Items.AddRange(new object[10]
      {
        (object) componentResourceManager.GetString("sv26eYVHg8.Items"),
        (object) componentResourceManager.GetString("sv26eYVHg8.Items1"),
        (object) componentResourceManager.GetString("sv26eYVHg8.Items2"),
        (object) componentResourceManager.GetString("sv26eYVHg8.Items3"),
        (object) componentResourceManager.GetString("sv26eYVHg8.Items4"),
        (object) componentResourceManager.GetString("sv26eYVHg8.Items5"),
        (object) componentResourceManager.GetString("sv26eYVHg8.Items6"),
        (object) componentResourceManager.GetString("sv26eYVHg8.Items7"),
        (object) componentResourceManager.GetString("sv26eYVHg8.Items8"),
        (object) componentResourceManager.GetString("sv26eYVHg8.Items9")
      });
      sortRzComboBox.Name = "sv26eYVHg8";
      componentResourceManager.ApplyResources(sortRaLabel, "Yy56xIqmWS");
      sortRaLabel.FlatStyle = FlatStyle.System;
      sortRaLabel.Name = "Yy56xIqmWS";
      componentResourceManager.ApplyResources(sortRaComboBox, "o9l6ZC4p5u");
      sortRaComboBox.FormattingEnabled = true;
      sortRaComboBox.Items.AddRange(new object[10]
      {
        (object) componentResourceManager.GetString("o9l6ZC4p5u.Items"),
        (object) componentResourceManager.GetString("o9l6ZC4p5u.Items1"),
        (object) componentResourceManager.GetString("o9l6ZC4p5u.Items2"),
        (object) componentResourceManager.GetString("o9l6ZC4p5u.Items3"),
        (object) componentResourceManager.GetString("o9l6ZC4p5u.Items4"),
        (object) componentResourceManager.GetString("o9l6ZC4p5u.Items5"),
        (object) componentResourceManager.GetString("o9l6ZC4p5u.Items6"),
        (object) componentResourceManager.GetString("o9l6ZC4p5u.Items7"),
        (object) componentResourceManager.GetString("o9l6ZC4p5u.Items8"),
        (object) componentResourceManager.GetString("o9l6ZC4p5u.Items9")
      });
      sortRaComboBox.Name = "o9l6ZC4p5u";
      componentResourceManager.ApplyResources(symbolLayerTextBox, "A0P6oQ4BYv");
      symbolLayerTextBox.Name = "A0P6oQ4BYv";
      componentResourceManager.ApplyResources(useLayerCheckBox, "vbE69BpgNw");
      useLayerCheckBox.Name = "vbE69BpgNw";
      useLayerCheckBox.UseVisualStyleBackColor = true;
      componentResourceManager.ApplyResources(useAllSheetsCheckBox, "Agb6zyYSXS");
      useAllSheetsCheckBox.Name = "Agb6zyYSXS";
      useAllSheetsCheckBox.UseVisualStyleBackColor = true;
      componentResourceManager.ApplyResources(regenUpdateCheckBox, "Yj87HhpuTK");
      regenUpdateCheckBox.Name = "Yj87HhpuTK";
      regenUpdateCheckBox.UseVisualStyleBackColor = true;
      componentResourceManager.ApplyResources(sideRadioPanel, "JYW7PnQXEa");
      sideRadioPanel.Controls.Add(topRadio);
      sideRadioPanel.Controls.Add(bottomRadio);
      sideRadioPanel.Name = "JYW7PnQXEa";
      componentResourceManager.ApplyResources(optionsPanel, "gFG76A7hEw");
      optionsPanel.Controls.Add(leftRadio);
      optionsPanel.Controls.Add(rightRadio);
      optionsPanel.Name = "gFG76A7hEw";
      componentResourceManager.ApplyResources(sidesLabel, "IgE7Jj8Gim");
      sidesLabel.FlatStyle = FlatStyle.System;
      sidesLabel.Name = "IgE7Jj8Gim";
      generalTab.BackColor = Color.WhiteSmoke;
      generalTab.Controls.Add(optionsGroup);
      generalTab.Controls.Add(mainSymbolButton);
      generalTab.Controls.Add(behaviourSymbolsGroup);
      generalTab.Controls.Add(advancedGroup);
      generalTab.Controls.Add(dataPathGroup);
      generalTab.Controls.Add(nameGroup);
      componentResourceManager.ApplyResources(generalTab, "PCPs9YvTZL");
      generalTab.Name = "PCPs9YvTZL";
      componentResourceManager.ApplyResources(optionsGroup, "Tbe6g9e5B7");
      optionsGroup.BackColor = Color.WhiteSmoke;
      optionsGroup.Controls.Add(bracketFontButton);
      optionsGroup.Controls.Add(bracketCharHeightTextBox);
      optionsGroup.Controls.Add(bracketFontTextBox);
      optionsGroup.Controls.Add(pathLabel);
      optionsGroup.Controls.Add(iniLabel);
      optionsGroup.FlatStyle = FlatStyle.System;
      optionsGroup.Name = "Tbe6g9e5B7";
      optionsGroup.TabStop = false;
      componentResourceManager.ApplyResources(bracketFontButton, "Fo56vCIEls");
      bracketFontButton.Name = "Fo56vCIEls";
      bracketFontButton.UseVisualStyleBackColor = true;
      bracketFontButton.Click += new EventHandler(OnSecondaryFontClick);
      componentResourceManager.ApplyResources(pathLabel, "Lsn6beu9L3");
      pathLabel.Name = "Lsn6beu9L3";
      componentResourceManager.ApplyResources(iniLabel, "xPs6WA2dsr");
      iniLabel.Name = "xPs6WA2dsr";
      componentResourceManager.ApplyResources(mainSymbolButton, "NXn6P4XBKI");
      mainSymbolButton.Name = "NXn6P4XBKI";
      mainSymbolButton.UseVisualStyleBackColor = true;
      mainSymbolButton.Click += new EventHandler(OnEditMainSymbolClick);
      componentResourceManager.ApplyResources(behaviourSymbolsGroup, "bxk61SBvKn");
      behaviourSymbolsGroup.BackColor = Color.WhiteSmoke;
      behaviourSymbolsGroup.Controls.Add(behaviourSymbolsGrid);
      behaviourSymbolsGroup.FlatStyle = FlatStyle.System;
      behaviourSymbolsGroup.Name = "bxk61SBvKn";
      behaviourSymbolsGroup.TabStop = false;
      componentResourceManager.ApplyResources(advancedGroup, "ueZ6QXKRRc");
      advancedGroup.BackColor = Color.WhiteSmoke;
      advancedGroup.Controls.Add(symbolFontButton);
      advancedGroup.Controls.Add(symbolCharHeightTextBox);
      advancedGroup.Controls.Add(symbolFontTextBox);
      advancedGroup.Controls.Add(widthLabel);
      advancedGroup.Controls.Add(heightLabel);
      advancedGroup.FlatStyle = FlatStyle.System;
      advancedGroup.Name = "ueZ6QXKRRc";
      advancedGroup.TabStop = false;
      componentResourceManager.ApplyResources(symbolFontButton, "JFl6kyOhVV");
      symbolFontButton.Name = "JFl6kyOhVV";
      symbolFontButton.UseVisualStyleBackColor = true;
      symbolFontButton.Click += new EventHandler(OnPrimaryFontClick);
      componentResourceManager.ApplyResources(widthLabel, "zL36rXvkkH");
      widthLabel.Name = "zL36rXvkkH";
      componentResourceManager.ApplyResources(heightLabel, "AQo68MUGaZ");
      heightLabel.Name = "AQo68MUGaZ";
      componentResourceManager.ApplyResources(dataPathGroup, "otL6HdluDf");
      dataPathGroup.BackColor = Color.WhiteSmoke;
      dataPathGroup.Controls.Add(logoBox);
      dataPathGroup.Controls.Add(buttonFlowPanel);
      dataPathGroup.FlatStyle = FlatStyle.System;
      dataPathGroup.Name = "otL6HdluDf";
      dataPathGroup.TabStop = false;
      componentResourceManager.ApplyResources(logoBox, "TWTszXqksW");
      logoBox.Name = "TWTszXqksW";
      logoBox.TabStop = false;
      roughnessSpacingGroup.Controls.Add(roughnessSpacingLabel);
      roughnessSpacingGroup.Controls.Add(roughnessSpacingGrid);
      roughnessSpacingGroup.FlatStyle = FlatStyle.System;
      componentResourceManager.ApplyResources(roughnessSpacingGroup, "PvX6Crvw8O");
      roughnessSpacingGroup.Name = "PvX6Crvw8O";
      roughnessSpacingGroup.TabStop = false;
      componentResourceManager.ApplyResources(roughnessSpacingLabel, "fuE6JeXJs2");
      roughnessSpacingLabel.ForeColor = Color.Maroon;
      roughnessSpacingLabel.Name = "fuE6JeXJs2";
      otherRoughnessGroup.Controls.Add(otherRoughnessLabel);
      otherRoughnessGroup.Controls.Add(otherRoughnessGrid);
      otherRoughnessGroup.FlatStyle = FlatStyle.System;
      componentResourceManager.ApplyResources(otherRoughnessGroup, "sqE6qyvTGU");
      otherRoughnessGroup.Name = "sqE6qyvTGU";
      otherRoughnessGroup.TabStop = false;
      componentResourceManager.ApplyResources(otherRoughnessLabel, "OAq6m28LCG");
      otherRoughnessLabel.ForeColor = Color.Maroon;
      otherRoughnessLabel.Name = "OAq6m28LCG";
      samplingLengthGroup.Controls.Add(samplingLengthLabel);
      samplingLengthGroup.Controls.Add(samplingLengthGrid);
      samplingLengthGroup.FlatStyle = FlatStyle.System;
      componentResourceManager.ApplyResources(samplingLengthGroup, "w1U6UwZFfT");
      samplingLengthGroup.Name = "w1U6UwZFfT";
      samplingLengthGroup.TabStop = false;
      componentResourceManager.ApplyResources(samplingLengthLabel, "Wub6BLKtFr");
      samplingLengthLabel.ForeColor = Color.Maroon;
      samplingLengthLabel.Name = "Wub6BLKtFr";
      productionMethodGroup.Controls.Add(productionMethodLabel);
      productionMethodGroup.Controls.Add(productionMethodGrid);
      productionMethodGroup.FlatStyle = FlatStyle.System;
      componentResourceManager.ApplyResources(productionMethodGroup, "MQ76OqTgFh");
      productionMethodGroup.Name = "MQ76OqTgFh";
      productionMethodGroup.TabStop = false;
      componentResourceManager.ApplyResources(productionMethodLabel, "G6M6VXggDc");
      productionMethodLabel.ForeColor = Color.Maroon;
      productionMethodLabel.Name = "G6M6VXggDc";
      materialRemovalAllowanceGroup.Controls.Add(materialRemovalAllowanceLabel);
      materialRemovalAllowanceGroup.Controls.Add(materialRemovalAllowanceGrid);
      materialRemovalAllowanceGroup.FlatStyle = FlatStyle.System;
      componentResourceManager.ApplyResources(materialRemovalAllowanceGroup, "tGW6Lps0qD");
      materialRemovalAllowanceGroup.Name = "tGW6Lps0qD";
      materialRemovalAllowanceGroup.TabStop = false;
      componentResourceManager.ApplyResources(materialRemovalAllowanceLabel, "DDW6TQjZvN");
      materialRemovalAllowanceLabel.ForeColor = Color.Maroon;
      materialRemovalAllowanceLabel.Name = "DDW6TQjZvN";
      minRoughnessGroup.Controls.Add(minRoughnessLabel);
      minRoughnessGroup.Controls.Add(minRoughnessGrid);
      minRoughnessGroup.FlatStyle = FlatStyle.System;
      componentResourceManager.ApplyResources(minRoughnessGroup, "xZF6uaOQ4S");
      minRoughnessGroup.Name = "xZF6uaOQ4S";
      minRoughnessGroup.TabStop = false;
      componentResourceManager.ApplyResources(minRoughnessLabel, "mVV6hrghuY");
      minRoughnessLabel.ForeColor = Color.Maroon;
      minRoughnessLabel.Name = "mVV6hrghuY";
      maxRoughnessGroup.Controls.Add(maxRoughnessLabel);
      maxRoughnessGroup.Controls.Add(maxRoughnessGrid);
      maxRoughnessGroup.FlatStyle = FlatStyle.System;
      componentResourceManager.ApplyResources(maxRoughnessGroup, "Dr46Y2tmfx");
      maxRoughnessGroup.Name = "Dr46Y2tmfx";
      maxRoughnessGroup.TabStop = false;
      componentResourceManager.ApplyResources(maxRoughnessLabel, "fIk6aLD4OD");
      maxRoughnessLabel.ForeColor = Color.Maroon;
      maxRoughnessLabel.Name = "fIk6aLD4OD";
      componentResourceManager.ApplyResources(nameGroup, "fRr66rrOtZ");
      nameGroup.BackColor = Color.WhiteSmoke;
      nameGroup.Controls.Add(mainSymbolAsEmptyCheckBox);
      nameGroup.Controls.Add(countTextBox);
      nameGroup.FlatStyle = FlatStyle.System;
      nameGroup.Name = "fRr66rrOtZ";
      nameGroup.TabStop = false;
      advancedTab.BackColor = Color.WhiteSmoke;
      advancedTab.Controls.Add(edgeSpecificationsGroup);
      componentResourceManager.ApplyResources(advancedTab, "v1O7F6HgFB");
      advancedTab.Name = "v1O7F6HgFB";
      componentResourceManager.ApplyResources(edgeSpecificationsGroup, "Pir7ANIlWp");
      edgeSpecificationsGroup.BackColor = Color.WhiteSmoke;
      edgeSpecificationsGroup.Controls.Add(edgeSpecificationsGrid);
      edgeSpecificationsGroup.FlatStyle = FlatStyle.System;
      edgeSpecificationsGroup.Name = "Pir7ANIlWp";
      edgeSpecificationsGroup.TabStop = false;
      edgeSpecificationsGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
      edgeSpecificationsGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells;
      edgeSpecificationsGrid.BackgroundColor = SystemColors.Control;
      edgeSpecificationsGrid.BorderStyle = BorderStyle.None;
      edgeSpecificationsGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single;
      edgeSpecificationsGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      edgeSpecificationsGrid.Columns.AddRange(new DataGridViewColumn[2]
      {
        edgeSpecificationNameColumn,
        edgeSpecificationValueColumn
      });
      edgeSpecificationsGrid.Cursor = Cursors.Default;
      edgeSpecificationsGrid.EditMode = DataGridViewEditMode.EditOnEnter;
      edgeSpecificationsGrid.GridColor = Color.Black;
      componentResourceManager.ApplyResources(edgeSpecificationsGrid, "vmG7LO6brI");
      edgeSpecificationsGrid.MultiSelect = false;
      edgeSpecificationsGrid.Name = "vmG7LO6brI";
      edgeSpecificationsGrid.RowHeadersVisible = false;
      edgeSpecificationsGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;
      edgeSpecificationsGrid.RowTemplate.Height = 20;
      edgeSpecificationsGrid.SelectionMode = DataGridViewSelectionMode.CellSelect;
      edgeSpecificationsGrid.CellBeginEdit += new DataGridViewCellCancelEventHandler(AssignRowNumber);
      edgeSpecificationsGrid.CellEndEdit += new DataGridViewCellEventHandler(RenumberRows);
      dataGridViewCellStyle8.BackColor = Color.Silver;
      edgeSpecificationNameColumn.DefaultCellStyle = dataGridViewCellStyle8;
      componentResourceManager.ApplyResources(edgeSpecificationNameColumn, "vDu7TvS0LX");
      edgeSpecificationNameColumn.Name = "vDu7TvS0LX";
      edgeSpecificationNameColumn.ReadOnly = true;
      componentResourceManager.ApplyResources(edgeSpecificationValueColumn, "Dw67NFFAy3");
      edgeSpecificationValueColumn.Name = "Dw67NFFAy3";
      componentResourceManager.ApplyResources(fileGroup, "y5X7SUXvW0");
      fileGroup.BackColor = Color.WhiteSmoke;
      fileGroup.Controls.Add(fileBrowseButton);
      fileGroup.Controls.Add(dataPathTextBox);
      fileGroup.FlatStyle = FlatStyle.System;
      fileGroup.Name = "y5X7SUXvW0";
      fileGroup.TabStop = false;
      componentResourceManager.ApplyResources(fileBrowseButton, "Cf47IyekDK");
      fileBrowseButton.Name = "Cf47IyekDK";
      fileBrowseButton.UseVisualStyleBackColor = true;
      fileBrowseButton.Click += new EventHandler(BrowseDataPath);
      componentResourceManager.ApplyResources(dataPathTextBox, "CYw7qnDSqy");
      dataPathTextBox.Name = "CYw7qnDSqy";
      componentResourceManager.ApplyResources(templateGroup, "Wwd7mO4Ho1");
      templateGroup.BackColor = Color.WhiteSmoke;
      templateGroup.Controls.Add(openIniFileButton);
      templateGroup.Controls.Add(iniFileCombo);
      templateGroup.FlatStyle = FlatStyle.System;
      templateGroup.Name = "Wwd7mO4Ho1";
      templateGroup.TabStop = false;
      componentResourceManager.ApplyResources(iniFileCombo, "lfc7djyWcZ");
      iniFileCombo.DropDownStyle = ComboBoxStyle.DropDownList;
      iniFileCombo.FormattingEnabled = true;
      iniFileCombo.Name = "lfc7djyWcZ";
      iniFileCombo.SelectedValueChanged += new EventHandler(ConfirmIniChange);
      componentResourceManager.ApplyResources(saveButton, "Wa274s7KCL");
      saveButton.Name = "Wa274s7KCL";
      saveButton.UseVisualStyleBackColor = true;
      saveButton.Click += new EventHandler(SaveAndReloadOptions);
      componentResourceManager.ApplyResources(cancelButton, "CL87fWC82D");
      cancelButton.Name = "CL87fWC82D";
      cancelButton.UseVisualStyleBackColor = true;
      cancelButton.Click += new EventHandler(OnCloseClicked);
      componentResourceManager.ApplyResources(statusLabel, "BaU7U52stA");
      statusLabel.BackColor = Color.WhiteSmoke;
      statusLabel.FlatStyle = FlatStyle.System;
      statusLabel.ForeColor = Color.DarkRed;
      statusLabel.Name = "BaU7U52stA";
      componentResourceManager.ApplyResources(previewPanel, "Kw97B7ER7E");
      previewPanel.Controls.Add(previewLabel);
      previewPanel.Controls.Add(titleLabel);
      previewPanel.Controls.Add(leftPanel);
      previewPanel.Name = "Kw97B7ER7E";
      componentResourceManager.ApplyResources(previewLabel, "vdP7Re6OJC");
      previewLabel.BackColor = Color.Transparent;
      previewLabel.ForeColor = Color.FromArgb(140, 140, 140);
      previewLabel.Name = "vdP7Re6OJC";
      componentResourceManager.ApplyResources(titleLabel, "YGm75LMqwW");
      titleLabel.BackColor = Color.WhiteSmoke;
      titleLabel.FlatStyle = FlatStyle.System;
      titleLabel.ForeColor = Color.FromArgb(140, 140, 140);
      titleLabel.Name = "YGm75LMqwW";
      componentResourceManager.ApplyResources(leftPanel, "qLr7wLLxjG");
      leftPanel.Name = "qLr7wLLxjG";
      componentResourceManager.ApplyResources(rightPanel, "WjG7O3oCqL");
      rightPanel.Controls.Add(bottomPanel);
      rightPanel.Name = "WjG7O3oCqL";
      componentResourceManager.ApplyResources(bottomPanel, "wII7VUmC8N");
      bottomPanel.Name = "wII7VUmC8N";
      buttonFlowPanel.Controls.Add(maxRoughnessGroup);
      buttonFlowPanel.Controls.Add(minRoughnessGroup);
      buttonFlowPanel.Controls.Add(materialRemovalAllowanceGroup);
      buttonFlowPanel.Controls.Add(productionMethodGroup);
      buttonFlowPanel.Controls.Add(samplingLengthGroup);
      buttonFlowPanel.Controls.Add(otherRoughnessGroup);
      buttonFlowPanel.Controls.Add(roughnessSpacingGroup);
      componentResourceManager.ApplyResources(buttonFlowPanel, "WdY7MjyqkW");
      buttonFlowPanel.Name = "WdY7MjyqkW";
      componentResourceManager.ApplyResources(this, "$this");
      AutoScaleMode = AutoScaleMode.Font;
      Controls.Add(headerPanel);
      Name = "SettingsForm";
      ShowInTaskbar = false;
      Load += new EventHandler(OnFormLoad);
      ((ISupportInitialize) roughnessSpacingGrid).EndInit();
      ((ISupportInitialize) otherRoughnessGrid).EndInit();
      ((ISupportInitialize) samplingLengthGrid).EndInit();
      ((ISupportInitialize) productionMethodGrid).EndInit();
      ((ISupportInitialize) materialRemovalAllowanceGrid).EndInit();
      ((ISupportInitialize) minRoughnessGrid).EndInit();
      ((ISupportInitialize) maxRoughnessGrid).EndInit();
      ((ISupportInitialize) behaviourSymbolsGrid).EndInit();
      headerPanel.ResumeLayout(false);
      headerPanel.PerformLayout();
      footerPanel.ResumeLayout(false);
      footerPanel.PerformLayout();
      mainPanel.ResumeLayout(false);
      mainPanel.PerformLayout();
      tabControl.ResumeLayout(false);
      rulesTab.ResumeLayout(false);
      rulesTab.PerformLayout();
      unitsGroup.ResumeLayout(false);
      unitsGroup.PerformLayout();
      sideRadioPanel.ResumeLayout(false);
      sideRadioPanel.PerformLayout();
      optionsPanel.ResumeLayout(false);
      optionsPanel.PerformLayout();
      generalTab.ResumeLayout(false);
      generalTab.PerformLayout();
      optionsGroup.ResumeLayout(false);
      optionsGroup.PerformLayout();
      behaviourSymbolsGroup.ResumeLayout(false);
      advancedGroup.ResumeLayout(false);
      advancedGroup.PerformLayout();
      dataPathGroup.ResumeLayout(false);
      ((ISupportInitialize) logoBox).EndInit();
      roughnessSpacingGroup.ResumeLayout(false);
      roughnessSpacingGroup.PerformLayout();
      otherRoughnessGroup.ResumeLayout(false);
      otherRoughnessGroup.PerformLayout();
      samplingLengthGroup.ResumeLayout(false);
      samplingLengthGroup.PerformLayout();
      productionMethodGroup.ResumeLayout(false);
      productionMethodGroup.PerformLayout();
      materialRemovalAllowanceGroup.ResumeLayout(false);
      materialRemovalAllowanceGroup.PerformLayout();
      minRoughnessGroup.ResumeLayout(false);
      minRoughnessGroup.PerformLayout();
      maxRoughnessGroup.ResumeLayout(false);
      maxRoughnessGroup.PerformLayout();
      nameGroup.ResumeLayout(false);
      nameGroup.PerformLayout();
      advancedTab.ResumeLayout(false);
      advancedTab.PerformLayout();
      edgeSpecificationsGroup.ResumeLayout(false);
      ((ISupportInitialize) edgeSpecificationsGrid).EndInit();
      fileGroup.ResumeLayout(false);
      fileGroup.PerformLayout();
      templateGroup.ResumeLayout(false);
      templateGroup.PerformLayout();
      previewPanel.ResumeLayout(false);
      previewPanel.PerformLayout();
      rightPanel.ResumeLayout(false);
      buttonFlowPanel.ResumeLayout(false);
      ResumeLayout(false);
    }
  }
}
