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
      firstGrid = new DataGridView();
      thicknessNameColumn = new DataGridViewTextBoxColumn();
      thicknessValueColumn = new DataGridViewTextBoxColumn();
      roughnessGrid = new DataGridView();
      roughnessNameColumn = new DataGridViewTextBoxColumn();
      roughnessValueColumn = new DataGridViewTextBoxColumn();
      colorGrid = new DataGridView();
      colorNameColumn = new DataGridViewTextBoxColumn();
      colorValueColumn = new DataGridViewTextBoxColumn();
      fourthGrid = new DataGridView();
      hardnessNameColumn = new DataGridViewTextBoxColumn();
      hardnessValueColumn = new DataGridViewTextBoxColumn();
      coatingGrid = new DataGridView();
      coatingNameColumn = new DataGridViewTextBoxColumn();
      coatingValueColumn = new DataGridViewTextBoxColumn();
      adhesionGrid = new DataGridView();
      adhesionNameColumn = new DataGridViewTextBoxColumn();
      adhesionValueColumn = new DataGridViewTextBoxColumn();
      lubricationGrid = new DataGridView();
      lubricationNameColumn = new DataGridViewTextBoxColumn();
      lubricationValueColumn = new DataGridViewTextBoxColumn();
      layersGrid = new DataGridView();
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
      pathTextBox = new TextBox();
      iniFileTextBox = new TextBox();
      primaryFontSizeMm = new TextBox();
      heightTextBox = new TextBox();
      addRuleButton = new Button();
      verboseCheckBox = new CheckBox();
      folderBrowserDialog = new FolderBrowserDialog();
      headerPanel = new Panel();
      footerPanel = new Panel();
      mainPanel = new Panel();
      helpButton = new Button();
      tabControl = new TabControl();
      rulesTab = new TabPage();
      unitsGroup = new GroupBox();
      strictCheckBox = new CheckBox();
      keepOpenCheckBox = new CheckBox();
      unitLabel = new Label();
      standardLabel = new Label();
      standardComboBox = new ComboBox();
      materialLabel = new Label();
      materialComboBox = new ComboBox();
      noteTextBox = new TextBox();
      metricCheckBox = new CheckBox();
      autoSaveCheckBox = new CheckBox();
      showPreviewCheckBox = new CheckBox();
      sideRadioPanel = new Panel();
      optionsPanel = new Panel();
      sidesLabel = new Label();
      generalTab = new TabPage();
      optionsGroup = new GroupBox();
      pathBrowseButton = new Button();
      pathLabel = new Label();
      iniLabel = new Label();
      browseButton = new Button();
      layersGroup = new GroupBox();
      advancedGroup = new GroupBox();
      dimensionsBrowseButton = new Button();
      widthLabel = new Label();
      heightLabel = new Label();
      dataPathGroup = new GroupBox();
      logoBox = new PictureBox();
      thicknessGroup = new GroupBox();
      thicknessLabel = new Label();
      roughnessGroup = new GroupBox();
      roughnessLabel = new Label();
      colorGroup = new GroupBox();
      colorLabel = new Label();
      hardnessGroup = new GroupBox();
      hardnessLabel = new Label();
      coatingGroup = new GroupBox();
      coatingLabel = new Label();
      adhesionGroup = new GroupBox();
      adhesionLabel = new Label();
      lubricationGroup = new GroupBox();
      lubricationLabel = new Label();
      nameGroup = new GroupBox();
      advancedTab = new TabPage();
      exclusionsGroup = new GroupBox();
      exclusionsGrid = new DataGridView();
      exclusionsNameColumn = new DataGridViewTextBoxColumn();
      exclusionsValueColumn = new DataGridViewTextBoxColumn();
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
      ((ISupportInitialize) firstGrid).BeginInit();
      ((ISupportInitialize) roughnessGrid).BeginInit();
      ((ISupportInitialize) colorGrid).BeginInit();
      ((ISupportInitialize) fourthGrid).BeginInit();
      ((ISupportInitialize) coatingGrid).BeginInit();
      ((ISupportInitialize) adhesionGrid).BeginInit();
      ((ISupportInitialize) lubricationGrid).BeginInit();
      ((ISupportInitialize) layersGrid).BeginInit();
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
      layersGroup.SuspendLayout();
      advancedGroup.SuspendLayout();
      dataPathGroup.SuspendLayout();
      ((ISupportInitialize) logoBox).BeginInit();
      thicknessGroup.SuspendLayout();
      roughnessGroup.SuspendLayout();
      colorGroup.SuspendLayout();
      hardnessGroup.SuspendLayout();
      coatingGroup.SuspendLayout();
      adhesionGroup.SuspendLayout();
      lubricationGroup.SuspendLayout();
      nameGroup.SuspendLayout();
      advancedTab.SuspendLayout();
      exclusionsGroup.SuspendLayout();
      ((ISupportInitialize) exclusionsGrid).BeginInit();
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
      firstGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
      firstGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells;
      firstGrid.BackgroundColor = SystemColors.Control;
      firstGrid.BorderStyle = BorderStyle.None;
      firstGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single;
      firstGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      firstGrid.Columns.AddRange(new DataGridViewColumn[2]
      {
        thicknessNameColumn,
        thicknessValueColumn
      });
      firstGrid.Cursor = Cursors.Default;
      firstGrid.EditMode = DataGridViewEditMode.EditOnEnter;
      firstGrid.GridColor = Color.Black;
      componentResourceManager.ApplyResources(firstGrid, "XfA6XKYNUY");
      firstGrid.MultiSelect = false;
      firstGrid.Name = "XfA6XKYNUY";
      firstGrid.RowHeadersVisible = false;
      firstGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;
      firstGrid.RowTemplate.Height = 20;
      firstGrid.SelectionMode = DataGridViewSelectionMode.CellSelect;
      toolTip.SetToolTip(firstGrid, componentResourceManager.GetString("XfA6XKYNUY.ToolTip"));
      firstGrid.CellBeginEdit += new DataGridViewCellCancelEventHandler(AutoNumberFirstGrid);
      firstGrid.CellEndEdit += new DataGridViewCellEventHandler(CleanFirstGridOnCellClick);
      dataGridViewCellStyle1.BackColor = Color.Silver;
      thicknessNameColumn.DefaultCellStyle = dataGridViewCellStyle1;
      componentResourceManager.ApplyResources(thicknessNameColumn, "V3M6SW4KwF");
      thicknessNameColumn.Name = "V3M6SW4KwF";
      thicknessNameColumn.ReadOnly = true;
      componentResourceManager.ApplyResources(thicknessValueColumn, "hZw6Idmvn3");
      thicknessValueColumn.Name = "hZw6Idmvn3";
      roughnessGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
      roughnessGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells;
      roughnessGrid.BackgroundColor = SystemColors.Control;
      roughnessGrid.BorderStyle = BorderStyle.None;
      roughnessGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single;
      roughnessGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      roughnessGrid.Columns.AddRange(new DataGridViewColumn[2]
      {
        roughnessNameColumn,
        roughnessValueColumn
      });
      roughnessGrid.Cursor = Cursors.Default;
      roughnessGrid.EditMode = DataGridViewEditMode.EditOnEnter;
      roughnessGrid.GridColor = Color.Black;
      componentResourceManager.ApplyResources(roughnessGrid, "Deg6dqa9Nd");
      roughnessGrid.MultiSelect = false;
      roughnessGrid.Name = "Deg6dqa9Nd";
      roughnessGrid.RowHeadersVisible = false;
      roughnessGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;
      roughnessGrid.RowTemplate.Height = 20;
      roughnessGrid.SelectionMode = DataGridViewSelectionMode.CellSelect;
      toolTip.SetToolTip(roughnessGrid, componentResourceManager.GetString("Deg6dqa9Nd.ToolTip"));
      roughnessGrid.CellBeginEdit += new DataGridViewCellCancelEventHandler(AutoNumberSecondGrid);
      roughnessGrid.CellEndEdit += new DataGridViewCellEventHandler(CleanSecondGridOnCellClick);
      dataGridViewCellStyle2.BackColor = Color.Silver;
      roughnessNameColumn.DefaultCellStyle = dataGridViewCellStyle2;
      componentResourceManager.ApplyResources(roughnessNameColumn, "LXG64KhNQP");
      roughnessNameColumn.Name = "LXG64KhNQP";
      roughnessNameColumn.ReadOnly = true;
      componentResourceManager.ApplyResources(roughnessValueColumn, "oOj6f8RPwA");
      roughnessValueColumn.Name = "oOj6f8RPwA";
      colorGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
      colorGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells;
      colorGrid.BackgroundColor = SystemColors.Control;
      colorGrid.BorderStyle = BorderStyle.None;
      colorGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single;
      colorGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      colorGrid.Columns.AddRange(new DataGridViewColumn[2]
      {
        colorNameColumn,
        colorValueColumn
      });
      colorGrid.Cursor = Cursors.Default;
      colorGrid.EditMode = DataGridViewEditMode.EditOnEnter;
      colorGrid.GridColor = Color.Black;
      componentResourceManager.ApplyResources(colorGrid, "e0j6RXkVUZ");
      colorGrid.MultiSelect = false;
      colorGrid.Name = "e0j6RXkVUZ";
      colorGrid.RowHeadersVisible = false;
      colorGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;
      colorGrid.RowTemplate.Height = 20;
      colorGrid.SelectionMode = DataGridViewSelectionMode.CellSelect;
      toolTip.SetToolTip(colorGrid, componentResourceManager.GetString("e0j6RXkVUZ.ToolTip"));
      colorGrid.CellBeginEdit += new DataGridViewCellCancelEventHandler(AutoNumberThirdGrid);
      colorGrid.CellEndEdit += new DataGridViewCellEventHandler(CleanThirdGridOnCellClick);
      dataGridViewCellStyle3.BackColor = Color.Silver;
      colorNameColumn.DefaultCellStyle = dataGridViewCellStyle3;
      componentResourceManager.ApplyResources(colorNameColumn, "jIg65qFWw6");
      colorNameColumn.Name = "jIg65qFWw6";
      colorNameColumn.ReadOnly = true;
      componentResourceManager.ApplyResources(colorValueColumn, "lDh6wdiEVo");
      colorValueColumn.Name = "lDh6wdiEVo";
      fourthGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
      fourthGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells;
      fourthGrid.BackgroundColor = SystemColors.Control;
      fourthGrid.BorderStyle = BorderStyle.None;
      fourthGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single;
      fourthGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      fourthGrid.Columns.AddRange(new DataGridViewColumn[2]
      {
        hardnessNameColumn,
        hardnessValueColumn
      });
      fourthGrid.Cursor = Cursors.Default;
      fourthGrid.EditMode = DataGridViewEditMode.EditOnEnter;
      fourthGrid.GridColor = Color.Black;
      componentResourceManager.ApplyResources(fourthGrid, "KHJ6n6KSb5");
      fourthGrid.MultiSelect = false;
      fourthGrid.Name = "KHJ6n6KSb5";
      fourthGrid.RowHeadersVisible = false;
      fourthGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;
      fourthGrid.RowTemplate.Height = 20;
      fourthGrid.SelectionMode = DataGridViewSelectionMode.CellSelect;
      toolTip.SetToolTip(fourthGrid, componentResourceManager.GetString("KHJ6n6KSb5.ToolTip"));
      fourthGrid.CellBeginEdit += new DataGridViewCellCancelEventHandler(AutoNumberFourthGrid);
      fourthGrid.CellEndEdit += new DataGridViewCellEventHandler(CleanFourthGridOnCellClick);
      dataGridViewCellStyle4.BackColor = Color.Silver;
      hardnessNameColumn.DefaultCellStyle = dataGridViewCellStyle4;
      componentResourceManager.ApplyResources(hardnessNameColumn, "trT6FoWJbI");
      hardnessNameColumn.Name = "trT6FoWJbI";
      hardnessNameColumn.ReadOnly = true;
      componentResourceManager.ApplyResources(hardnessValueColumn, "DTq6ALdj9J");
      hardnessValueColumn.Name = "DTq6ALdj9J";
      coatingGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
      coatingGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells;
      coatingGrid.BackgroundColor = SystemColors.Control;
      coatingGrid.BorderStyle = BorderStyle.None;
      coatingGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single;
      coatingGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      coatingGrid.Columns.AddRange(new DataGridViewColumn[2]
      {
        coatingNameColumn,
        coatingValueColumn
      });
      coatingGrid.Cursor = Cursors.Default;
      coatingGrid.EditMode = DataGridViewEditMode.EditOnEnter;
      coatingGrid.GridColor = Color.Black;
      componentResourceManager.ApplyResources(coatingGrid, "k296NhLRM9");
      coatingGrid.MultiSelect = false;
      coatingGrid.Name = "k296NhLRM9";
      coatingGrid.RowHeadersVisible = false;
      coatingGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;
      coatingGrid.RowTemplate.Height = 20;
      coatingGrid.SelectionMode = DataGridViewSelectionMode.CellSelect;
      toolTip.SetToolTip(coatingGrid, componentResourceManager.GetString("k296NhLRM9.ToolTip"));
      coatingGrid.CellBeginEdit += new DataGridViewCellCancelEventHandler(AutoNumberFifthGrid);
      coatingGrid.CellEndEdit += new DataGridViewCellEventHandler(CleanFifthGridOnCellClick);
      dataGridViewCellStyle5.BackColor = Color.Silver;
      coatingNameColumn.DefaultCellStyle = dataGridViewCellStyle5;
      componentResourceManager.ApplyResources(coatingNameColumn, "kT56iQyj9T");
      coatingNameColumn.Name = "kT56iQyj9T";
      coatingNameColumn.ReadOnly = true;
      componentResourceManager.ApplyResources(coatingValueColumn, "imJ62wNvYf");
      coatingValueColumn.Name = "imJ62wNvYf";
      adhesionGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
      adhesionGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells;
      adhesionGrid.BackgroundColor = SystemColors.Control;
      adhesionGrid.BorderStyle = BorderStyle.None;
      adhesionGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single;
      adhesionGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      adhesionGrid.Columns.AddRange(new DataGridViewColumn[2]
      {
        adhesionNameColumn,
        adhesionValueColumn
      });
      adhesionGrid.Cursor = Cursors.Default;
      adhesionGrid.EditMode = DataGridViewEditMode.EditOnEnter;
      adhesionGrid.GridColor = Color.Black;
      componentResourceManager.ApplyResources(adhesionGrid, "pSa6EBUApR");
      adhesionGrid.MultiSelect = false;
      adhesionGrid.Name = "pSa6EBUApR";
      adhesionGrid.RowHeadersVisible = false;
      adhesionGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;
      adhesionGrid.RowTemplate.Height = 20;
      adhesionGrid.SelectionMode = DataGridViewSelectionMode.CellSelect;
      toolTip.SetToolTip(adhesionGrid, componentResourceManager.GetString("pSa6EBUApR.ToolTip"));
      adhesionGrid.CellBeginEdit += new DataGridViewCellCancelEventHandler(AutoNumberSixthGrid);
      adhesionGrid.CellEndEdit += new DataGridViewCellEventHandler(CleanSixthGridOnCellClick);
      dataGridViewCellStyle6.BackColor = Color.Silver;
      adhesionNameColumn.DefaultCellStyle = dataGridViewCellStyle6;
      componentResourceManager.ApplyResources(adhesionNameColumn, "Ysh6cgS5h3");
      adhesionNameColumn.Name = "Ysh6cgS5h3";
      adhesionNameColumn.ReadOnly = true;
      componentResourceManager.ApplyResources(adhesionValueColumn, "sgt6l6G9xc");
      adhesionValueColumn.Name = "sgt6l6G9xc";
      lubricationGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
      lubricationGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells;
      lubricationGrid.BackgroundColor = SystemColors.Control;
      lubricationGrid.BorderStyle = BorderStyle.None;
      lubricationGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single;
      lubricationGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      lubricationGrid.Columns.AddRange(new DataGridViewColumn[2]
      {
        lubricationNameColumn,
        lubricationValueColumn
      });
      lubricationGrid.Cursor = Cursors.Default;
      lubricationGrid.EditMode = DataGridViewEditMode.EditOnEnter;
      lubricationGrid.GridColor = Color.Black;
      componentResourceManager.ApplyResources(lubricationGrid, "Oym6tImo1H");
      lubricationGrid.MultiSelect = false;
      lubricationGrid.Name = "Oym6tImo1H";
      lubricationGrid.RowHeadersVisible = false;
      lubricationGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;
      lubricationGrid.RowTemplate.Height = 20;
      lubricationGrid.SelectionMode = DataGridViewSelectionMode.CellSelect;
      toolTip.SetToolTip(lubricationGrid, componentResourceManager.GetString("Oym6tImo1H.ToolTip"));
      lubricationGrid.CellBeginEdit += new DataGridViewCellCancelEventHandler(AutoNumberSeventhGrid);
      lubricationGrid.CellEndEdit += new DataGridViewCellEventHandler(CleanSeventhGridOnCellClick);
      dataGridViewCellStyle7.BackColor = Color.Silver;
      lubricationNameColumn.DefaultCellStyle = dataGridViewCellStyle7;
      componentResourceManager.ApplyResources(lubricationNameColumn, "wqK6DUyJPo");
      lubricationNameColumn.Name = "wqK6DUyJPo";
      lubricationNameColumn.ReadOnly = true;
      componentResourceManager.ApplyResources(lubricationValueColumn, "l3U60UMrEL");
      lubricationValueColumn.Name = "l3U60UMrEL";
      layersGrid.AllowUserToDeleteRows = false;
      layersGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
      layersGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells;
      layersGrid.BackgroundColor = SystemColors.Control;
      layersGrid.BorderStyle = BorderStyle.None;
      layersGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single;
      layersGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      layersGrid.Columns.AddRange(new DataGridViewColumn[10]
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
      layersGrid.Cursor = Cursors.Default;
      componentResourceManager.ApplyResources(layersGrid, "x2Z6sJA5jx");
      layersGrid.GridColor = Color.Black;
      layersGrid.MultiSelect = false;
      layersGrid.Name = "x2Z6sJA5jx";
      layersGrid.RowTemplate.Height = 20;
      layersGrid.SelectionMode = DataGridViewSelectionMode.CellSelect;
      toolTip.SetToolTip(layersGrid, componentResourceManager.GetString("x2Z6sJA5jx.ToolTip"));
      layersGrid.CellContentClick += new DataGridViewCellEventHandler(OnPagesCellDirtyChanged);
      layersGrid.CellValueChanged += new DataGridViewCellEventHandler(OnPagesCellValueChanged);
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
      componentResourceManager.ApplyResources(pathTextBox, "yvm6M3sTRp");
      pathTextBox.Name = "yvm6M3sTRp";
      pathTextBox.ReadOnly = true;
      toolTip.SetToolTip(pathTextBox, componentResourceManager.GetString("yvm6M3sTRp.ToolTip"));
      componentResourceManager.ApplyResources(iniFileTextBox, "mik63ruOhW");
      iniFileTextBox.Name = "mik63ruOhW";
      iniFileTextBox.ReadOnly = true;
      toolTip.SetToolTip(iniFileTextBox, componentResourceManager.GetString("mik63ruOhW.ToolTip"));
      componentResourceManager.ApplyResources(primaryFontSizeMm, "AKy6j1IclF");
      primaryFontSizeMm.Name = "AKy6j1IclF";
      primaryFontSizeMm.ReadOnly = true;
      toolTip.SetToolTip(primaryFontSizeMm, componentResourceManager.GetString("AKy6j1IclF.ToolTip"));
      componentResourceManager.ApplyResources(heightTextBox, "XEm6pD2f3S");
      heightTextBox.Name = "XEm6pD2f3S";
      heightTextBox.ReadOnly = true;
      toolTip.SetToolTip(heightTextBox, componentResourceManager.GetString("XEm6pD2f3S.ToolTip"));
      componentResourceManager.ApplyResources(addRuleButton, "JR27uCiejS");
      addRuleButton.Name = "JR27uCiejS";
      toolTip.SetToolTip(addRuleButton, componentResourceManager.GetString("JR27uCiejS.ToolTip"));
      addRuleButton.UseVisualStyleBackColor = true;
      addRuleButton.Click += new EventHandler(OnOpenIniFileClick);
      componentResourceManager.ApplyResources(verboseCheckBox, "l9w7v0s8lc");
      verboseCheckBox.Name = "l9w7v0s8lc";
      toolTip.SetToolTip(verboseCheckBox, componentResourceManager.GetString("l9w7v0s8lc.ToolTip"));
      verboseCheckBox.UseVisualStyleBackColor = true;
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
      unitsGroup.Controls.Add(strictCheckBox);
      unitsGroup.Controls.Add(keepOpenCheckBox);
      unitsGroup.Controls.Add(unitLabel);
      unitsGroup.Controls.Add(standardLabel);
      unitsGroup.Controls.Add(standardComboBox);
      unitsGroup.Controls.Add(materialLabel);
      unitsGroup.Controls.Add(materialComboBox);
      unitsGroup.Controls.Add(noteTextBox);
      unitsGroup.Controls.Add(metricCheckBox);
      unitsGroup.Controls.Add(autoSaveCheckBox);
      unitsGroup.Controls.Add(showPreviewCheckBox);
      unitsGroup.Controls.Add(sideRadioPanel);
      unitsGroup.Controls.Add(optionsPanel);
      unitsGroup.Controls.Add(sidesLabel);
      unitsGroup.Controls.Add(disableGroupsBox);
      unitsGroup.FlatStyle = FlatStyle.System;
      unitsGroup.Name = "jkH6GEJXsQ";
      unitsGroup.TabStop = false;
      componentResourceManager.ApplyResources(strictCheckBox, "s8J72qUwA5");
      strictCheckBox.Name = "s8J72qUwA5";
      strictCheckBox.UseVisualStyleBackColor = true;
      componentResourceManager.ApplyResources(keepOpenCheckBox, "WQ87nFi7iR");
      keepOpenCheckBox.Name = "WQ87nFi7iR";
      keepOpenCheckBox.UseVisualStyleBackColor = true;
      componentResourceManager.ApplyResources(unitLabel, "iY56yRNhok");
      unitLabel.FlatStyle = FlatStyle.System;
      unitLabel.Name = "iY56yRNhok";
      componentResourceManager.ApplyResources(standardLabel, "j6D6Kmx4vC");
      standardLabel.FlatStyle = FlatStyle.System;
      standardLabel.Name = "j6D6Kmx4vC";
      componentResourceManager.ApplyResources(standardComboBox, "sv26eYVHg8");
      standardComboBox.FormattingEnabled = true;
      standardComboBox.Items.AddRange(new object[10]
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
      standardComboBox.Name = "sv26eYVHg8";
      componentResourceManager.ApplyResources(materialLabel, "Yy56xIqmWS");
      materialLabel.FlatStyle = FlatStyle.System;
      materialLabel.Name = "Yy56xIqmWS";
      componentResourceManager.ApplyResources(materialComboBox, "o9l6ZC4p5u");
      materialComboBox.FormattingEnabled = true;
      materialComboBox.Items.AddRange(new object[10]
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
      materialComboBox.Name = "o9l6ZC4p5u";
      componentResourceManager.ApplyResources(noteTextBox, "A0P6oQ4BYv");
      noteTextBox.Name = "A0P6oQ4BYv";
      componentResourceManager.ApplyResources(metricCheckBox, "vbE69BpgNw");
      metricCheckBox.Name = "vbE69BpgNw";
      metricCheckBox.UseVisualStyleBackColor = true;
      componentResourceManager.ApplyResources(autoSaveCheckBox, "Agb6zyYSXS");
      autoSaveCheckBox.Name = "Agb6zyYSXS";
      autoSaveCheckBox.UseVisualStyleBackColor = true;
      componentResourceManager.ApplyResources(showPreviewCheckBox, "Yj87HhpuTK");
      showPreviewCheckBox.Name = "Yj87HhpuTK";
      showPreviewCheckBox.UseVisualStyleBackColor = true;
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
      generalTab.Controls.Add(browseButton);
      generalTab.Controls.Add(layersGroup);
      generalTab.Controls.Add(advancedGroup);
      generalTab.Controls.Add(dataPathGroup);
      generalTab.Controls.Add(nameGroup);
      componentResourceManager.ApplyResources(generalTab, "PCPs9YvTZL");
      generalTab.Name = "PCPs9YvTZL";
      componentResourceManager.ApplyResources(optionsGroup, "Tbe6g9e5B7");
      optionsGroup.BackColor = Color.WhiteSmoke;
      optionsGroup.Controls.Add(pathBrowseButton);
      optionsGroup.Controls.Add(pathTextBox);
      optionsGroup.Controls.Add(iniFileTextBox);
      optionsGroup.Controls.Add(pathLabel);
      optionsGroup.Controls.Add(iniLabel);
      optionsGroup.FlatStyle = FlatStyle.System;
      optionsGroup.Name = "Tbe6g9e5B7";
      optionsGroup.TabStop = false;
      componentResourceManager.ApplyResources(pathBrowseButton, "Fo56vCIEls");
      pathBrowseButton.Name = "Fo56vCIEls";
      pathBrowseButton.UseVisualStyleBackColor = true;
      pathBrowseButton.Click += new EventHandler(OnSecondaryFontClick);
      componentResourceManager.ApplyResources(pathLabel, "Lsn6beu9L3");
      pathLabel.Name = "Lsn6beu9L3";
      componentResourceManager.ApplyResources(iniLabel, "xPs6WA2dsr");
      iniLabel.Name = "xPs6WA2dsr";
      componentResourceManager.ApplyResources(browseButton, "NXn6P4XBKI");
      browseButton.Name = "NXn6P4XBKI";
      browseButton.UseVisualStyleBackColor = true;
      browseButton.Click += new EventHandler(OnEditMainSymbolClick);
      componentResourceManager.ApplyResources(layersGroup, "bxk61SBvKn");
      layersGroup.BackColor = Color.WhiteSmoke;
      layersGroup.Controls.Add(layersGrid);
      layersGroup.FlatStyle = FlatStyle.System;
      layersGroup.Name = "bxk61SBvKn";
      layersGroup.TabStop = false;
      componentResourceManager.ApplyResources(advancedGroup, "ueZ6QXKRRc");
      advancedGroup.BackColor = Color.WhiteSmoke;
      advancedGroup.Controls.Add(dimensionsBrowseButton);
      advancedGroup.Controls.Add(primaryFontSizeMm);
      advancedGroup.Controls.Add(heightTextBox);
      advancedGroup.Controls.Add(widthLabel);
      advancedGroup.Controls.Add(heightLabel);
      advancedGroup.FlatStyle = FlatStyle.System;
      advancedGroup.Name = "ueZ6QXKRRc";
      advancedGroup.TabStop = false;
      componentResourceManager.ApplyResources(dimensionsBrowseButton, "JFl6kyOhVV");
      dimensionsBrowseButton.Name = "JFl6kyOhVV";
      dimensionsBrowseButton.UseVisualStyleBackColor = true;
      dimensionsBrowseButton.Click += new EventHandler(OnPrimaryFontClick);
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
      thicknessGroup.Controls.Add(thicknessLabel);
      thicknessGroup.Controls.Add(firstGrid);
      thicknessGroup.FlatStyle = FlatStyle.System;
      componentResourceManager.ApplyResources(thicknessGroup, "PvX6Crvw8O");
      thicknessGroup.Name = "PvX6Crvw8O";
      thicknessGroup.TabStop = false;
      componentResourceManager.ApplyResources(thicknessLabel, "fuE6JeXJs2");
      thicknessLabel.ForeColor = Color.Maroon;
      thicknessLabel.Name = "fuE6JeXJs2";
      roughnessGroup.Controls.Add(roughnessLabel);
      roughnessGroup.Controls.Add(roughnessGrid);
      roughnessGroup.FlatStyle = FlatStyle.System;
      componentResourceManager.ApplyResources(roughnessGroup, "sqE6qyvTGU");
      roughnessGroup.Name = "sqE6qyvTGU";
      roughnessGroup.TabStop = false;
      componentResourceManager.ApplyResources(roughnessLabel, "OAq6m28LCG");
      roughnessLabel.ForeColor = Color.Maroon;
      roughnessLabel.Name = "OAq6m28LCG";
      colorGroup.Controls.Add(colorLabel);
      colorGroup.Controls.Add(colorGrid);
      colorGroup.FlatStyle = FlatStyle.System;
      componentResourceManager.ApplyResources(colorGroup, "w1U6UwZFfT");
      colorGroup.Name = "w1U6UwZFfT";
      colorGroup.TabStop = false;
      componentResourceManager.ApplyResources(colorLabel, "Wub6BLKtFr");
      colorLabel.ForeColor = Color.Maroon;
      colorLabel.Name = "Wub6BLKtFr";
      hardnessGroup.Controls.Add(hardnessLabel);
      hardnessGroup.Controls.Add(fourthGrid);
      hardnessGroup.FlatStyle = FlatStyle.System;
      componentResourceManager.ApplyResources(hardnessGroup, "MQ76OqTgFh");
      hardnessGroup.Name = "MQ76OqTgFh";
      hardnessGroup.TabStop = false;
      componentResourceManager.ApplyResources(hardnessLabel, "G6M6VXggDc");
      hardnessLabel.ForeColor = Color.Maroon;
      hardnessLabel.Name = "G6M6VXggDc";
      coatingGroup.Controls.Add(coatingLabel);
      coatingGroup.Controls.Add(coatingGrid);
      coatingGroup.FlatStyle = FlatStyle.System;
      componentResourceManager.ApplyResources(coatingGroup, "tGW6Lps0qD");
      coatingGroup.Name = "tGW6Lps0qD";
      coatingGroup.TabStop = false;
      componentResourceManager.ApplyResources(coatingLabel, "DDW6TQjZvN");
      coatingLabel.ForeColor = Color.Maroon;
      coatingLabel.Name = "DDW6TQjZvN";
      adhesionGroup.Controls.Add(adhesionLabel);
      adhesionGroup.Controls.Add(adhesionGrid);
      adhesionGroup.FlatStyle = FlatStyle.System;
      componentResourceManager.ApplyResources(adhesionGroup, "xZF6uaOQ4S");
      adhesionGroup.Name = "xZF6uaOQ4S";
      adhesionGroup.TabStop = false;
      componentResourceManager.ApplyResources(adhesionLabel, "mVV6hrghuY");
      adhesionLabel.ForeColor = Color.Maroon;
      adhesionLabel.Name = "mVV6hrghuY";
      lubricationGroup.Controls.Add(lubricationLabel);
      lubricationGroup.Controls.Add(lubricationGrid);
      lubricationGroup.FlatStyle = FlatStyle.System;
      componentResourceManager.ApplyResources(lubricationGroup, "Dr46Y2tmfx");
      lubricationGroup.Name = "Dr46Y2tmfx";
      lubricationGroup.TabStop = false;
      componentResourceManager.ApplyResources(lubricationLabel, "fIk6aLD4OD");
      lubricationLabel.ForeColor = Color.Maroon;
      lubricationLabel.Name = "fIk6aLD4OD";
      componentResourceManager.ApplyResources(nameGroup, "fRr66rrOtZ");
      nameGroup.BackColor = Color.WhiteSmoke;
      nameGroup.Controls.Add(verboseCheckBox);
      nameGroup.Controls.Add(countTextBox);
      nameGroup.FlatStyle = FlatStyle.System;
      nameGroup.Name = "fRr66rrOtZ";
      nameGroup.TabStop = false;
      advancedTab.BackColor = Color.WhiteSmoke;
      advancedTab.Controls.Add(exclusionsGroup);
      componentResourceManager.ApplyResources(advancedTab, "v1O7F6HgFB");
      advancedTab.Name = "v1O7F6HgFB";
      componentResourceManager.ApplyResources(exclusionsGroup, "Pir7ANIlWp");
      exclusionsGroup.BackColor = Color.WhiteSmoke;
      exclusionsGroup.Controls.Add(exclusionsGrid);
      exclusionsGroup.FlatStyle = FlatStyle.System;
      exclusionsGroup.Name = "Pir7ANIlWp";
      exclusionsGroup.TabStop = false;
      exclusionsGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
      exclusionsGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells;
      exclusionsGrid.BackgroundColor = SystemColors.Control;
      exclusionsGrid.BorderStyle = BorderStyle.None;
      exclusionsGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single;
      exclusionsGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      exclusionsGrid.Columns.AddRange(new DataGridViewColumn[2]
      {
        exclusionsNameColumn,
        exclusionsValueColumn
      });
      exclusionsGrid.Cursor = Cursors.Default;
      exclusionsGrid.EditMode = DataGridViewEditMode.EditOnEnter;
      exclusionsGrid.GridColor = Color.Black;
      componentResourceManager.ApplyResources(exclusionsGrid, "vmG7LO6brI");
      exclusionsGrid.MultiSelect = false;
      exclusionsGrid.Name = "vmG7LO6brI";
      exclusionsGrid.RowHeadersVisible = false;
      exclusionsGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;
      exclusionsGrid.RowTemplate.Height = 20;
      exclusionsGrid.SelectionMode = DataGridViewSelectionMode.CellSelect;
      exclusionsGrid.CellBeginEdit += new DataGridViewCellCancelEventHandler(AssignRowNumber);
      exclusionsGrid.CellEndEdit += new DataGridViewCellEventHandler(RenumberRows);
      dataGridViewCellStyle8.BackColor = Color.Silver;
      exclusionsNameColumn.DefaultCellStyle = dataGridViewCellStyle8;
      componentResourceManager.ApplyResources(exclusionsNameColumn, "vDu7TvS0LX");
      exclusionsNameColumn.Name = "vDu7TvS0LX";
      exclusionsNameColumn.ReadOnly = true;
      componentResourceManager.ApplyResources(exclusionsValueColumn, "Dw67NFFAy3");
      exclusionsValueColumn.Name = "Dw67NFFAy3";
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
      templateGroup.Controls.Add(addRuleButton);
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
      saveButton.Click += new EventHandler(ReloadOptions);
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
      buttonFlowPanel.Controls.Add(lubricationGroup);
      buttonFlowPanel.Controls.Add(adhesionGroup);
      buttonFlowPanel.Controls.Add(coatingGroup);
      buttonFlowPanel.Controls.Add(hardnessGroup);
      buttonFlowPanel.Controls.Add(colorGroup);
      buttonFlowPanel.Controls.Add(roughnessGroup);
      buttonFlowPanel.Controls.Add(thicknessGroup);
      componentResourceManager.ApplyResources(buttonFlowPanel, "WdY7MjyqkW");
      buttonFlowPanel.Name = "WdY7MjyqkW";
      componentResourceManager.ApplyResources(this, "$this");
      AutoScaleMode = AutoScaleMode.Font;
      Controls.Add(headerPanel);
      Name = "SettingsForm";
      ShowInTaskbar = false;
      Load += new EventHandler(SaveSettings);
      ((ISupportInitialize) firstGrid).EndInit();
      ((ISupportInitialize) roughnessGrid).EndInit();
      ((ISupportInitialize) colorGrid).EndInit();
      ((ISupportInitialize) fourthGrid).EndInit();
      ((ISupportInitialize) coatingGrid).EndInit();
      ((ISupportInitialize) adhesionGrid).EndInit();
      ((ISupportInitialize) lubricationGrid).EndInit();
      ((ISupportInitialize) layersGrid).EndInit();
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
      layersGroup.ResumeLayout(false);
      advancedGroup.ResumeLayout(false);
      advancedGroup.PerformLayout();
      dataPathGroup.ResumeLayout(false);
      ((ISupportInitialize) logoBox).EndInit();
      thicknessGroup.ResumeLayout(false);
      thicknessGroup.PerformLayout();
      roughnessGroup.ResumeLayout(false);
      roughnessGroup.PerformLayout();
      colorGroup.ResumeLayout(false);
      colorGroup.PerformLayout();
      hardnessGroup.ResumeLayout(false);
      hardnessGroup.PerformLayout();
      coatingGroup.ResumeLayout(false);
      coatingGroup.PerformLayout();
      adhesionGroup.ResumeLayout(false);
      adhesionGroup.PerformLayout();
      lubricationGroup.ResumeLayout(false);
      lubricationGroup.PerformLayout();
      nameGroup.ResumeLayout(false);
      nameGroup.PerformLayout();
      advancedTab.ResumeLayout(false);
      advancedTab.PerformLayout();
      exclusionsGroup.ResumeLayout(false);
      ((ISupportInitialize) exclusionsGrid).EndInit();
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
