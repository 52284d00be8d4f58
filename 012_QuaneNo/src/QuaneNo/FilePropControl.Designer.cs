namespace QuaneNo
{
    public partial class FilePropControl
    {
        /// <summary>
        /// The control's layout: the file list on the left; on the right the mode, then either the
        /// three property grids with their menus (grid mode) or the INI rule tabs (rule mode);
        /// the status list and progress bar below.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.openPropsDialog = new System.Windows.Forms.OpenFileDialog();
            this.RowContextMenu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.CopyItem = new System.Windows.Forms.ToolStripMenuItem();
            this.PasteItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ClearItem = new System.Windows.Forms.ToolStripMenuItem();
            this.smallImageList = new System.Windows.Forms.ImageList(this.components);
            this.largeImageList = new System.Windows.Forms.ImageList(this.components);
            this.propertiesGroup = new System.Windows.Forms.GroupBox();
            this.splitContainer_Properties = new System.Windows.Forms.SplitContainer();
            this.MainDataGrid = new System.Windows.Forms.DataGridView();
            this.customMenuStrip = new System.Windows.Forms.MenuStrip();
            this.mainMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.MainSaveAsMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.MainApplyMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.MainUndoMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.MainRedoMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.gridPanel = new System.Windows.Forms.Panel();
            this.configGrid = new System.Windows.Forms.DataGridView();
            this.configMenuStrip = new System.Windows.Forms.MenuStrip();
            this.configMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ConfigSaveAsMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ConfigApplyMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ConfigUndoMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ConfigRedoMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.autoSaveCheck = new System.Windows.Forms.CheckBox();
            this.browseGroup = new System.Windows.Forms.GroupBox();
            this.browseButton = new System.Windows.Forms.Button();
            this.pathLabel = new System.Windows.Forms.Label();
            this.saveButton = new System.Windows.Forms.Button();
            this.filePathTextBox = new System.Windows.Forms.TextBox();
            this.fileListBox = new System.Windows.Forms.ListBox();
            this.refreshButton = new System.Windows.Forms.Button();
            this.leftPanel = new System.Windows.Forms.Panel();
            this.rightPanel = new System.Windows.Forms.Panel();
            this.bottomPanel = new System.Windows.Forms.Panel();
            this.statusLabel = new System.Windows.Forms.Label();
            this.infoLabel = new System.Windows.Forms.Label();
            this.headerPanel = new System.Windows.Forms.Panel();
            this.oldFormatGroup = new System.Windows.Forms.GroupBox();
            this.oldFormatYesRadio = new System.Windows.Forms.RadioButton();
            this.AutoApplyRadio = new System.Windows.Forms.RadioButton();
            this.optionsGroup = new System.Windows.Forms.GroupBox();
            this.propertyTabs = new System.Windows.Forms.TabControl();
            this.customTab = new System.Windows.Forms.TabPage();
            this.allConfigsTab = new System.Windows.Forms.TabPage();
            this.configTab = new System.Windows.Forms.TabPage();
            this.cutlistTab = new System.Windows.Forms.TabPage();
            this.openButton = new System.Windows.Forms.Button();
            this.closeButton = new System.Windows.Forms.Button();
            this.openIniDialog = new System.Windows.Forms.OpenFileDialog();
            this.saveLogDialog = new System.Windows.Forms.SaveFileDialog();
            this.iniFileTextBox = new System.Windows.Forms.TextBox();
            this.iniPathLabel = new System.Windows.Forms.Label();
            this.iniBrowseButton = new System.Windows.Forms.Button();
            this.logBrowseButton = new System.Windows.Forms.Button();
            this.logFileTextBox = new System.Windows.Forms.TextBox();
            this.openLogDialog = new System.Windows.Forms.OpenFileDialog();
            this.outputFileCheck = new System.Windows.Forms.CheckBox();
            this.resetButton = new System.Windows.Forms.Button();
            this.sortGroup = new System.Windows.Forms.GroupBox();
            this.allFilesRadio = new System.Windows.Forms.RadioButton();
            this.selectedFilesRadio = new System.Windows.Forms.RadioButton();
            this.cutlistList = new System.Windows.Forms.ListBox();
            this.loadProgress = new System.Windows.Forms.ProgressBar();
            this.layoutTable = new System.Windows.Forms.TableLayoutPanel();
            this.footerPanel = new System.Windows.Forms.Panel();
            this.toolbarPanel = new System.Windows.Forms.Panel();
            this.previewCheck = new System.Windows.Forms.CheckBox();
            this.applyButton = new System.Windows.Forms.Button();
            this.cancelButton = new System.Windows.Forms.Button();
            this.listContextMenu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.listCopyItem = new System.Windows.Forms.ToolStripMenuItem();
            this.listPasteItem = new System.Windows.Forms.ToolStripMenuItem();
            this.listCutItem = new System.Windows.Forms.ToolStripMenuItem();
            this.listDeleteItem = new System.Windows.Forms.ToolStripMenuItem();
            this.listSelectAllItem = new System.Windows.Forms.ToolStripMenuItem();
            this.listRenameItem = new System.Windows.Forms.ToolStripMenuItem();
            this.listRefreshItem = new System.Windows.Forms.ToolStripMenuItem();
            this.listSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.FindItem = new System.Windows.Forms.ToolStripMenuItem();
            this.listSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.listFilterBox = new System.Windows.Forms.ToolStripTextBox();
            this.listSearchBox = new System.Windows.Forms.ToolStripTextBox();
            this.MainPaneToggleMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.sendToItem = new System.Windows.Forms.ToolStripMenuItem();
            this.emailItem = new System.Windows.Forms.ToolStripMenuItem();
            this.shareItem = new System.Windows.Forms.ToolStripMenuItem();
            this.loadWorker = new System.ComponentModel.BackgroundWorker();
            this.customViewItem = new System.Windows.Forms.ToolStripMenuItem();
            this.customFormatItem = new System.Windows.Forms.ToolStripMenuItem();
            this.mainPreviewItem = new System.Windows.Forms.ToolStripMenuItem();
            this.previewItem = new System.Windows.Forms.ToolStripMenuItem();
            this.customSortItem = new System.Windows.Forms.ToolStripMenuItem();
            this.customFilterItem = new System.Windows.Forms.ToolStripMenuItem();
            this.logoPicture = new System.Windows.Forms.PictureBox();
            this.iconPicture = new System.Windows.Forms.PictureBox();
            this.helpToolTip = new System.Windows.Forms.ToolTip(this.components);
            this.thumbnailPicture = new System.Windows.Forms.PictureBox();
            this.previewPicture = new System.Windows.Forms.PictureBox();
            this.editSeparator = new System.Windows.Forms.ToolStripSeparator();
            this.ReplaceItem = new System.Windows.Forms.ToolStripMenuItem();
            this.redoItem = new System.Windows.Forms.ToolStripMenuItem();
            this.copyItem = new System.Windows.Forms.ToolStripMenuItem();
            this.pasteItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cutItem = new System.Windows.Forms.ToolStripMenuItem();
            this.deleteItem = new System.Windows.Forms.ToolStripMenuItem();
            this.selectAllItem = new System.Windows.Forms.ToolStripMenuItem();
            this.findItem = new System.Windows.Forms.ToolStripMenuItem();
            this.replaceItem = new System.Windows.Forms.ToolStripMenuItem();
            this.zoomInItem = new System.Windows.Forms.ToolStripMenuItem();
            this.zoomOutItem = new System.Windows.Forms.ToolStripMenuItem();
            this.resetZoomItem = new System.Windows.Forms.ToolStripMenuItem();
            this.allowEditCheck = new System.Windows.Forms.CheckBox();
            this.boldItem = new System.Windows.Forms.ToolStripMenuItem();
            this.italicItem = new System.Windows.Forms.ToolStripMenuItem();
            this.configShowAllItem = new System.Windows.Forms.ToolStripMenuItem();
            this.alignLeftItem = new System.Windows.Forms.ToolStripMenuItem();
            this.alignCenterItem = new System.Windows.Forms.ToolStripMenuItem();
            this.alignRightItem = new System.Windows.Forms.ToolStripMenuItem();
            this.OpenFileDialog = new System.Windows.Forms.OpenFileDialog();
            this.ResetItem = new System.Windows.Forms.ToolStripMenuItem();
            this.DeleteItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cutlistSeparator = new System.Windows.Forms.ToolStripSeparator();
            this.splitContainer_Config_Cutlist = new System.Windows.Forms.SplitContainer();
            this.cutlistGrid = new System.Windows.Forms.DataGridView();
            this.cutlistMenuStrip = new System.Windows.Forms.MenuStrip();
            this.cutlistFileMenu = new System.Windows.Forms.ToolStripMenuItem();
            this.CutlistToggleMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cutlistMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.CutlistAutoMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.CutlistApplyMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.CutlistUndoMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.CutlistRedoMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cutlistClearItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cutlistRefreshItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cutlistSearchBox = new System.Windows.Forms.ToolStripTextBox();
            this.cutlistSortItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cutlistGroupItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cutlistFilterItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cutlistColumnsItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cutlistPreviewItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cutlistWidthItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cutMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cutlistMarginItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cutlistFontItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cutlistColorItem = new System.Windows.Forms.ToolStripMenuItem();
            this.clearMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cutlistExportPdfItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cutlistExportCsvItem = new System.Windows.Forms.ToolStripMenuItem();
            this.MainOptionOneMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cutlistUndoItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ConfigOptionOneMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cutlistAboutItem = new System.Windows.Forms.ToolStripMenuItem();
            this.CutlistOptionOneMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.SetItem = new System.Windows.Forms.ToolStripMenuItem();
            this.mainMenuStrip = new System.Windows.Forms.MenuStrip();
            this.mainFileMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cutlistApplyButton = new System.Windows.Forms.Button();
            this.MainOptionTwoMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.MainOptionThreeMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.MainOptionFourMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ConfigPaneToggleMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.SuspendLayout();

            // 
            // largeImageList, smallImageList: file type icons (part, assembly, drawing)
            // 
            this.largeImageList.ImageSize = new System.Drawing.Size(16, 16);
            this.largeImageList.Images.AddRange(new System.Drawing.Image[] { new System.Drawing.Bitmap(16, 16), new System.Drawing.Bitmap(16, 16), new System.Drawing.Bitmap(16, 16) });
            this.smallImageList.ImageSize = new System.Drawing.Size(16, 16);
            this.smallImageList.Images.AddRange(new System.Drawing.Image[] { new System.Drawing.Bitmap(16, 16), new System.Drawing.Bitmap(16, 16), new System.Drawing.Bitmap(16, 16) });

            // 
            // dialogs
            // 
            this.openPropsDialog.Multiselect = true; this.openPropsDialog.Filter = "SolidWorks files (*.sldprt;*.sldasm;*.slddrw)|*.sldprt;*.sldasm;*.slddrw|All files (*.*)|*.*";
            this.openIniDialog.Filter = "INI files (*.ini)|*.ini|All files (*.*)|*.*"; this.openIniDialog.CheckFileExists = false;
            this.saveLogDialog.Filter = "INI files (*.ini)|*.ini|All files (*.*)|*.*";
            this.openLogDialog.Filter = "Log files (*.log)|*.log|All files (*.*)|*.*"; this.openLogDialog.CheckFileExists = false;
            this.OpenFileDialog.Filter = "Text files (*.txt;*.csv)|*.txt;*.csv|All files (*.*)|*.*";

            // 
            // RowContextMenu: the grids' context menu (the items carry the grid in Tag)
            // 
            this.CopyItem.Name = "CopyItem";
            this.CopyItem.Text = "Copy";
            this.CopyItem.Click += new System.EventHandler(this.OnCopySelectedCellsClicked);
            this.PasteItem.Name = "PasteItem";
            this.PasteItem.Text = "Paste";
            this.PasteItem.Click += new System.EventHandler(this.OnGridMenuRefreshed);
            this.SetItem.Name = "SetItem";
            this.SetItem.Text = "Add property...";
            this.SetItem.Click += new System.EventHandler(this.OnAddPropertyClick);
            this.ClearItem.Name = "ClearItem";
            this.ClearItem.Text = "Remove property";
            this.ClearItem.Click += new System.EventHandler(this.OnRemovePropertyClick);
            this.FindItem.Name = "FindItem";
            this.FindItem.Text = "Find...";
            this.FindItem.Click += new System.EventHandler(this.OnSearchClick);
            this.ReplaceItem.Name = "ReplaceItem";
            this.ReplaceItem.Text = "Find and replace...";
            this.ReplaceItem.Click += new System.EventHandler(this.OnSearchReplaceClick);
            this.ResetItem.Name = "ResetItem";
            this.ResetItem.Text = "Open file";
            this.ResetItem.Click += new System.EventHandler(this.OnDgvActionClick);
            this.DeleteItem.Name = "DeleteItem";
            this.DeleteItem.Text = "Transfer properties...";
            this.DeleteItem.Click += new System.EventHandler(this.OnPreviewMenuClick);
            this.RowContextMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.CopyItem, this.PasteItem, this.SetItem, this.ClearItem, this.FindItem, this.ReplaceItem, this.ResetItem, this.DeleteItem });
            this.RowContextMenu.Name = "RowContextMenu";

            // 
            // listContextMenu: the file list's and status list's context menu
            // 
            this.listCopyItem.Name = "listCopyItem";
            this.listCopyItem.Text = "Copy";
            this.listContextMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.listCopyItem, this.listSeparator1 });
            this.listContextMenu.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.OnListContextItemClicked);
            this.listContextMenu.Opening += new System.ComponentModel.CancelEventHandler(this.OnListContextOpening);

            // 
            // customMenuStrip: the file properties grid's menu
            // 
            this.mainMenuItem.Name = "mainMenuItem";
            this.mainMenuItem.Text = "File properties";
            this.customMenuStrip.Name = "customMenuStrip";
            this.customMenuStrip.Dock = System.Windows.Forms.DockStyle.Top;
            this.customViewItem.Name = "customViewItem";
            this.customViewItem.Text = "Import...";
            this.customViewItem.Click += new System.EventHandler(this.OnMainLoadClicked);
            this.MainSaveAsMenuItem.Name = "MainSaveAsMenuItem";
            this.MainSaveAsMenuItem.Text = "Save changes";
            this.MainSaveAsMenuItem.Click += new System.EventHandler(this.OnMainSaveClicked);
            this.MainApplyMenuItem.Name = "MainApplyMenuItem";
            this.MainApplyMenuItem.Text = "Reload";
            this.MainApplyMenuItem.Click += new System.EventHandler(this.OnMainReloadClicked);
            this.MainUndoMenuItem.Name = "MainUndoMenuItem";
            this.MainUndoMenuItem.Text = "Undo";
            this.MainUndoMenuItem.Click += new System.EventHandler(this.OnMainUndoClicked);
            this.MainRedoMenuItem.Name = "MainRedoMenuItem";
            this.MainRedoMenuItem.Text = "Redo";
            this.MainRedoMenuItem.Click += new System.EventHandler(this.OnMainRedoClicked);
            this.editSeparator.Name = "editSeparator";
            this.pasteItem.Name = "pasteItem";
            this.pasteItem.Text = "Add property...";
            this.pasteItem.Click += new System.EventHandler(this.AddMainProperty);
            this.selectAllItem.Name = "selectAllItem";
            this.selectAllItem.Text = "Remove property";
            this.selectAllItem.Click += new System.EventHandler(this.RemoveMainProperty);
            this.cutItem.Name = "cutItem";
            this.cutItem.Text = "Copy";
            this.cutItem.Click += new System.EventHandler(this.CopyMainGridContent);
            this.deleteItem.Name = "deleteItem";
            this.deleteItem.Text = "Paste";
            this.deleteItem.Click += new System.EventHandler(this.MarkMainChanges);
            this.listPasteItem.Name = "listPasteItem";
            this.listPasteItem.Text = "Columns...";
            this.listPasteItem.Click += new System.EventHandler(this.OpenMainFilterForm);
            this.listFilterBox.Name = "listFilterBox";
            this.listFilterBox.ToolTipText = "Filter rows";
            this.listFilterBox.TextChanged += new System.EventHandler(this.ApplyFilterToMainGrid);
            this.boldItem.Name = "boldItem";
            this.boldItem.Text = "Show all";
            this.boldItem.Click += new System.EventHandler(this.ToggleMainShowAll);
            this.italicItem.Name = "italicItem";
            this.italicItem.Text = "Show modified";
            this.italicItem.Click += new System.EventHandler(this.ToggleMainShowModified);
            this.listCutItem.Name = "listCutItem";
            this.listCutItem.Text = "Option 1";
            this.listCutItem.Click += new System.EventHandler(this.OnMainOptionToggled);
            this.customSortItem.Name = "customSortItem";
            this.customSortItem.Text = "Option 2";
            this.customSortItem.Click += new System.EventHandler(this.OnMainOption2Toggled);
            this.MainOptionOneMenuItem.Name = "MainOptionOneMenuItem";
            this.MainOptionOneMenuItem.Text = "Auto-size columns";
            this.MainOptionOneMenuItem.Click += new System.EventHandler(this.OnMainOptionOneClicked);
            this.MainOptionTwoMenuItem.Name = "MainOptionTwoMenuItem";
            this.MainOptionTwoMenuItem.Text = "Wrap text (file properties)";
            this.MainOptionTwoMenuItem.Click += new System.EventHandler(this.OnMainOptionTwoClicked);
            this.MainOptionThreeMenuItem.Name = "MainOptionThreeMenuItem";
            this.MainOptionThreeMenuItem.Text = "Wrap text (configurations)";
            this.MainOptionThreeMenuItem.Click += new System.EventHandler(this.OnMainOptionThreeClicked);
            this.MainOptionFourMenuItem.Name = "MainOptionFourMenuItem";
            this.MainOptionFourMenuItem.Text = "Wrap text (cut lists)";
            this.MainOptionFourMenuItem.Click += new System.EventHandler(this.OnMainOptionFourClicked);
            this.mainPreviewItem.Name = "mainPreviewItem";
            this.mainPreviewItem.Text = "Preview";
            this.mainPreviewItem.Click += new System.EventHandler(this.OnToggleMainHideClick);
            this.MainPaneToggleMenuItem.Name = "MainPaneToggleMenuItem";
            this.MainPaneToggleMenuItem.Text = "Skip file properties";
            this.MainPaneToggleMenuItem.Click += new System.EventHandler(this.OnToggleFirstSwitchClick);
            this.customFormatItem.Name = "customFormatItem";
            this.customFormatItem.Text = "Export settings...";
            this.customFormatItem.Click += new System.EventHandler(this.OnExportMenuClick);
            this.listRenameItem.Name = "listRenameItem";
            this.listRenameItem.Text = "About this grid";
            this.listRenameItem.Click += new System.EventHandler(this.ShowMainTooltip);
            this.mainMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { this.customViewItem, this.MainSaveAsMenuItem, this.MainApplyMenuItem, this.MainUndoMenuItem, this.MainRedoMenuItem, this.editSeparator, this.pasteItem, this.selectAllItem, this.cutItem, this.deleteItem, this.listPasteItem, this.listFilterBox, this.boldItem, this.italicItem, this.listCutItem, this.customSortItem, this.MainOptionOneMenuItem, this.MainOptionTwoMenuItem, this.MainOptionThreeMenuItem, this.MainOptionFourMenuItem, this.mainPreviewItem, this.MainPaneToggleMenuItem, this.customFormatItem, this.listRenameItem });
            this.customMenuStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.mainMenuItem });
            this.boldItem.Checked = true;
            this.customMenuStrip.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnMainMenuStripMouseDown);

            // 
            // configMenuStrip: the configuration properties grid's menu
            // 
            this.configMenuItem.Name = "configMenuItem";
            this.configMenuItem.Text = "Configuration properties";
            this.configMenuStrip.Name = "configMenuStrip";
            this.configMenuStrip.Dock = System.Windows.Forms.DockStyle.Top;
            this.alignCenterItem.Name = "alignCenterItem";
            this.alignCenterItem.Text = "Import...";
            this.alignCenterItem.Click += new System.EventHandler(this.OnConfigLoadClicked);
            this.ConfigSaveAsMenuItem.Name = "ConfigSaveAsMenuItem";
            this.ConfigSaveAsMenuItem.Text = "Save changes";
            this.ConfigSaveAsMenuItem.Click += new System.EventHandler(this.OnConfigSaveClicked);
            this.ConfigApplyMenuItem.Name = "ConfigApplyMenuItem";
            this.ConfigApplyMenuItem.Text = "Reload";
            this.ConfigApplyMenuItem.Click += new System.EventHandler(this.OnConfigReloadClicked);
            this.ConfigUndoMenuItem.Name = "ConfigUndoMenuItem";
            this.ConfigUndoMenuItem.Text = "Undo";
            this.ConfigUndoMenuItem.Click += new System.EventHandler(this.OnConfigUndoClicked);
            this.ConfigRedoMenuItem.Name = "ConfigRedoMenuItem";
            this.ConfigRedoMenuItem.Text = "Redo";
            this.ConfigRedoMenuItem.Click += new System.EventHandler(this.OnConfigRedoClicked);
            this.listSeparator2.Name = "listSeparator2";
            this.findItem.Name = "findItem";
            this.findItem.Text = "Add property...";
            this.findItem.Click += new System.EventHandler(this.AddConfigProperty);
            this.replaceItem.Name = "replaceItem";
            this.replaceItem.Text = "Remove property";
            this.replaceItem.Click += new System.EventHandler(this.RemoveConfigProperty);
            this.zoomInItem.Name = "zoomInItem";
            this.zoomInItem.Text = "Copy";
            this.zoomInItem.Click += new System.EventHandler(this.CopyConfigGridContent);
            this.zoomOutItem.Name = "zoomOutItem";
            this.zoomOutItem.Text = "Paste";
            this.zoomOutItem.Click += new System.EventHandler(this.MarkConfigChanges);
            this.listDeleteItem.Name = "listDeleteItem";
            this.listDeleteItem.Text = "Columns...";
            this.listDeleteItem.Click += new System.EventHandler(this.OpenSecondFilterForm);
            this.listSearchBox.Name = "listSearchBox";
            this.listSearchBox.ToolTipText = "Filter rows";
            this.listSearchBox.TextChanged += new System.EventHandler(this.ApplyFilterToSecondGrid);
            this.configShowAllItem.Name = "configShowAllItem";
            this.configShowAllItem.Text = "Show all";
            this.configShowAllItem.Click += new System.EventHandler(this.ToggleConfigShowAll);
            this.alignLeftItem.Name = "alignLeftItem";
            this.alignLeftItem.Text = "Show modified";
            this.alignLeftItem.Click += new System.EventHandler(this.ToggleConfigShowModified);
            this.listSelectAllItem.Name = "listSelectAllItem";
            this.listSelectAllItem.Text = "Option 1";
            this.listSelectAllItem.Click += new System.EventHandler(this.OnConfigOptionToggled);
            this.customFilterItem.Name = "customFilterItem";
            this.customFilterItem.Text = "Option 2";
            this.customFilterItem.Click += new System.EventHandler(this.OnConfigOption2Toggled);
            this.ConfigOptionOneMenuItem.Name = "ConfigOptionOneMenuItem";
            this.ConfigOptionOneMenuItem.Text = "Auto-size columns";
            this.ConfigOptionOneMenuItem.Click += new System.EventHandler(this.OnConfigOptionOneClicked);
            this.previewItem.Name = "previewItem";
            this.previewItem.Text = "Preview";
            this.previewItem.Click += new System.EventHandler(this.OnToggleSecondHideClick);
            this.ConfigPaneToggleMenuItem.Name = "ConfigPaneToggleMenuItem";
            this.ConfigPaneToggleMenuItem.Text = "Skip configuration properties";
            this.ConfigPaneToggleMenuItem.Click += new System.EventHandler(this.OnToggleSecondSwitchClick);
            this.alignRightItem.Name = "alignRightItem";
            this.alignRightItem.Text = "Export...";
            this.alignRightItem.Click += new System.EventHandler(this.OnCheckExportMenuClick);
            this.listRefreshItem.Name = "listRefreshItem";
            this.listRefreshItem.Text = "About this grid";
            this.listRefreshItem.Click += new System.EventHandler(this.ShowConfigTooltip);
            this.configMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { this.alignCenterItem, this.ConfigSaveAsMenuItem, this.ConfigApplyMenuItem, this.ConfigUndoMenuItem, this.ConfigRedoMenuItem, this.listSeparator2, this.findItem, this.replaceItem, this.zoomInItem, this.zoomOutItem, this.listDeleteItem, this.listSearchBox, this.configShowAllItem, this.alignLeftItem, this.listSelectAllItem, this.customFilterItem, this.ConfigOptionOneMenuItem, this.previewItem, this.ConfigPaneToggleMenuItem, this.alignRightItem, this.listRefreshItem });
            this.configMenuStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.configMenuItem });
            this.configShowAllItem.Checked = true;
            this.configMenuStrip.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnConfigMenuStripMouseDown);

            // 
            // cutlistMenuStrip: the cut-list properties grid's menu
            // 
            this.cutlistMenuItem.Name = "cutlistMenuItem";
            this.cutlistMenuItem.Text = "Cut-list properties";
            this.cutlistMenuStrip.Name = "cutlistMenuStrip";
            this.cutlistMenuStrip.Dock = System.Windows.Forms.DockStyle.Top;
            this.cutlistExportPdfItem.Name = "cutlistExportPdfItem";
            this.cutlistExportPdfItem.Text = "Import...";
            this.cutlistExportPdfItem.Click += new System.EventHandler(this.OnCutlistLoadClicked);
            this.CutlistAutoMenuItem.Name = "CutlistAutoMenuItem";
            this.CutlistAutoMenuItem.Text = "Save changes";
            this.CutlistAutoMenuItem.Click += new System.EventHandler(this.OnCutlistSaveClicked);
            this.CutlistApplyMenuItem.Name = "CutlistApplyMenuItem";
            this.CutlistApplyMenuItem.Text = "Reload";
            this.CutlistApplyMenuItem.Click += new System.EventHandler(this.OnCutlistReloadClicked);
            this.CutlistUndoMenuItem.Name = "CutlistUndoMenuItem";
            this.CutlistUndoMenuItem.Text = "Undo";
            this.CutlistUndoMenuItem.Click += new System.EventHandler(this.OnCutlistUndoClicked);
            this.CutlistRedoMenuItem.Name = "CutlistRedoMenuItem";
            this.CutlistRedoMenuItem.Text = "Redo";
            this.CutlistRedoMenuItem.Click += new System.EventHandler(this.OnCutlistRedoClicked);
            this.cutlistSeparator.Name = "cutlistSeparator";
            this.cutlistWidthItem.Name = "cutlistWidthItem";
            this.cutlistWidthItem.Text = "Add property...";
            this.cutlistWidthItem.Click += new System.EventHandler(this.AddCutlistProperty);
            this.cutMenuItem.Name = "cutMenuItem";
            this.cutMenuItem.Text = "Remove property";
            this.cutMenuItem.Click += new System.EventHandler(this.RemoveCutlistProperty);
            this.cutlistMarginItem.Name = "cutlistMarginItem";
            this.cutlistMarginItem.Text = "Copy";
            this.cutlistMarginItem.Click += new System.EventHandler(this.CopyCutlistGridContent);
            this.cutlistFontItem.Name = "cutlistFontItem";
            this.cutlistFontItem.Text = "Paste";
            this.cutlistFontItem.Click += new System.EventHandler(this.MarkCutlistChanges);
            this.cutlistSortItem.Name = "cutlistSortItem";
            this.cutlistSortItem.Text = "Columns...";
            this.cutlistSortItem.Click += new System.EventHandler(this.OpenThirdFilterForm);
            this.cutlistSearchBox.Name = "cutlistSearchBox";
            this.cutlistSearchBox.ToolTipText = "Filter rows";
            this.cutlistSearchBox.TextChanged += new System.EventHandler(this.ApplyFilterToThirdGrid);
            this.cutlistColorItem.Name = "cutlistColorItem";
            this.cutlistColorItem.Text = "Show all";
            this.cutlistColorItem.Click += new System.EventHandler(this.ToggleCutlistShowAll);
            this.clearMenuItem.Name = "clearMenuItem";
            this.clearMenuItem.Text = "Show modified";
            this.clearMenuItem.Click += new System.EventHandler(this.ToggleCutlistShowModified);
            this.cutlistGroupItem.Name = "cutlistGroupItem";
            this.cutlistGroupItem.Text = "Option 1";
            this.cutlistGroupItem.Click += new System.EventHandler(this.OnCutlistOptionToggled);
            this.cutlistFilterItem.Name = "cutlistFilterItem";
            this.cutlistFilterItem.Text = "Option 2";
            this.cutlistFilterItem.Click += new System.EventHandler(this.OnCutlistOption2Toggled);
            this.CutlistOptionOneMenuItem.Name = "CutlistOptionOneMenuItem";
            this.CutlistOptionOneMenuItem.Text = "Auto-size columns";
            this.CutlistOptionOneMenuItem.Click += new System.EventHandler(this.OnCutlistOptionOneClicked);
            this.cutlistPreviewItem.Name = "cutlistPreviewItem";
            this.cutlistPreviewItem.Text = "Preview";
            this.cutlistPreviewItem.Click += new System.EventHandler(this.OnToggleThirdHideClick);
            this.CutlistToggleMenuItem.Name = "CutlistToggleMenuItem";
            this.CutlistToggleMenuItem.Text = "Skip cut-list properties";
            this.CutlistToggleMenuItem.Click += new System.EventHandler(this.OnCutlistToggleClicked);
            this.cutlistExportCsvItem.Name = "cutlistExportCsvItem";
            this.cutlistExportCsvItem.Text = "Export...";
            this.cutlistExportCsvItem.Click += new System.EventHandler(this.OnCheckExportClick);
            this.cutlistClearItem.Name = "cutlistClearItem";
            this.cutlistClearItem.Text = "About this grid";
            this.cutlistClearItem.Click += new System.EventHandler(this.ShowCutlistTooltip);
            this.cutlistMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { this.cutlistExportPdfItem, this.CutlistAutoMenuItem, this.CutlistApplyMenuItem, this.CutlistUndoMenuItem, this.CutlistRedoMenuItem, this.cutlistSeparator, this.cutlistWidthItem, this.cutMenuItem, this.cutlistMarginItem, this.cutlistFontItem, this.cutlistSortItem, this.cutlistSearchBox, this.cutlistColorItem, this.clearMenuItem, this.cutlistGroupItem, this.cutlistFilterItem, this.CutlistOptionOneMenuItem, this.cutlistPreviewItem, this.CutlistToggleMenuItem, this.cutlistExportCsvItem, this.cutlistClearItem });
            this.cutlistMenuStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.cutlistMenuItem });
            this.cutlistColorItem.Checked = true;
            this.cutlistMenuStrip.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnCutlistMenuStripMouseDown);

            // 
            // MainDataGrid
            // 
            this.MainDataGrid.Name = "dgv1";
            this.MainDataGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.MainDataGrid.AllowUserToAddRows = false; this.MainDataGrid.AllowUserToDeleteRows = false; this.MainDataGrid.BackgroundColor = System.Drawing.SystemColors.Window;
            this.MainDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.MainDataGrid.ContextMenuStrip = null;
            this.MainDataGrid.Tag = "MDGVMAIN";
            this.MainDataGrid.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.FormatMainCell);
            this.MainDataGrid.CellMouseDown += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.HandleMainCellMouseDown);
            this.MainDataGrid.CellMouseUp += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.HandleMainCellMouseUp);
            this.MainDataGrid.CellMouseDoubleClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.HandleMainCellMouseMenu);
            this.MainDataGrid.KeyDown += new System.Windows.Forms.KeyEventHandler(this.HandleMainKeyDown);
            this.MainDataGrid.CellPainting += new System.Windows.Forms.DataGridViewCellPaintingEventHandler(this.PaintMainCell);
            this.MainDataGrid.MouseClick += new System.Windows.Forms.MouseEventHandler(this.HandleMainMouseClick);
            this.MainDataGrid.SelectionChanged += new System.EventHandler(this.HandleMainSelectionChanged);
            this.MainDataGrid.ColumnHeaderMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.HandleMainColumnHeaderClick);
            this.MainDataGrid.RowHeaderMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.HandleMainRowHeaderClick);
            this.MainDataGrid.MouseDown += new System.Windows.Forms.MouseEventHandler(this.HandleMainMouseDown);
            this.MainDataGrid.CellBeginEdit += new System.Windows.Forms.DataGridViewCellCancelEventHandler(this.HandleMainCellBeginEdit);
            this.MainDataGrid.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.HandleMainCellEndEdit);
            this.MainDataGrid.CellValidating += new System.Windows.Forms.DataGridViewCellValidatingEventHandler(this.HandleMainCellValidating);
            this.MainDataGrid.CellContentClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.HandleMainCellContentClick);
            this.MainDataGrid.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.HandleMainCellContent);
            this.MainDataGrid.ColumnWidthChanged += new System.Windows.Forms.DataGridViewColumnEventHandler(this.HandleMainColumnStateChanged);
            this.MainDataGrid.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.OpenMainGridFile);
            this.MainDataGrid.Leave += new System.EventHandler(this.CommitMainGridEdit);

            // 
            // configGrid
            // 
            this.configGrid.Name = "dgv2";
            this.configGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.configGrid.AllowUserToAddRows = false; this.configGrid.AllowUserToDeleteRows = false; this.configGrid.BackgroundColor = System.Drawing.SystemColors.Window;
            this.configGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.configGrid.ContextMenuStrip = null;
            this.configGrid.Tag = "MDGVCONFIG";
            this.configGrid.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.FormatConfigCell);
            this.configGrid.CellMouseDown += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.HandleConfigCellMouseDown);
            this.configGrid.CellMouseUp += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.HandleConfigCellMouseUp);
            this.configGrid.CellMouseDoubleClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.HandleConfigCellMouseMenu);
            this.configGrid.KeyDown += new System.Windows.Forms.KeyEventHandler(this.HandleConfigKeyDown);
            this.configGrid.CellPainting += new System.Windows.Forms.DataGridViewCellPaintingEventHandler(this.PaintConfigCell);
            this.configGrid.MouseClick += new System.Windows.Forms.MouseEventHandler(this.HandleConfigMouseClick);
            this.configGrid.SelectionChanged += new System.EventHandler(this.HandleConfigSelectionChanged);
            this.configGrid.ColumnHeaderMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.HandleConfigColumnHeaderClick);
            this.configGrid.RowHeaderMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.HandleConfigRowHeaderClick);
            this.configGrid.MouseDown += new System.Windows.Forms.MouseEventHandler(this.HandleConfigMouseDown);
            this.configGrid.CellBeginEdit += new System.Windows.Forms.DataGridViewCellCancelEventHandler(this.HandleConfigCellBeginEdit);
            this.configGrid.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.HandleConfigCellEndEdit);
            this.configGrid.CellValidating += new System.Windows.Forms.DataGridViewCellValidatingEventHandler(this.HandleConfigCellValidating);
            this.configGrid.CellContentClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.HandleConfigCellContentClick);
            this.configGrid.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.HandleConfigCellContent);
            this.configGrid.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.OpenConfigGridFile);
            this.configGrid.Leave += new System.EventHandler(this.CommitConfigGridEdit);

            // 
            // cutlistGrid
            // 
            this.cutlistGrid.Name = "dgv3";
            this.cutlistGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.cutlistGrid.AllowUserToAddRows = false; this.cutlistGrid.AllowUserToDeleteRows = false; this.cutlistGrid.BackgroundColor = System.Drawing.SystemColors.Window;
            this.cutlistGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.cutlistGrid.ContextMenuStrip = null;
            this.cutlistGrid.Tag = "MDGVCUTLIST";
            this.cutlistGrid.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.FormatCutlistCell);
            this.cutlistGrid.CellMouseDown += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.HandleCutlistCellMouseDown);
            this.cutlistGrid.CellMouseUp += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.HandleCutlistCellMouseUp);
            this.cutlistGrid.CellMouseDoubleClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.HandleCutlistCellMouseMenu);
            this.cutlistGrid.KeyDown += new System.Windows.Forms.KeyEventHandler(this.HandleCutlistKeyDown);
            this.cutlistGrid.CellPainting += new System.Windows.Forms.DataGridViewCellPaintingEventHandler(this.PaintCutlistCell);
            this.cutlistGrid.MouseClick += new System.Windows.Forms.MouseEventHandler(this.HandleCutlistMouseClick);
            this.cutlistGrid.SelectionChanged += new System.EventHandler(this.HandleCutlistSelectionChanged);
            this.cutlistGrid.ColumnHeaderMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.HandleCutlistColumnHeaderClick);
            this.cutlistGrid.RowHeaderMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.HandleCutlistRowHeaderClick);
            this.cutlistGrid.MouseDown += new System.Windows.Forms.MouseEventHandler(this.HandleCutlistMouseDown);
            this.cutlistGrid.CellBeginEdit += new System.Windows.Forms.DataGridViewCellCancelEventHandler(this.HandleCutlistCellBeginEdit);
            this.cutlistGrid.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.HandleCutlistCellEndEdit);
            this.cutlistGrid.CellValidating += new System.Windows.Forms.DataGridViewCellValidatingEventHandler(this.HandleCutlistCellValidating);
            this.cutlistGrid.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.HandleCutlistCellContent);
            this.cutlistGrid.CellContentClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.HandleCutlistCellContentClick);
            this.cutlistGrid.ColumnDividerWidthChanged += new System.Windows.Forms.DataGridViewColumnEventHandler(this.HandleCutlistColumnStateChanged);
            this.cutlistGrid.ColumnWidthChanged += new System.Windows.Forms.DataGridViewColumnEventHandler(this.HandleCutlistColumnWidthChanged);
            this.cutlistGrid.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.OpenCutlistGridFile);
            this.cutlistGrid.Leave += new System.EventHandler(this.CommitCutlistGridEdit);

            // 
            // splitContainer_Properties / splitContainer_Config_Cutlist: the three grids one above the other
            // 
            this.splitContainer_Properties.Name = "splitContainer_Properties";
            this.splitContainer_Properties.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer_Properties.Orientation = System.Windows.Forms.Orientation.Horizontal;
            this.splitContainer_Config_Cutlist.Name = "splitContainer_Config_Cutlist";
            this.splitContainer_Config_Cutlist.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer_Config_Cutlist.Orientation = System.Windows.Forms.Orientation.Horizontal;
            this.splitContainer_Properties.Panel1.Controls.Add(this.MainDataGrid);
            this.splitContainer_Properties.Panel1.Controls.Add(this.customMenuStrip);
            this.splitContainer_Properties.Panel2.Controls.Add(this.splitContainer_Config_Cutlist);
            this.splitContainer_Config_Cutlist.Panel1.Controls.Add(this.configGrid);
            this.splitContainer_Config_Cutlist.Panel1.Controls.Add(this.configMenuStrip);
            this.splitContainer_Config_Cutlist.Panel2.Controls.Add(this.cutlistGrid);
            this.splitContainer_Config_Cutlist.Panel2.Controls.Add(this.cutlistMenuStrip);
            this.splitContainer_Properties.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.OnSplitterMovedResetFlags);
            this.splitContainer_Config_Cutlist.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.OnCutlistSplitterMoved);

            // 
            // propertiesGroup: grid mode
            // 
            this.propertiesGroup.Name = "propertiesGroup";
            this.propertiesGroup.Text = "File properties";
            this.propertiesGroup.Dock = System.Windows.Forms.DockStyle.Fill;
            this.propertiesGroup.Controls.Add(this.splitContainer_Properties);

            // 
            // optionsGroup: rule mode (INI rules, log file, the four rule tabs)
            // 
            this.optionsGroup.Name = "optionsGroup";
            this.optionsGroup.Text = "Rules";
            this.optionsGroup.Dock = System.Windows.Forms.DockStyle.Fill;
            this.customTab.Name = "Ru4kGgtPgF";
            this.customTab.Text = "Custom";
            this.customTab.AutoScroll = true;
            this.allConfigsTab.Name = "rb3kxNmR8u";
            this.allConfigsTab.Text = "All configurations";
            this.allConfigsTab.AutoScroll = true;
            this.configTab.Name = "F7dkdHNaMG";
            this.configTab.Text = "Configuration";
            this.configTab.AutoScroll = true;
            this.cutlistTab.Name = "aLpkDVOC7b";
            this.cutlistTab.Text = "Cut list";
            this.cutlistTab.AutoScroll = true;
            this.propertyTabs.Name = "propertyTabs";
            this.propertyTabs.Dock = System.Windows.Forms.DockStyle.Fill;
            this.propertyTabs.ShowToolTips = true;
            this.propertyTabs.TabPages.AddRange(new System.Windows.Forms.TabPage[] { this.customTab, this.allConfigsTab, this.configTab, this.cutlistTab });
            this.toolbarPanel.Name = "toolbarPanel";
            this.toolbarPanel.Dock = System.Windows.Forms.DockStyle.Top;
            this.toolbarPanel.Height = 64;
            this.iniPathLabel.Name = "iniPathLabel";
            this.iniPathLabel.Text = "INI file:";
            this.iniPathLabel.Location = new System.Drawing.Point(6, 8); this.iniPathLabel.Size = new System.Drawing.Size(60, 20);
            this.iniFileTextBox.Name = "iniFileTextBox";
            this.iniFileTextBox.Location = new System.Drawing.Point(70, 6); this.iniFileTextBox.Size = new System.Drawing.Size(420, 22);
            this.logBrowseButton.Name = "logBrowseButton";
            this.logBrowseButton.Text = "Open...";
            this.logBrowseButton.Location = new System.Drawing.Point(496, 4); this.logBrowseButton.Size = new System.Drawing.Size(80, 26);
            this.logBrowseButton.Click += new System.EventHandler(this.OpenConfigFiles);
            this.openButton.Name = "openButton";
            this.openButton.Text = "Save as...";
            this.openButton.Location = new System.Drawing.Point(580, 4); this.openButton.Size = new System.Drawing.Size(80, 26);
            this.openButton.Click += new System.EventHandler(this.SaveConfigFiles);
            this.outputFileCheck.Name = "outputFileCheck";
            this.outputFileCheck.Text = "Log file:";
            this.outputFileCheck.Location = new System.Drawing.Point(6, 36); this.outputFileCheck.Size = new System.Drawing.Size(70, 22);
            this.outputFileCheck.CheckedChanged += new System.EventHandler(this.OnUseLogChanged);
            this.logFileTextBox.Name = "logFileTextBox";
            this.logFileTextBox.Location = new System.Drawing.Point(80, 36); this.logFileTextBox.Size = new System.Drawing.Size(410, 22);
            this.iniBrowseButton.Name = "iniBrowseButton";
            this.iniBrowseButton.Text = "Browse...";
            this.iniBrowseButton.Location = new System.Drawing.Point(496, 34); this.iniBrowseButton.Size = new System.Drawing.Size(80, 26);
            this.iniBrowseButton.Click += new System.EventHandler(this.BrowseLogFile);
            this.applyButton.Name = "applyButton";
            this.applyButton.Text = "Open log";
            this.applyButton.Location = new System.Drawing.Point(580, 34); this.applyButton.Size = new System.Drawing.Size(80, 26);
            this.applyButton.Click += new System.EventHandler(this.OpenLogFile);
            this.previewCheck.Name = "previewCheck";
            this.previewCheck.Text = "No questions";
            this.previewCheck.Location = new System.Drawing.Point(670, 8); this.previewCheck.Size = new System.Drawing.Size(120, 22);
            this.previewCheck.CheckedChanged += new System.EventHandler(this.OnColorCheckChanged);
            this.toolbarPanel.Controls.Add(this.iniPathLabel);
            this.toolbarPanel.Controls.Add(this.iniFileTextBox);
            this.toolbarPanel.Controls.Add(this.iniBrowseButton);
            this.toolbarPanel.Controls.Add(this.openButton);
            this.toolbarPanel.Controls.Add(this.outputFileCheck);
            this.toolbarPanel.Controls.Add(this.logFileTextBox);
            this.toolbarPanel.Controls.Add(this.logBrowseButton);
            this.toolbarPanel.Controls.Add(this.applyButton);
            this.toolbarPanel.Controls.Add(this.previewCheck);
            this.optionsGroup.Controls.Add(this.propertyTabs);
            this.optionsGroup.Controls.Add(this.toolbarPanel);

            // 
            // headerPanel: the mode (grids or rules)
            // 
            this.headerPanel.Name = "headerPanel";
            this.headerPanel.Dock = System.Windows.Forms.DockStyle.Top;
            this.headerPanel.Height = 48;
            this.oldFormatGroup.Name = "oldFormatGroup";
            this.oldFormatGroup.Text = "Mode";
            this.oldFormatGroup.Location = new System.Drawing.Point(4, 0); this.oldFormatGroup.Size = new System.Drawing.Size(420, 44);
            this.oldFormatYesRadio.Name = "oldFormatYesRadio";
            this.oldFormatYesRadio.Text = "Apply INI rules";
            this.oldFormatYesRadio.Location = new System.Drawing.Point(8, 16); this.oldFormatYesRadio.Size = new System.Drawing.Size(190, 22);
            this.oldFormatYesRadio.Checked = true;
            this.AutoApplyRadio.Name = "AutoApplyRadio";
            this.AutoApplyRadio.Text = "Edit properties in grids";
            this.AutoApplyRadio.Location = new System.Drawing.Point(210, 16); this.AutoApplyRadio.Size = new System.Drawing.Size(190, 22);
            this.AutoApplyRadio.CheckedChanged += new System.EventHandler(this.OnModeChanged);
            this.oldFormatGroup.Controls.Add(this.oldFormatYesRadio);
            this.oldFormatGroup.Controls.Add(this.AutoApplyRadio);
            this.resetButton.Name = "resetButton";
            this.resetButton.Text = "Start";
            this.resetButton.Location = new System.Drawing.Point(440, 12); this.resetButton.Size = new System.Drawing.Size(180, 28);
            this.resetButton.Click += new System.EventHandler(this.RunUpdate);
            this.infoLabel.Name = "infoLabel";
            this.infoLabel.Location = new System.Drawing.Point(640, 16); this.infoLabel.Size = new System.Drawing.Size(400, 22);
            this.headerPanel.Controls.Add(this.oldFormatGroup);
            this.headerPanel.Controls.Add(this.resetButton);
            this.headerPanel.Controls.Add(this.infoLabel);

            // 
            // footerPanel: the status list and progress bar
            // 
            this.cutlistList.Name = "cutlistList";
            this.cutlistList.Dock = System.Windows.Forms.DockStyle.Fill;
            this.cutlistList.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed; this.cutlistList.HorizontalScrollbar = true; this.cutlistList.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended; this.cutlistList.ContextMenuStrip = this.listContextMenu;
            this.cutlistList.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.DrawListItem);
            this.cutlistList.KeyDown += new System.Windows.Forms.KeyEventHandler(this.OnCutlistListKeyDown);
            this.cutlistList.DoubleClick += new System.EventHandler(this.OnToggleLayoutRowHeightClick);
            this.loadProgress.Name = "loadProgress";
            this.loadProgress.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.loadProgress.Height = 8;
            this.footerPanel.Name = "footerPanel";
            this.footerPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.footerPanel.Controls.Add(this.cutlistList);
            this.footerPanel.Controls.Add(this.loadProgress);
            this.gridPanel.Name = "gridPanel";
            this.gridPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gridPanel.Controls.Add(this.optionsGroup);
            this.gridPanel.Controls.Add(this.propertiesGroup);

            // 
            // layoutTable: the work area above the status list (30 px, 280 px when opened)
            // 
            this.layoutTable.Name = "layoutTable";
            this.layoutTable.Dock = System.Windows.Forms.DockStyle.Fill;
            this.layoutTable.ColumnCount = 1; this.layoutTable.RowCount = 2;
            this.layoutTable.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.layoutTable.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.layoutTable.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.layoutTable.Controls.Add(this.gridPanel, 0, 0); this.layoutTable.Controls.Add(this.footerPanel, 0, 1);
            this.rightPanel.Name = "rightPanel";
            this.rightPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.rightPanel.Controls.Add(this.layoutTable);
            this.rightPanel.Controls.Add(this.headerPanel);

            // 
            // leftPanel: the list of files to process
            // 
            this.leftPanel.Name = "leftPanel";
            this.leftPanel.Dock = System.Windows.Forms.DockStyle.Left;
            this.leftPanel.Width = 340;
            this.browseGroup.Name = "browseGroup";
            this.browseGroup.Text = "Files";
            this.browseGroup.Dock = System.Windows.Forms.DockStyle.Fill;
            this.browseGroup.Size = new System.Drawing.Size(340, 580);
            this.pathLabel.Name = "pathLabel";
            this.pathLabel.Text = "File, folder or pattern:";
            this.pathLabel.Location = new System.Drawing.Point(6, 18); this.pathLabel.Size = new System.Drawing.Size(300, 18);
            this.filePathTextBox.Name = "filePathTextBox";
            this.filePathTextBox.Location = new System.Drawing.Point(6, 38); this.filePathTextBox.Size = new System.Drawing.Size(250, 22);
            this.filePathTextBox.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.filePathTextBox.DoubleClick += new System.EventHandler(this.SuggestMainFilePath);
            this.refreshButton.Name = "refreshButton";
            this.refreshButton.Text = "Add";
            this.refreshButton.Location = new System.Drawing.Point(260, 36); this.refreshButton.Size = new System.Drawing.Size(70, 26);
            this.refreshButton.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.refreshButton.Click += new System.EventHandler(this.AddTypedPath);
            this.saveButton.Name = "saveButton";
            this.saveButton.Text = "Files...";
            this.saveButton.Location = new System.Drawing.Point(6, 66); this.saveButton.Size = new System.Drawing.Size(80, 26);
            this.saveButton.Click += new System.EventHandler(this.AddFilesFromDialog);
            this.browseButton.Name = "browseButton";
            this.browseButton.Text = "Folder...";
            this.browseButton.Location = new System.Drawing.Point(90, 66); this.browseButton.Size = new System.Drawing.Size(80, 26);
            this.browseButton.Click += new System.EventHandler(this.BrowseFolder);
            this.closeButton.Name = "closeButton";
            this.closeButton.Text = "Clear";
            this.closeButton.Location = new System.Drawing.Point(174, 66); this.closeButton.Size = new System.Drawing.Size(80, 26);
            this.closeButton.Click += new System.EventHandler(this.OnClearListClick);
            this.autoSaveCheck.Name = "autoSaveCheck";
            this.autoSaveCheck.Text = "Include subfolders";
            this.autoSaveCheck.Location = new System.Drawing.Point(6, 96); this.autoSaveCheck.Size = new System.Drawing.Size(160, 22);
            this.allowEditCheck.Name = "allowEditCheck";
            this.allowEditCheck.Text = "Include read-only files";
            this.allowEditCheck.Location = new System.Drawing.Point(170, 96); this.allowEditCheck.Size = new System.Drawing.Size(170, 22);
            this.sortGroup.Name = "sortGroup";
            this.sortGroup.Text = "Process";
            this.sortGroup.Location = new System.Drawing.Point(6, 120); this.sortGroup.Size = new System.Drawing.Size(326, 44);
            this.allFilesRadio.Name = "allFilesRadio";
            this.allFilesRadio.Text = "All files";
            this.allFilesRadio.Location = new System.Drawing.Point(8, 16); this.allFilesRadio.Size = new System.Drawing.Size(140, 22);
            this.allFilesRadio.Checked = true;
            this.selectedFilesRadio.Name = "selectedFilesRadio";
            this.selectedFilesRadio.Text = "Selected files";
            this.selectedFilesRadio.Location = new System.Drawing.Point(160, 16); this.selectedFilesRadio.Size = new System.Drawing.Size(150, 22);
            this.sortGroup.Controls.Add(this.allFilesRadio);
            this.sortGroup.Controls.Add(this.selectedFilesRadio);
            this.fileListBox.Name = "fileListBox";
            this.fileListBox.Location = new System.Drawing.Point(6, 170); this.fileListBox.Size = new System.Drawing.Size(326, 400);
            this.fileListBox.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.fileListBox.AllowDrop = true; this.fileListBox.HorizontalScrollbar = true; this.fileListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended; this.fileListBox.ContextMenuStrip = this.listContextMenu;
            this.fileListBox.DragDrop += new System.Windows.Forms.DragEventHandler(this.OnListDragDrop);
            this.fileListBox.DragEnter += new System.Windows.Forms.DragEventHandler(this.OnListDragEnter);
            this.fileListBox.PreviewKeyDown += new System.Windows.Forms.PreviewKeyDownEventHandler(this.OnListPreviewKeyDown);
            this.fileListBox.KeyDown += new System.Windows.Forms.KeyEventHandler(this.OnFileListKeyDown);
            this.fileListBox.SelectedIndexChanged += new System.EventHandler(this.OnListSelectionChanged);
            this.browseGroup.Controls.Add(this.pathLabel);
            this.browseGroup.Controls.Add(this.filePathTextBox);
            this.browseGroup.Controls.Add(this.refreshButton);
            this.browseGroup.Controls.Add(this.saveButton);
            this.browseGroup.Controls.Add(this.browseButton);
            this.browseGroup.Controls.Add(this.closeButton);
            this.browseGroup.Controls.Add(this.autoSaveCheck);
            this.browseGroup.Controls.Add(this.allowEditCheck);
            this.browseGroup.Controls.Add(this.sortGroup);
            this.browseGroup.Controls.Add(this.fileListBox);
            this.leftPanel.Controls.Add(this.browseGroup);

            // 
            // mainMenuStrip: licence and help
            // 
            this.mainMenuStrip.Name = "mainMenuStrip";
            this.mainMenuStrip.Dock = System.Windows.Forms.DockStyle.Top;
            this.mainFileMenuItem.Name = "mainFileMenuItem";
            this.mainFileMenuItem.Text = "?";
            this.sendToItem.Name = "sendToItem";
            this.sendToItem.Text = "Licence...";
            this.sendToItem.Click += new System.EventHandler(this.ShowLicense);
            this.shareItem.Name = "shareItem";
            this.shareItem.Text = "Program folder";
            this.shareItem.Click += new System.EventHandler(this.OpenLink);
            this.emailItem.Name = "emailItem";
            this.emailItem.Text = "Show status list";
            this.emailItem.Click += new System.EventHandler(this.OnToggleLayoutRowHeightClick);
            this.mainFileMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { this.sendToItem, this.shareItem, this.emailItem });
            this.mainMenuStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.mainFileMenuItem });

            // 
            // bottomPanel: status line
            // 
            this.bottomPanel.Name = "bottomPanel";
            this.bottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.bottomPanel.Height = 22;
            this.statusLabel.Name = "statusLabel";
            this.statusLabel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bottomPanel.Controls.Add(this.statusLabel);
            this.logoPicture.Name = "logoPicture";
            this.logoPicture.Visible = false;
            this.iconPicture.Name = "iconPicture";
            this.iconPicture.Visible = false;
            this.thumbnailPicture.Name = "thumbnailPicture";
            this.thumbnailPicture.Visible = false;
            this.previewPicture.Name = "previewPicture";
            this.previewPicture.Visible = false;

            // 
            // FilePropControl
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.rightPanel); this.Controls.Add(this.leftPanel); this.Controls.Add(this.bottomPanel); this.Controls.Add(this.mainMenuStrip);
            this.Name = "FilePropControl";
            this.Size = new System.Drawing.Size(1200, 800);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
