using System.Runtime.CompilerServices;

namespace QuaneNo
{
    partial class PropertyControl
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PropertyControl));
            this.layoutPanel = new System.Windows.Forms.TableLayoutPanel();
            this.mainGrid = new System.Windows.Forms.DataGridView();
            this.heightColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.orderColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.visibleColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.secondGrid = new System.Windows.Forms.DataGridView();
            this.nodeColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.valueTypeColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.defaultColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.descriptionColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.thirdGrid = new System.Windows.Forms.DataGridView();
            this.keyColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.valueColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.nameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pathColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.fourthGrid = new System.Windows.Forms.DataGridView();
            this.typeColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.sizeColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dateColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.commentColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.fifthGrid = new System.Windows.Forms.DataGridView();
            this.fileColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.formatColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.widthColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.sixthGrid = new System.Windows.Forms.DataGridView();
            this.nameColumnCheck = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pathColumnCheck = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.sizeColumnCheck = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.seventhGrid = new System.Windows.Forms.DataGridView();
            this.summaryKeyColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.summaryValueColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.summaryTypeColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.summarySizeColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.summaryNoteColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.summaryExcludeColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.buttonLayoutPanel = new System.Windows.Forms.TableLayoutPanel();
            this.checkBoxDocument = new System.Windows.Forms.CheckBox();
            this.frontButton = new System.Windows.Forms.Button();
            this.sideLayoutPanel = new System.Windows.Forms.TableLayoutPanel();
            this.addButton = new System.Windows.Forms.Button();
            this.backCheck = new System.Windows.Forms.CheckBox();
            this.listLayoutPanel = new System.Windows.Forms.TableLayoutPanel();
            this.leftButton = new System.Windows.Forms.Button();
            this.checkBoxPath = new System.Windows.Forms.CheckBox();
            this.toolLayoutPanel = new System.Windows.Forms.TableLayoutPanel();
            this.browseButton = new System.Windows.Forms.Button();
            this.checkBoxRevision = new System.Windows.Forms.CheckBox();
            this.footerLayoutPanel = new System.Windows.Forms.TableLayoutPanel();
            this.cancelButton = new System.Windows.Forms.Button();
            this.checkBoxDimension = new System.Windows.Forms.CheckBox();
            this.checkLayoutPanel = new System.Windows.Forms.TableLayoutPanel();
            this.bottomButton = new System.Windows.Forms.Button();
            this.bottomCheck = new System.Windows.Forms.CheckBox();
            this.bottomLayoutPanel = new System.Windows.Forms.TableLayoutPanel();
            this.cutButton = new System.Windows.Forms.Button();
            this.b3eCheck = new System.Windows.Forms.CheckBox();
            this.firstCheckBox = new System.Windows.Forms.CheckBox();
            this.ludCheck = new System.Windows.Forms.CheckBox();
            this.baWoaCheck = new System.Windows.Forms.CheckBox();
            this.checkBoxSection = new System.Windows.Forms.CheckBox();
            this.logoPictureBox = new System.Windows.Forms.PictureBox();
            this.iconPictureBox = new System.Windows.Forms.PictureBox();
            this.resetButton = new System.Windows.Forms.Button();
            this.loadButton = new System.Windows.Forms.Button();
            this.layoutPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.mainGrid)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.secondGrid)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.thirdGrid)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.fourthGrid)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.fifthGrid)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sixthGrid)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.seventhGrid)).BeginInit();
            this.buttonLayoutPanel.SuspendLayout();
            this.sideLayoutPanel.SuspendLayout();
            this.listLayoutPanel.SuspendLayout();
            this.toolLayoutPanel.SuspendLayout();
            this.footerLayoutPanel.SuspendLayout();
            this.checkLayoutPanel.SuspendLayout();
            this.bottomLayoutPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.logoPictureBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.iconPictureBox)).BeginInit();
            this.SuspendLayout();
            // 
            // layoutPanel
            // 
            this.layoutPanel.AllowDrop = true;
            resources.ApplyResources(this.layoutPanel, "controlPanelTableLayout");
            this.layoutPanel.Controls.Add(this.mainGrid, 1, 0);
            this.layoutPanel.Controls.Add(this.secondGrid, 1, 1);
            this.layoutPanel.Controls.Add(this.thirdGrid, 1, 2);
            this.layoutPanel.Controls.Add(this.fourthGrid, 1, 3);
            this.layoutPanel.Controls.Add(this.fifthGrid, 1, 4);
            this.layoutPanel.Controls.Add(this.sixthGrid, 1, 5);
            this.layoutPanel.Controls.Add(this.seventhGrid, 1, 6);
            this.layoutPanel.Controls.Add(this.buttonLayoutPanel, 0, 0);
            this.layoutPanel.Controls.Add(this.sideLayoutPanel, 0, 1);
            this.layoutPanel.Controls.Add(this.listLayoutPanel, 0, 2);
            this.layoutPanel.Controls.Add(this.toolLayoutPanel, 0, 3);
            this.layoutPanel.Controls.Add(this.footerLayoutPanel, 0, 4);
            this.layoutPanel.Controls.Add(this.checkLayoutPanel, 0, 5);
            this.layoutPanel.Controls.Add(this.bottomLayoutPanel, 0, 6);
            this.layoutPanel.Name = "controlPanelTableLayout";
            this.layoutPanel.DragDrop += new System.Windows.Forms.DragEventHandler(this.OnRowDrop);
            this.layoutPanel.DragEnter += new System.Windows.Forms.DragEventHandler(this.OnRowDragEnter);
            this.layoutPanel.DragOver += new System.Windows.Forms.DragEventHandler(this.OnRowDragOver);
            this.layoutPanel.DragLeave += new System.EventHandler(this.OnRowDragLeave);
            // 
            // mainGrid
            // 
            this.mainGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.mainGrid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.heightColumn,
            this.orderColumn,
            this.visibleColumn});
            resources.ApplyResources(this.mainGrid, "expectedInputGrid");
            this.mainGrid.Name = "expectedInputGrid";
            this.mainGrid.CellPainting += new System.Windows.Forms.DataGridViewCellPaintingEventHandler(this.OnDeleteGridCellPainting);
            this.mainGrid.UserDeletingRow += new System.Windows.Forms.DataGridViewRowCancelEventHandler(this.OnFrontRowDeleting);
            // 
            // heightColumn
            // 
            resources.ApplyResources(this.heightColumn, "expectedInputName");
            this.heightColumn.Name = global::StringResources.StringTable.LookupString(44270);
            this.heightColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // orderColumn
            // 
            resources.ApplyResources(this.orderColumn, "expectedInputType");
            this.orderColumn.Name = global::StringResources.StringTable.LookupString(43034);
            this.orderColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // visibleColumn
            // 
            resources.ApplyResources(this.visibleColumn, "expectedInputDescription");
            this.visibleColumn.Name = global::StringResources.StringTable.LookupString(43958);
            this.visibleColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // secondGrid
            // 
            this.secondGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.secondGrid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.nodeColumn,
            this.valueTypeColumn,
            this.descriptionColumn,
            this.defaultColumn});
            resources.ApplyResources(this.secondGrid, "outputFileGrid");
            this.secondGrid.Name = "outputFileGrid";
            this.secondGrid.CellPainting += new System.Windows.Forms.DataGridViewCellPaintingEventHandler(this.OnAddGridCellPainting);
            this.secondGrid.UserDeletingRow += new System.Windows.Forms.DataGridViewRowCancelEventHandler(this.OnBackRowDeleting);
            // 
            // nodeColumn
            // 
            resources.ApplyResources(this.nodeColumn, "outputFileName");
            this.nodeColumn.Name = global::StringResources.StringTable.LookupString(44318);
            this.nodeColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // valueTypeColumn
            // 
            resources.ApplyResources(this.valueTypeColumn, "outputFileSinkType");
            this.valueTypeColumn.Name = global::StringResources.StringTable.LookupString(43078);
            this.valueTypeColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // defaultColumn
            // 
            resources.ApplyResources(this.defaultColumn, "outputFileVariableName");
            this.defaultColumn.Name = global::StringResources.StringTable.LookupString(44360);
            this.defaultColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // descriptionColumn
            // 
            resources.ApplyResources(this.descriptionColumn, "sampleproteinmodelfilenameDataGridViewTextBoxColumn4");
            this.descriptionColumn.Name = global::StringResources.StringTable.LookupString(43116);
            this.descriptionColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // thirdGrid
            // 
            this.thirdGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.thirdGrid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.keyColumn,
            this.valueColumn,
            this.nameColumn,
            this.pathColumn});
            resources.ApplyResources(this.thirdGrid, "expectedOutputGrid");
            this.thirdGrid.Name = "expectedOutputGrid";
            this.thirdGrid.CellPainting += new System.Windows.Forms.DataGridViewCellPaintingEventHandler(this.OnUpdateGridCellPainting);
            this.thirdGrid.UserDeletingRow += new System.Windows.Forms.DataGridViewRowCancelEventHandler(this.OnLeftRowDeleting);
            // 
            // keyColumn
            // 
            resources.ApplyResources(this.keyColumn, "expectedOutputName");
            this.keyColumn.Name = global::StringResources.StringTable.LookupString(44404);
            this.keyColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // expectedOutputType
            // 
            resources.ApplyResources(this.valueColumn, "expectedOutputType");
            this.valueColumn.Name = global::StringResources.StringTable.LookupString(43168);
            this.valueColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // nameColumn
            // 
            resources.ApplyResources(this.nameColumn, "expectedOutputDescription");
            this.nameColumn.Name = global::StringResources.StringTable.LookupString(44452);
            this.nameColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // pathColumn
            // 
            resources.ApplyResources(this.pathColumn, "expectedOutputTargetType");
            this.pathColumn.Name = global::StringResources.StringTable.LookupString(44020);
            this.pathColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // fourthGrid
            // 
            this.fourthGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.fourthGrid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.typeColumn,
            this.sizeColumn,
            this.commentColumn,
            this.dateColumn});
            resources.ApplyResources(this.fourthGrid, "ElementConfitionAttributegrid");
            this.fourthGrid.Name = "ElementConfitionAttributegrid";
            this.fourthGrid.CellPainting += new System.Windows.Forms.DataGridViewCellPaintingEventHandler(this.OnRenameGridCellPainting);
            this.fourthGrid.UserDeletingRow += new System.Windows.Forms.DataGridViewRowCancelEventHandler(this.OnRightRowDeleting);
            // 
            // typeColumn
            // 
            resources.ApplyResources(this.typeColumn, "PcaCategory");
            this.typeColumn.Name = global::StringResources.StringTable.LookupString(44502);
            this.typeColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // sizeColumn
            // 
            resources.ApplyResources(this.sizeColumn, "PcaName");
            this.sizeColumn.Name = global::StringResources.StringTable.LookupString(43212);
            this.sizeColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dateColumn
            // 
            resources.ApplyResources(this.dateColumn, "PcaOperator");
            this.dateColumn.Name = global::StringResources.StringTable.LookupString(44550);
            this.dateColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // commentColumn
            // 
            resources.ApplyResources(this.commentColumn, "PcaValue");
            this.commentColumn.Name = global::StringResources.StringTable.LookupString(43256);
            this.commentColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // fifthGrid
            // 
            this.fifthGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.fifthGrid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.fileColumn,
            this.formatColumn,
            this.widthColumn});
            resources.ApplyResources(this.fifthGrid, "derivedAttributesGrid");
            this.fifthGrid.Name = "derivedAttributesGrid";
            // 
            // fileColumn
            // 
            resources.ApplyResources(this.fileColumn, "derivedAttributeName");
            this.fileColumn.Name = global::StringResources.StringTable.LookupString(44604);
            this.fileColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // formatColumn
            // 
            resources.ApplyResources(this.formatColumn, "derivedAttributeType");
            this.formatColumn.Name = global::StringResources.StringTable.LookupString(43314);
            this.formatColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // widthColumn
            // 
            resources.ApplyResources(this.widthColumn, "derivedAttributeFormat");
            this.widthColumn.Name = global::StringResources.StringTable.LookupString(44650);
            this.widthColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // sixthGrid
            // 
            this.sixthGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.sixthGrid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.nameColumnCheck,
            this.pathColumnCheck,
            this.sizeColumnCheck});
            resources.ApplyResources(this.sixthGrid, "explanatoryMessageGrid");
            this.sixthGrid.Name = "explanatoryMessageGrid";
            this.sixthGrid.CellPainting += new System.Windows.Forms.DataGridViewCellPaintingEventHandler(this.OnCopyGridCellPainting);
            this.sixthGrid.UserDeletingRow += new System.Windows.Forms.DataGridViewRowCancelEventHandler(this.OnBottomRowDeleting);
            // 
            // nameColumnCheck
            // 
            resources.ApplyResources(this.nameColumnCheck, "MessageCategory");
            this.nameColumnCheck.Name = global::StringResources.StringTable.LookupString(43356);
            this.nameColumnCheck.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // pathColumnCheck
            // 
            resources.ApplyResources(this.pathColumnCheck, "choiceValue");
            this.pathColumnCheck.Name = global::StringResources.StringTable.LookupString(43400);
            this.pathColumnCheck.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // sizeColumnCheck
            // 
            resources.ApplyResources(this.sizeColumnCheck, "message");
            this.sizeColumnCheck.Name = global::StringResources.StringTable.LookupString(43440);
            this.sizeColumnCheck.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // seventhGrid
            // 
            this.seventhGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.seventhGrid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.summaryKeyColumn,
            this.summaryValueColumn,
            this.summaryTypeColumn,
            this.summarySizeColumn,
            this.summaryNoteColumn,
            this.summaryExcludeColumn});
            resources.ApplyResources(this.seventhGrid, "warningsGrid");
            this.seventhGrid.Name = "warningsGrid";
            this.seventhGrid.CellPainting += new System.Windows.Forms.DataGridViewCellPaintingEventHandler(this.OnCopy2GridCellPainting);
            this.seventhGrid.UserDeletingRow += new System.Windows.Forms.DataGridViewRowCancelEventHandler(this.OnCutRowDeleting);
            // 
            // summaryKeyColumn
            // 
            resources.ApplyResources(this.summaryKeyColumn, "WarningRule");
            this.summaryKeyColumn.Name = global::StringResources.StringTable.LookupString(43630);
            this.summaryKeyColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // summaryValueColumn
            // 
            resources.ApplyResources(this.summaryValueColumn, "WarningMessage");
            this.summaryValueColumn.Name = global::StringResources.StringTable.LookupString(43690);
            this.summaryValueColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // summaryTypeColumn
            // 
            resources.ApplyResources(this.summaryTypeColumn, "WarningOperation");
            this.summaryTypeColumn.Name = global::StringResources.StringTable.LookupString(43830);
            // 
            // summarySizeColumn
            // 
            resources.ApplyResources(this.summarySizeColumn, "TheWarningColor");
            this.summarySizeColumn.Name = global::StringResources.StringTable.LookupString(43732);
            // 
            // summaryNoteColumn
            // 
            resources.ApplyResources(this.summaryNoteColumn, "summaryNoteColumn");
            this.summaryNoteColumn.Name = global::StringResources.StringTable.LookupString(43790);
            this.summaryNoteColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // summaryExcludeColumn
            // 
            resources.ApplyResources(this.summaryExcludeColumn, "summaryExcludeColumn");
            this.summaryExcludeColumn.Name = "Exclude Name";
            this.summaryExcludeColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // buttonLayoutPanel
            // 
            resources.ApplyResources(this.buttonLayoutPanel, "outputEnableTableLayoutPanel");
            this.buttonLayoutPanel.Controls.Add(this.checkBoxDocument, 0, 0);
            this.buttonLayoutPanel.Controls.Add(this.frontButton, 0, 1);
            this.buttonLayoutPanel.Name = "outputEnableTableLayoutPanel";
            // 
            // checkBoxDocument
            // 
            resources.ApplyResources(this.checkBoxDocument, "chkOutput");
            this.checkBoxDocument.Image = global::QuaneNo.Properties.Resources.StepArrow_16x;
            this.checkBoxDocument.Name = "chkOutput";
            this.checkBoxDocument.UseVisualStyleBackColor = false;
            this.checkBoxDocument.CheckedChanged += new System.EventHandler(this.OnFrontCheckChanged);
            this.checkBoxDocument.MouseDown += new System.Windows.Forms.MouseEventHandler(this.MarkHandleDragArmed);
            this.checkBoxDocument.MouseMove += new System.Windows.Forms.MouseEventHandler(this.OnHandle1MouseMove);
            // 
            // frontButton
            // 
            resources.ApplyResources(this.frontButton, "btnOutput");
            this.frontButton.Image = global::QuaneNo.Properties.Resources.VSO_Add_16x;
            this.frontButton.Name = "btnOutput";
            this.frontButton.UseVisualStyleBackColor = true;
            this.frontButton.Click += new System.EventHandler(this.OnDeleteEntryClick);
            // 
            // sideLayoutPanel
            // 
            resources.ApplyResources(this.sideLayoutPanel, "inputEnableTableLayoutPanel");
            this.sideLayoutPanel.Controls.Add(this.addButton, 0, 1);
            this.sideLayoutPanel.Controls.Add(this.backCheck, 0, 0);
            this.sideLayoutPanel.Name = "inputEnableTableLayoutPanel";
            // 
            // addButton
            // 
            resources.ApplyResources(this.addButton, "btnInput");
            this.addButton.Image = global::QuaneNo.Properties.Resources.VSO_Add_16x;
            this.addButton.Name = "btnInput";
            this.addButton.UseVisualStyleBackColor = true;
            this.addButton.Click += new System.EventHandler(this.OnAddEntryClick);
            // 
            // backCheck
            // 
            resources.ApplyResources(this.backCheck, "chkInput");
            this.backCheck.Image = global::QuaneNo.Properties.Resources.StepArrow_16x;
            this.backCheck.Name = "chkInput";
            this.backCheck.UseVisualStyleBackColor = true;
            this.backCheck.CheckedChanged += new System.EventHandler(this.OnBackCheckChanged);
            this.backCheck.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnHandle1MouseDown);
            this.backCheck.MouseMove += new System.Windows.Forms.MouseEventHandler(this.OnHandle2MouseMove);
            // 
            // listLayoutPanel
            // 
            resources.ApplyResources(this.listLayoutPanel, "variableTableLayoutPanel");
            this.listLayoutPanel.Controls.Add(this.leftButton, 0, 1);
            this.listLayoutPanel.Controls.Add(this.checkBoxPath, 0, 0);
            this.listLayoutPanel.Name = "variableTableLayoutPanel";
            // 
            // leftButton
            // 
            resources.ApplyResources(this.leftButton, "btnVariables");
            this.leftButton.Image = global::QuaneNo.Properties.Resources.VSO_Add_16x;
            this.leftButton.Name = "btnVariables";
            this.leftButton.UseVisualStyleBackColor = true;
            this.leftButton.Click += new System.EventHandler(this.OnUpdateEntryClick);
            // 
            // checkBoxPath
            // 
            resources.ApplyResources(this.checkBoxPath, "chkVariables");
            this.checkBoxPath.Image = global::QuaneNo.Properties.Resources.StepArrow_16x;
            this.checkBoxPath.Name = "chkVariables";
            this.checkBoxPath.UseVisualStyleBackColor = true;
            this.checkBoxPath.CheckedChanged += new System.EventHandler(this.OnLeftCheckChanged);
            this.checkBoxPath.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnHandle2MouseDown);
            this.checkBoxPath.MouseMove += new System.Windows.Forms.MouseEventHandler(this.OnHandle3MouseMove);
            // 
            // toolLayoutPanel
            // 
            resources.ApplyResources(this.toolLayoutPanel, "constraintTableLayoutPanel");
            this.toolLayoutPanel.Controls.Add(this.browseButton, 0, 1);
            this.toolLayoutPanel.Controls.Add(this.checkBoxRevision, 0, 0);
            this.toolLayoutPanel.Name = "constraintTableLayoutPanel";
            // 
            // browseButton
            // 
            resources.ApplyResources(this.browseButton, "btnConstraints");
            this.browseButton.Image = global::QuaneNo.Properties.Resources.VSO_Add_16x;
            this.browseButton.Name = "btnConstraints";
            this.browseButton.UseVisualStyleBackColor = true;
            this.browseButton.Click += new System.EventHandler(this.OnRenameEntryClick);
            // 
            // checkBoxRevision
            // 
            resources.ApplyResources(this.checkBoxRevision, "chkConstraints");
            this.checkBoxRevision.Image = global::QuaneNo.Properties.Resources.StepArrow_16x;
            this.checkBoxRevision.Name = "chkConstraints";
            this.checkBoxRevision.UseVisualStyleBackColor = true;
            this.checkBoxRevision.CheckedChanged += new System.EventHandler(this.OnRightCheckChanged);
            this.checkBoxRevision.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnHandle3MouseDown);
            this.checkBoxRevision.MouseMove += new System.Windows.Forms.MouseEventHandler(this.OnHandle4MouseMove);
            // 
            // footerLayoutPanel
            // 
            resources.ApplyResources(this.footerLayoutPanel, "specificationTableLayoutPanel");
            this.footerLayoutPanel.Controls.Add(this.cancelButton, 0, 1);
            this.footerLayoutPanel.Controls.Add(this.checkBoxDimension, 0, 0);
            this.footerLayoutPanel.Name = "specificationTableLayoutPanel";
            // 
            // cancelButton
            // 
            resources.ApplyResources(this.cancelButton, "btnSpecification");
            this.cancelButton.Image = global::QuaneNo.Properties.Resources.VSO_Add_16x;
            this.cancelButton.Name = "btnSpecification";
            this.cancelButton.UseVisualStyleBackColor = true;
            this.cancelButton.Click += new System.EventHandler(this.OnMergeEntryClick);
            // 
            // checkBoxDimension
            // 
            resources.ApplyResources(this.checkBoxDimension, "chkSpecification");
            this.checkBoxDimension.Image = global::QuaneNo.Properties.Resources.StepArrow_16x;
            this.checkBoxDimension.Name = "chkSpecification";
            this.checkBoxDimension.UseVisualStyleBackColor = true;
            this.checkBoxDimension.CheckedChanged += new System.EventHandler(this.OnDimensionCheckChanged);
            this.checkBoxDimension.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnHandle4MouseDown);
            this.checkBoxDimension.MouseMove += new System.Windows.Forms.MouseEventHandler(this.OnHandle5MouseMove);
            // 
            // checkLayoutPanel
            // 
            resources.ApplyResources(this.checkLayoutPanel, "derivedTableLayoutPanel");
            this.checkLayoutPanel.Controls.Add(this.bottomButton, 0, 1);
            this.checkLayoutPanel.Controls.Add(this.bottomCheck, 0, 0);
            this.checkLayoutPanel.Name = "derivedTableLayoutPanel";
            // 
            // bottomButton
            // 
            resources.ApplyResources(this.bottomButton, "btnDerived");
            this.bottomButton.Image = global::QuaneNo.Properties.Resources.VSO_Add_16x;
            this.bottomButton.Name = "btnDerived";
            this.bottomButton.UseVisualStyleBackColor = true;
            this.bottomButton.Click += new System.EventHandler(this.OnCopyEntryClick);
            // 
            // bottomCheck
            // 
            resources.ApplyResources(this.bottomCheck, "chkDerived");
            this.bottomCheck.Image = global::QuaneNo.Properties.Resources.StepArrow_16x;
            this.bottomCheck.Name = "chkDerived";
            this.bottomCheck.UseVisualStyleBackColor = true;
            this.bottomCheck.CheckedChanged += new System.EventHandler(this.OnBottomCheckChanged);
            this.bottomCheck.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnHandle5MouseDown);
            this.bottomCheck.MouseMove += new System.Windows.Forms.MouseEventHandler(this.OnHandle6MouseMove);
            // 
            // bottomLayoutPanel
            // 
            resources.ApplyResources(this.bottomLayoutPanel, "explanationTableLayoutPanel");
            this.bottomLayoutPanel.Controls.Add(this.cutButton, 0, 1);
            this.bottomLayoutPanel.Controls.Add(this.b3eCheck, 0, 0);
            this.bottomLayoutPanel.Name = "explanationTableLayoutPanel";
            // 
            // cutButton
            // 
            resources.ApplyResources(this.cutButton, "btnExplanation");
            this.cutButton.Image = global::QuaneNo.Properties.Resources.VSO_Add_16x;
            this.cutButton.Name = "btnExplanation";
            this.cutButton.UseVisualStyleBackColor = true;
            this.cutButton.Click += new System.EventHandler(this.OnCopy2EntryClick);
            // 
            // b3eCheck
            // 
            resources.ApplyResources(this.b3eCheck, "chkExplanation");
            this.b3eCheck.Image = global::QuaneNo.Properties.Resources.StepArrow_16x;
            this.b3eCheck.Name = "chkExplanation";
            this.b3eCheck.UseVisualStyleBackColor = true;
            this.b3eCheck.CheckedChanged += new System.EventHandler(this.OnCutCheckChanged);
            this.b3eCheck.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnHandle6MouseDown);
            this.b3eCheck.MouseMove += new System.Windows.Forms.MouseEventHandler(this.OnHandle7MouseMove);
            // 
            // firstCheckBox
            // 
            this.firstCheckBox.BackColor = System.Drawing.Color.MediumAquamarine;
            resources.ApplyResources(this.firstCheckBox, "chkWarnings");
            this.firstCheckBox.Name = "chkWarnings";
            this.firstCheckBox.UseVisualStyleBackColor = false;
            this.firstCheckBox.CheckedChanged += new System.EventHandler(this.OnFirstOptionChanged);
            // 
            // ludCheck
            // 
            this.ludCheck.BackColor = System.Drawing.Color.LightSteelBlue;
            resources.ApplyResources(this.ludCheck, "chkPublication");
            this.ludCheck.Name = "chkPublication";
            this.ludCheck.UseVisualStyleBackColor = false;
            this.ludCheck.CheckedChanged += new System.EventHandler(this.OnSecondOptionChanged);
            // 
            // baWoaCheck
            // 
            resources.ApplyResources(this.baWoaCheck, "chkInternal");
            this.baWoaCheck.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(192)))));
            this.baWoaCheck.Name = "chkInternal";
            this.baWoaCheck.UseVisualStyleBackColor = false;
            this.baWoaCheck.CheckedChanged += new System.EventHandler(this.OnThirdOptionChanged);
            // 
            // ThemeTemplate
            // 
            resources.ApplyResources(this.checkBoxSection, "ThemeTemplate");
            this.checkBoxSection.Name = "ThemeTemplate";
            this.checkBoxSection.UseVisualStyleBackColor = true;
            this.checkBoxSection.CheckedChanged += new System.EventHandler(this.OnOptionCheckChanged);
            // 
            // logoPictureBox
            // 
            this.logoPictureBox.Image = global::QuaneNo.Properties.Resources.Arrow;
            resources.ApplyResources(this.logoPictureBox, "CommArrows");
            this.logoPictureBox.Name = "CommArrows";
            this.logoPictureBox.TabStop = false;
            // 
            // iconPictureBox
            // 
            resources.ApplyResources(this.iconPictureBox, "FileIcon");
            this.iconPictureBox.Name = "FileIcon";
            this.iconPictureBox.TabStop = false;
            // 
            // resetButton
            // 
            resources.ApplyResources(this.resetButton, "btnAssignTemplate");
            this.resetButton.Name = "btnAssignTemplate";
            this.resetButton.UseVisualStyleBackColor = true;
            this.resetButton.Click += new System.EventHandler(this.OnAutoUpdateClick);
            // 
            // loadButton
            // 
            resources.ApplyResources(this.loadButton, "button1");
            this.loadButton.Image = global::QuaneNo.Properties.Resources.settings_24x24_n;
            this.loadButton.Name = "button1";
            this.loadButton.UseVisualStyleBackColor = true;
            this.loadButton.Click += new System.EventHandler(this.OnOptionsClick);
            // 
            // PropertyControl
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.Controls.Add(this.loadButton);
            this.Controls.Add(this.resetButton);
            this.Controls.Add(this.iconPictureBox);
            this.Controls.Add(this.logoPictureBox);
            this.Controls.Add(this.checkBoxSection);
            this.Controls.Add(this.baWoaCheck);
            this.Controls.Add(this.ludCheck);
            this.Controls.Add(this.firstCheckBox);
            this.Controls.Add(this.layoutPanel);
            this.Name = "PropertyControl";
            this.Load += new System.EventHandler(this.OnControlEvent);
            this.layoutPanel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.mainGrid)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.secondGrid)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.thirdGrid)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.fourthGrid)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.fifthGrid)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sixthGrid)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.seventhGrid)).EndInit();
            this.buttonLayoutPanel.ResumeLayout(false);
            this.buttonLayoutPanel.PerformLayout();
            this.sideLayoutPanel.ResumeLayout(false);
            this.sideLayoutPanel.PerformLayout();
            this.listLayoutPanel.ResumeLayout(false);
            this.listLayoutPanel.PerformLayout();
            this.toolLayoutPanel.ResumeLayout(false);
            this.toolLayoutPanel.PerformLayout();
            this.footerLayoutPanel.ResumeLayout(false);
            this.footerLayoutPanel.PerformLayout();
            this.checkLayoutPanel.ResumeLayout(false);
            this.checkLayoutPanel.PerformLayout();
            this.bottomLayoutPanel.ResumeLayout(false);
            this.bottomLayoutPanel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.logoPictureBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.iconPictureBox)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
    }
}
