using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO.Pipes;
using System.Text;
using System.Windows.Forms;
using DraveTraLibrary;

namespace ZalreDor
{
    public partial class Form1 : Form
    {
        /// <summary>
        /// Layout stays suspended until every control is added; the tab headers are painted by
        /// tabControl1_DrawItem.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(Form1));
            DataGridViewCellStyle dataGridViewCellStyle1 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle2 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle3 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle4 = new DataGridViewCellStyle();
            this.label_demoNotice = new Label();
            this.panel1 = new Panel();
            this.labelInfo1 = new Label();
            this.labelInfo2 = new Label();
            this.labelInfo3 = new Label();
            this.tabControl1 = new TabControl();
            this.tabPageSummary = new TabPage();
            this.buttonSummaryApply = new Button();
            this.pictureBoxHelpSummary = new PictureBox();
            this.pictureBoxSummary = new PictureBox();
            this.Text_TitleValue = new TextBox();
            this.Text_SubjectValue = new TextBox();
            this.Text_AuthorValue = new TextBox();
            this.Text_KeywordsValue = new TextBox();
            this.Text_CommentsValue = new TextBox();
            this.labelSummary1 = new Label();
            this.labelSummary2 = new Label();
            this.labelSummary3 = new Label();
            this.labelSummary4 = new Label();
            this.labelSummary5 = new Label();
            this.labelSummary6 = new Label();
            this.labelSummary7 = new Label();
            this.labelSummary8 = new Label();
            this.lbl_SavedByValue = new Label();
            this.lbl_CreateDateValue = new Label();
            this.lbl_SaveDateValue = new Label();
            this.tabPageCustom = new TabPage();
            this.dataGridViewCustom = new DataGridView();
            this.columnCustomName = new DataGridViewComboBoxColumn();
            this.columnCustomValue = new DataGridViewComboBoxColumn();
            this.pictureBoxHelpCustom = new PictureBox();
            this.buttonCustom1 = new Button();
            this.buttonCustom2 = new Button();
            this.buttonCustom3 = new Button();
            this.buttonCustom4 = new Button();
            this.labelCustom1 = new Label();
            this.lbl_CustomPropPage = new Label();
            this.Text_CustomFilter = new TextBox();
            this.labelCustom3 = new Label();
            this.buttonCustom5 = new Button();
            this.text_cutboxCount = new Label();
            this.labelCustom5 = new Label();
            this.tabPageConfiguration = new TabPage();
            this.dataGridViewConfiguration = new DataGridView();
            this.columnConfigurationName = new DataGridViewComboBoxColumn();
            this.columnConfigurationValue = new DataGridViewComboBoxColumn();
            this.pictureBoxHelpConfiguration = new PictureBox();
            this.buttonConfiguration1 = new Button();
            this.buttonConfiguration2 = new Button();
            this.labelConfiguration1 = new Label();
            this.buttonConfiguration3 = new Button();
            this.buttonConfiguration4 = new Button();
            this.labelConfiguration2 = new Label();
            this.labelConfiguration3 = new Label();
            this.textBoxConfiguration = new TextBox();
            this.labelConfiguration4 = new Label();
            this.labelConfiguration5 = new Label();
            this.buttonConfiguration5 = new Button();
            this.comboBoxConfiguration = new ComboBox();
            this.labelConfiguration6 = new Label();
            this.labelConfiguration7 = new Label();
            this.tabPageItem = new TabPage();
            this.labelItem1 = new Label();
            this.labelItem2 = new Label();
            this.labelItem3 = new Label();
            this.pictureBoxHelpItem = new PictureBox();
            this.buttonItem1 = new Button();
            this.buttonItem2 = new Button();
            this.buttonItem3 = new Button();
            this.buttonItem4 = new Button();
            this.dataGridViewItem = new DataGridView();
            this.columnItemName = new DataGridViewComboBoxColumn();
            this.columnItemValue = new DataGridViewComboBoxColumn();
            this.labelItem4 = new Label();
            this.textBoxItem = new TextBox();
            this.labelItem5 = new Label();
            this.labelItem6 = new Label();
            this.comboBoxItem = new ComboBox();
            this.labelItem7 = new Label();
            this.pictureBox1 = new PictureBox();
            this.toolTip1 = new ToolTip(this.components);
            this.buttonLink = new Button();
            this.pictureBoxLink = new PictureBox();
            this.panelFooter = new Panel();
            this.panelFooterInner = new Panel();
            this.panelHeader = new Panel();
            this.tableLayoutPanelHeader = new TableLayoutPanel();
            this.labelHeader1 = new Label();
            this.labelHeader2 = new Label();
            this.panelHeaderSpacer = new Panel();
            this.panelMain = new Panel();
            this.panel1.SuspendLayout();
            this.tabControl1.SuspendLayout();
            this.tabPageSummary.SuspendLayout();
            ((ISupportInitialize)this.pictureBoxHelpSummary).BeginInit();
            ((ISupportInitialize)this.pictureBoxSummary).BeginInit();
            this.tabPageCustom.SuspendLayout();
            ((ISupportInitialize)this.dataGridViewCustom).BeginInit();
            ((ISupportInitialize)this.pictureBoxHelpCustom).BeginInit();
            this.tabPageConfiguration.SuspendLayout();
            ((ISupportInitialize)this.dataGridViewConfiguration).BeginInit();
            ((ISupportInitialize)this.pictureBoxHelpConfiguration).BeginInit();
            this.tabPageItem.SuspendLayout();
            ((ISupportInitialize)this.pictureBoxHelpItem).BeginInit();
            ((ISupportInitialize)this.dataGridViewItem).BeginInit();
            ((ISupportInitialize)this.pictureBox1).BeginInit();
            ((ISupportInitialize)this.pictureBoxLink).BeginInit();
            this.panelFooter.SuspendLayout();
            this.panelHeader.SuspendLayout();
            this.tableLayoutPanelHeader.SuspendLayout();
            this.panelMain.SuspendLayout();
            this.SuspendLayout();
            // 
            // label_demoNotice
            // 
            resources.ApplyResources(this.label_demoNotice, "label_demoNotice");
            this.label_demoNotice.ForeColor = Color.Red;
            this.label_demoNotice.Name = "label_demoNotice";
            // 
            // panel1
            // 
            this.panel1.BackColor = Color.Transparent;
            this.panel1.Controls.Add(this.labelInfo1);
            this.panel1.Controls.Add(this.labelInfo2);
            this.panel1.Controls.Add(this.labelInfo3);
            this.panel1.Controls.Add(this.label_demoNotice);
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.Name = "panel1";
            // 
            // labelInfo1
            // 
            resources.ApplyResources(this.labelInfo1, "labelInfo1");
            this.labelInfo1.Name = "labelInfo1";
            // 
            // labelInfo2
            // 
            resources.ApplyResources(this.labelInfo2, "labelInfo2");
            this.labelInfo2.Name = "labelInfo2";
            // 
            // labelInfo3
            // 
            resources.ApplyResources(this.labelInfo3, "labelInfo3");
            this.labelInfo3.Name = "labelInfo3";
            // 
            // tabControl1
            // 
            resources.ApplyResources(this.tabControl1, "tabControl1");
            this.tabControl1.Controls.Add(this.tabPageSummary);
            this.tabControl1.Controls.Add(this.tabPageCustom);
            this.tabControl1.Controls.Add(this.tabPageConfiguration);
            this.tabControl1.Controls.Add(this.tabPageItem);
            this.tabControl1.DrawMode = TabDrawMode.OwnerDrawFixed;
            this.tabControl1.Multiline = true;
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.DrawItem += new DrawItemEventHandler(this.tabControl1_DrawItem);
            this.tabControl1.SelectedIndexChanged += new EventHandler(this.OnReload);
            // 
            // tabPageSummary
            // 
            resources.ApplyResources(this.tabPageSummary, "tabPageSummary");
            this.tabPageSummary.BackColor = Color.WhiteSmoke;
            this.tabPageSummary.BorderStyle = BorderStyle.FixedSingle;
            this.tabPageSummary.Controls.Add(this.buttonSummaryApply);
            this.tabPageSummary.Controls.Add(this.pictureBoxHelpSummary);
            this.tabPageSummary.Controls.Add(this.pictureBoxSummary);
            this.tabPageSummary.Controls.Add(this.Text_TitleValue);
            this.tabPageSummary.Controls.Add(this.Text_SubjectValue);
            this.tabPageSummary.Controls.Add(this.Text_AuthorValue);
            this.tabPageSummary.Controls.Add(this.Text_KeywordsValue);
            this.tabPageSummary.Controls.Add(this.Text_CommentsValue);
            this.tabPageSummary.Controls.Add(this.labelSummary1);
            this.tabPageSummary.Controls.Add(this.labelSummary2);
            this.tabPageSummary.Controls.Add(this.labelSummary3);
            this.tabPageSummary.Controls.Add(this.labelSummary4);
            this.tabPageSummary.Controls.Add(this.labelSummary5);
            this.tabPageSummary.Controls.Add(this.labelSummary6);
            this.tabPageSummary.Controls.Add(this.labelSummary7);
            this.tabPageSummary.Controls.Add(this.labelSummary8);
            this.tabPageSummary.Controls.Add(this.lbl_SavedByValue);
            this.tabPageSummary.Controls.Add(this.lbl_CreateDateValue);
            this.tabPageSummary.Controls.Add(this.lbl_SaveDateValue);
            this.tabPageSummary.Name = StringResources.Get(700);
            // 
            // buttonSummaryApply
            // 
            resources.ApplyResources(this.buttonSummaryApply, "buttonSummaryApply");
            this.buttonSummaryApply.Name = "buttonSummaryApply";
            this.toolTip1.SetToolTip(this.buttonSummaryApply, resources.GetString("buttonSummaryApply.ToolTip"));
            this.buttonSummaryApply.UseVisualStyleBackColor = true;
            this.buttonSummaryApply.Click += new EventHandler(this.OnReloadTriggered);
            // 
            // pictureBoxHelpSummary
            // 
            resources.ApplyResources(this.pictureBoxHelpSummary, "pictureBoxHelpSummary");
            this.pictureBoxHelpSummary.BackColor = Color.Transparent;
            this.pictureBoxHelpSummary.Name = "pictureBoxHelpSummary";
            this.pictureBoxHelpSummary.TabStop = false;
            this.pictureBoxHelpSummary.MouseClick += new MouseEventHandler(this.OpenHelpFile_MouseClick);
            this.pictureBoxHelpSummary.MouseLeave += new EventHandler(this.ShowDefaultImage);
            this.pictureBoxHelpSummary.MouseHover += new EventHandler(this.ShowActiveImage);
            // 
            // pictureBoxSummary
            // 
            resources.ApplyResources(this.pictureBoxSummary, "pictureBoxSummary");
            this.pictureBoxSummary.Name = "pictureBoxSummary";
            this.pictureBoxSummary.TabStop = false;
            // 
            // Text_TitleValue
            // 
            resources.ApplyResources(this.Text_TitleValue, "Text_TitleValue");
            this.Text_TitleValue.BorderStyle = BorderStyle.FixedSingle;
            this.Text_TitleValue.Name = "Text_TitleValue";
            this.Text_TitleValue.TextChanged += new EventHandler(this.textBoxSummary1_TextChanged);
            this.Text_TitleValue.KeyDown += new KeyEventHandler(this.TabFocusFieldA);
            // 
            // Text_SubjectValue
            // 
            resources.ApplyResources(this.Text_SubjectValue, "Text_SubjectValue");
            this.Text_SubjectValue.BorderStyle = BorderStyle.FixedSingle;
            this.Text_SubjectValue.Name = "Text_SubjectValue";
            this.Text_SubjectValue.TextChanged += new EventHandler(this.textBoxSummary2_TextChanged);
            this.Text_SubjectValue.KeyDown += new KeyEventHandler(this.TabFocusFieldB);
            // 
            // Text_AuthorValue
            // 
            resources.ApplyResources(this.Text_AuthorValue, "Text_AuthorValue");
            this.Text_AuthorValue.BorderStyle = BorderStyle.FixedSingle;
            this.Text_AuthorValue.Name = "Text_AuthorValue";
            this.Text_AuthorValue.TextChanged += new EventHandler(this.textBoxSummary3_TextChanged);
            this.Text_AuthorValue.KeyDown += new KeyEventHandler(this.TabFocusFieldC);
            // 
            // Text_KeywordsValue
            // 
            resources.ApplyResources(this.Text_KeywordsValue, "Text_KeywordsValue");
            this.Text_KeywordsValue.BorderStyle = BorderStyle.FixedSingle;
            this.Text_KeywordsValue.Name = "Text_KeywordsValue";
            this.Text_KeywordsValue.TextChanged += new EventHandler(this.textBoxSummary4_TextChanged);
            this.Text_KeywordsValue.KeyDown += new KeyEventHandler(this.TabFocusFieldD);
            // 
            // Text_CommentsValue
            // 
            resources.ApplyResources(this.Text_CommentsValue, "Text_CommentsValue");
            this.Text_CommentsValue.BorderStyle = BorderStyle.FixedSingle;
            this.Text_CommentsValue.Name = "Text_CommentsValue";
            this.Text_CommentsValue.TextChanged += new EventHandler(this.textBoxSummary5_TextChanged);
            this.Text_CommentsValue.KeyDown += new KeyEventHandler(this.TabFocusFieldE);
            // 
            // labelSummary1
            // 
            resources.ApplyResources(this.labelSummary1, "labelSummary1");
            this.labelSummary1.FlatStyle = FlatStyle.System;
            this.labelSummary1.Name = "labelSummary1";
            // 
            // labelSummary2
            // 
            resources.ApplyResources(this.labelSummary2, "labelSummary2");
            this.labelSummary2.FlatStyle = FlatStyle.System;
            this.labelSummary2.Name = "labelSummary2";
            // 
            // labelSummary3
            // 
            resources.ApplyResources(this.labelSummary3, "labelSummary3");
            this.labelSummary3.FlatStyle = FlatStyle.System;
            this.labelSummary3.Name = "labelSummary3";
            // 
            // labelSummary4
            // 
            resources.ApplyResources(this.labelSummary4, "labelSummary4");
            this.labelSummary4.FlatStyle = FlatStyle.System;
            this.labelSummary4.Name = "labelSummary4";
            // 
            // labelSummary5
            // 
            resources.ApplyResources(this.labelSummary5, "labelSummary5");
            this.labelSummary5.FlatStyle = FlatStyle.System;
            this.labelSummary5.Name = "labelSummary5";
            // 
            // labelSummary6
            // 
            resources.ApplyResources(this.labelSummary6, "labelSummary6");
            this.labelSummary6.FlatStyle = FlatStyle.System;
            this.labelSummary6.Name = "labelSummary6";
            // 
            // labelSummary7
            // 
            resources.ApplyResources(this.labelSummary7, "labelSummary7");
            this.labelSummary7.FlatStyle = FlatStyle.System;
            this.labelSummary7.Name = "labelSummary7";
            // 
            // labelSummary8
            // 
            resources.ApplyResources(this.labelSummary8, "labelSummary8");
            this.labelSummary8.FlatStyle = FlatStyle.System;
            this.labelSummary8.Name = "labelSummary8";
            // 
            // lbl_SavedByValue
            // 
            resources.ApplyResources(this.lbl_SavedByValue, "lbl_SavedByValue");
            this.lbl_SavedByValue.FlatStyle = FlatStyle.System;
            this.lbl_SavedByValue.Name = "lbl_SavedByValue";
            // 
            // lbl_CreateDateValue
            // 
            resources.ApplyResources(this.lbl_CreateDateValue, "lbl_CreateDateValue");
            this.lbl_CreateDateValue.FlatStyle = FlatStyle.System;
            this.lbl_CreateDateValue.Name = "lbl_CreateDateValue";
            // 
            // lbl_SaveDateValue
            // 
            resources.ApplyResources(this.lbl_SaveDateValue, "lbl_SaveDateValue");
            this.lbl_SaveDateValue.FlatStyle = FlatStyle.System;
            this.lbl_SaveDateValue.Name = "lbl_SaveDateValue";
            // 
            // tabPageCustom
            // 
            this.tabPageCustom.BackColor = Color.WhiteSmoke;
            this.tabPageCustom.Controls.Add(this.dataGridViewCustom);
            this.tabPageCustom.Controls.Add(this.pictureBoxHelpCustom);
            this.tabPageCustom.Controls.Add(this.buttonCustom1);
            this.tabPageCustom.Controls.Add(this.buttonCustom2);
            this.tabPageCustom.Controls.Add(this.buttonCustom3);
            this.tabPageCustom.Controls.Add(this.buttonCustom4);
            this.tabPageCustom.Controls.Add(this.labelCustom1);
            this.tabPageCustom.Controls.Add(this.lbl_CustomPropPage);
            this.tabPageCustom.Controls.Add(this.Text_CustomFilter);
            this.tabPageCustom.Controls.Add(this.labelCustom3);
            this.tabPageCustom.Controls.Add(this.buttonCustom5);
            this.tabPageCustom.Controls.Add(this.text_cutboxCount);
            this.tabPageCustom.Controls.Add(this.labelCustom5);
            resources.ApplyResources(this.tabPageCustom, "tabPageCustom");
            this.tabPageCustom.Name = StringResources.Get(720);
            // 
            // dataGridViewCustom
            // 
            resources.ApplyResources(this.dataGridViewCustom, "dataGridViewCustom");
            this.dataGridViewCustom.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells;
            this.dataGridViewCustom.BackgroundColor = Color.WhiteSmoke;
            this.dataGridViewCustom.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewCustom.Columns.AddRange(new DataGridViewColumn[] {
            this.columnCustomName,
            this.columnCustomValue});
            this.dataGridViewCustom.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells;
            this.dataGridViewCustom.Name = "dataGridViewCustom";
            this.dataGridViewCustom.CellBeginEdit += new DataGridViewCellCancelEventHandler(this.CustomGrid_CellBeginEdit);
            this.dataGridViewCustom.CellClick += new DataGridViewCellEventHandler(this.CustomGrid_CellEnter);
            this.dataGridViewCustom.CellEndEdit += new DataGridViewCellEventHandler(this.CustomGrid_CellEndEdit);
            this.dataGridViewCustom.CellFormatting += new DataGridViewCellFormattingEventHandler(this.CustomGrid_CellFormatting);
            this.dataGridViewCustom.CellValidating += new DataGridViewCellValidatingEventHandler(this.CustomGrid_CellValidating);
            this.dataGridViewCustom.CellValueChanged += new DataGridViewCellEventHandler(this.CustomGrid_CellValueChanged);
            this.dataGridViewCustom.ColumnAdded += new DataGridViewColumnEventHandler(this.CustomGrid_ColumnAdded);
            this.dataGridViewCustom.DataError += new DataGridViewDataErrorEventHandler(this.CustomGrid_DataError);
            this.dataGridViewCustom.EditingControlShowing += new DataGridViewEditingControlShowingEventHandler(this.CustomGrid_EditingControlShowing);
            this.dataGridViewCustom.SelectionChanged += new EventHandler(this.CustomGrid_SelectionChanged);
            // 
            // columnCustomName
            // 
            this.columnCustomName.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing;
            resources.ApplyResources(this.columnCustomName, "columnCustomName");
            this.columnCustomName.MaxDropDownItems = 16;
            this.columnCustomName.Name = "columnCustomName";
            // 
            // columnCustomValue
            // 
            this.columnCustomValue.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            this.columnCustomValue.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing;
            resources.ApplyResources(this.columnCustomValue, "columnCustomValue");
            this.columnCustomValue.MaxDropDownItems = 16;
            this.columnCustomValue.Name = "columnCustomValue";
            // 
            // pictureBoxHelpCustom
            // 
            resources.ApplyResources(this.pictureBoxHelpCustom, "pictureBoxHelpCustom");
            this.pictureBoxHelpCustom.BackColor = Color.Transparent;
            this.pictureBoxHelpCustom.Name = "pictureBoxHelpCustom";
            this.pictureBoxHelpCustom.TabStop = false;
            this.pictureBoxHelpCustom.MouseClick += new MouseEventHandler(this.OpenHelpFile_MouseClick);
            this.pictureBoxHelpCustom.MouseLeave += new EventHandler(this.ShowDefaultImage);
            this.pictureBoxHelpCustom.MouseHover += new EventHandler(this.ShowActiveImage);
            // 
            // buttonCustom1
            // 
            resources.ApplyResources(this.buttonCustom1, "buttonCustom1");
            this.buttonCustom1.Name = "buttonCustom1";
            this.buttonCustom1.UseVisualStyleBackColor = true;
            this.buttonCustom1.Click += new EventHandler(this.OnCustomActionClick);
            // 
            // buttonCustom2
            // 
            resources.ApplyResources(this.buttonCustom2, "buttonCustom2");
            this.buttonCustom2.Name = "buttonCustom2";
            this.toolTip1.SetToolTip(this.buttonCustom2, resources.GetString("buttonCustom2.ToolTip"));
            this.buttonCustom2.UseVisualStyleBackColor = true;
            this.buttonCustom2.Click += new EventHandler(this.OnReloadClick);
            // 
            // buttonCustom3
            // 
            resources.ApplyResources(this.buttonCustom3, "buttonCustom3");
            this.buttonCustom3.Name = "buttonCustom3";
            this.toolTip1.SetToolTip(this.buttonCustom3, resources.GetString("buttonCustom3.ToolTip"));
            this.buttonCustom3.UseVisualStyleBackColor = true;
            this.buttonCustom3.Click += new EventHandler(this.OnDeleteCustomClick);
            // 
            // buttonCustom4
            // 
            resources.ApplyResources(this.buttonCustom4, "buttonCustom4");
            this.buttonCustom4.Name = "buttonCustom4";
            this.toolTip1.SetToolTip(this.buttonCustom4, resources.GetString("buttonCustom4.ToolTip"));
            this.buttonCustom4.UseVisualStyleBackColor = true;
            this.buttonCustom4.Click += new EventHandler(this.MergeCustomProperties_Click);
            // 
            // labelCustom1
            // 
            resources.ApplyResources(this.labelCustom1, "labelCustom1");
            this.labelCustom1.FlatStyle = FlatStyle.System;
            this.labelCustom1.Name = "labelCustom1";
            // 
            // lbl_CustomPropPage
            // 
            resources.ApplyResources(this.lbl_CustomPropPage, "lbl_CustomPropPage");
            this.lbl_CustomPropPage.FlatStyle = FlatStyle.System;
            this.lbl_CustomPropPage.Name = "lbl_CustomPropPage";
            // 
            // Text_CustomFilter
            // 
            resources.ApplyResources(this.Text_CustomFilter, "Text_CustomFilter");
            this.Text_CustomFilter.BorderStyle = BorderStyle.FixedSingle;
            this.Text_CustomFilter.Name = "Text_CustomFilter";
            this.Text_CustomFilter.TextChanged += new EventHandler(this.OnCustomFilterChanged);
            // 
            // labelCustom3
            // 
            resources.ApplyResources(this.labelCustom3, "labelCustom3");
            this.labelCustom3.FlatStyle = FlatStyle.System;
            this.labelCustom3.Name = "labelCustom3";
            // 
            // buttonCustom5
            // 
            resources.ApplyResources(this.buttonCustom5, "buttonCustom5");
            this.buttonCustom5.Name = "buttonCustom5";
            this.toolTip1.SetToolTip(this.buttonCustom5, resources.GetString("buttonCustom5.ToolTip"));
            this.buttonCustom5.UseVisualStyleBackColor = true;
            this.buttonCustom5.Click += new EventHandler(this.ClearFirstTextBox_Click);
            // 
            // text_cutboxCount
            // 
            resources.ApplyResources(this.text_cutboxCount, "text_cutboxCount");
            this.text_cutboxCount.FlatStyle = FlatStyle.System;
            this.text_cutboxCount.Name = "text_cutboxCount";
            // 
            // labelCustom5
            // 
            resources.ApplyResources(this.labelCustom5, "labelCustom5");
            this.labelCustom5.FlatStyle = FlatStyle.System;
            this.labelCustom5.Name = "labelCustom5";
            // 
            // tabPageConfiguration
            // 
            this.tabPageConfiguration.BackColor = Color.WhiteSmoke;
            this.tabPageConfiguration.Controls.Add(this.dataGridViewConfiguration);
            this.tabPageConfiguration.Controls.Add(this.pictureBoxHelpConfiguration);
            this.tabPageConfiguration.Controls.Add(this.buttonConfiguration1);
            this.tabPageConfiguration.Controls.Add(this.buttonConfiguration2);
            this.tabPageConfiguration.Controls.Add(this.labelConfiguration1);
            this.tabPageConfiguration.Controls.Add(this.buttonConfiguration3);
            this.tabPageConfiguration.Controls.Add(this.buttonConfiguration4);
            this.tabPageConfiguration.Controls.Add(this.labelConfiguration2);
            this.tabPageConfiguration.Controls.Add(this.labelConfiguration3);
            this.tabPageConfiguration.Controls.Add(this.textBoxConfiguration);
            this.tabPageConfiguration.Controls.Add(this.labelConfiguration4);
            this.tabPageConfiguration.Controls.Add(this.labelConfiguration5);
            this.tabPageConfiguration.Controls.Add(this.buttonConfiguration5);
            this.tabPageConfiguration.Controls.Add(this.comboBoxConfiguration);
            this.tabPageConfiguration.Controls.Add(this.labelConfiguration6);
            this.tabPageConfiguration.Controls.Add(this.labelConfiguration7);
            resources.ApplyResources(this.tabPageConfiguration, "tabPageConfiguration");
            this.tabPageConfiguration.Name = StringResources.Get(740);
            // 
            // dataGridViewConfiguration
            // 
            resources.ApplyResources(this.dataGridViewConfiguration, "dataGridViewConfiguration");
            this.dataGridViewConfiguration.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells;
            this.dataGridViewConfiguration.BackgroundColor = Color.WhiteSmoke;
            this.dataGridViewConfiguration.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewConfiguration.Columns.AddRange(new DataGridViewColumn[] {
            this.columnConfigurationName,
            this.columnConfigurationValue});
            this.dataGridViewConfiguration.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells;
            this.dataGridViewConfiguration.Name = "dataGridViewConfiguration";
            this.dataGridViewConfiguration.CellBeginEdit += new DataGridViewCellCancelEventHandler(this.ConfigGrid_CellBeginEdit);
            this.dataGridViewConfiguration.CellClick += new DataGridViewCellEventHandler(this.ConfigGrid_CellClick);
            this.dataGridViewConfiguration.CellEndEdit += new DataGridViewCellEventHandler(this.ConfigGrid_CellEndEdit);
            this.dataGridViewConfiguration.CellFormatting += new DataGridViewCellFormattingEventHandler(this.ConfigGrid_CellFormatting);
            this.dataGridViewConfiguration.CellValidating += new DataGridViewCellValidatingEventHandler(this.ConfigGrid_CellValidating);
            this.dataGridViewConfiguration.CellValueChanged += new DataGridViewCellEventHandler(this.ConfigGrid_CellValueChanged);
            this.dataGridViewConfiguration.ColumnAdded += new DataGridViewColumnEventHandler(this.ConfigGrid_ColumnAdded);
            this.dataGridViewConfiguration.DataError += new DataGridViewDataErrorEventHandler(this.ConfigGrid_DataError);
            this.dataGridViewConfiguration.EditingControlShowing += new DataGridViewEditingControlShowingEventHandler(this.ConfigGrid_EditingControlShowing);
            this.dataGridViewConfiguration.SelectionChanged += new EventHandler(this.ConfigGrid_SelectionChanged);
            // 
            // columnConfigurationName
            // 
            dataGridViewCellStyle1.Alignment = DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = SystemColors.Window;
            dataGridViewCellStyle1.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = SystemColors.ControlText;
            dataGridViewCellStyle1.SelectionBackColor = SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = DataGridViewTriState.False;
            this.columnConfigurationName.DefaultCellStyle = dataGridViewCellStyle1;
            this.columnConfigurationName.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing;
            this.columnConfigurationName.FlatStyle = FlatStyle.System;
            resources.ApplyResources(this.columnConfigurationName, "columnConfigurationName");
            this.columnConfigurationName.MaxDropDownItems = 16;
            this.columnConfigurationName.Name = "columnConfigurationName";
            // 
            // columnConfigurationValue
            // 
            this.columnConfigurationValue.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            dataGridViewCellStyle2.Alignment = DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = SystemColors.Window;
            dataGridViewCellStyle2.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle2.ForeColor = SystemColors.ControlText;
            dataGridViewCellStyle2.SelectionBackColor = SystemColors.Highlight;
            dataGridViewCellStyle2.SelectionForeColor = SystemColors.HighlightText;
            dataGridViewCellStyle2.WrapMode = DataGridViewTriState.False;
            this.columnConfigurationValue.DefaultCellStyle = dataGridViewCellStyle2;
            this.columnConfigurationValue.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing;
            this.columnConfigurationValue.FlatStyle = FlatStyle.Flat;
            resources.ApplyResources(this.columnConfigurationValue, "columnConfigurationValue");
            this.columnConfigurationValue.MaxDropDownItems = 16;
            this.columnConfigurationValue.Name = "columnConfigurationValue";
            // 
            // pictureBoxHelpConfiguration
            // 
            resources.ApplyResources(this.pictureBoxHelpConfiguration, "pictureBoxHelpConfiguration");
            this.pictureBoxHelpConfiguration.BackColor = Color.Transparent;
            this.pictureBoxHelpConfiguration.Name = "pictureBoxHelpConfiguration";
            this.pictureBoxHelpConfiguration.TabStop = false;
            this.pictureBoxHelpConfiguration.MouseClick += new MouseEventHandler(this.OpenHelpFile_MouseClick);
            this.pictureBoxHelpConfiguration.MouseLeave += new EventHandler(this.ShowDefaultImage);
            this.pictureBoxHelpConfiguration.MouseHover += new EventHandler(this.ShowActiveImage);
            // 
            // buttonConfiguration1
            // 
            resources.ApplyResources(this.buttonConfiguration1, "buttonConfiguration1");
            this.buttonConfiguration1.Name = "buttonConfiguration1";
            this.buttonConfiguration1.UseVisualStyleBackColor = true;
            this.buttonConfiguration1.Click += new EventHandler(this.OnConfigActionClick);
            // 
            // buttonConfiguration2
            // 
            resources.ApplyResources(this.buttonConfiguration2, "buttonConfiguration2");
            this.buttonConfiguration2.Name = "buttonConfiguration2";
            this.toolTip1.SetToolTip(this.buttonConfiguration2, resources.GetString("buttonConfiguration2.ToolTip"));
            this.buttonConfiguration2.UseVisualStyleBackColor = true;
            this.buttonConfiguration2.Click += new EventHandler(this.OnReloadRequested);
            // 
            // labelConfiguration1
            // 
            resources.ApplyResources(this.labelConfiguration1, "labelConfiguration1");
            this.labelConfiguration1.FlatStyle = FlatStyle.System;
            this.labelConfiguration1.Name = "labelConfiguration1";
            // 
            // buttonConfiguration3
            // 
            resources.ApplyResources(this.buttonConfiguration3, "buttonConfiguration3");
            this.buttonConfiguration3.Name = "buttonConfiguration3";
            this.toolTip1.SetToolTip(this.buttonConfiguration3, resources.GetString("buttonConfiguration3.ToolTip"));
            this.buttonConfiguration3.UseVisualStyleBackColor = true;
            this.buttonConfiguration3.Click += new EventHandler(this.OnDeleteConfigClick);
            // 
            // buttonConfiguration4
            // 
            resources.ApplyResources(this.buttonConfiguration4, "buttonConfiguration4");
            this.buttonConfiguration4.Name = "buttonConfiguration4";
            this.toolTip1.SetToolTip(this.buttonConfiguration4, resources.GetString("buttonConfiguration4.ToolTip"));
            this.buttonConfiguration4.UseVisualStyleBackColor = true;
            this.buttonConfiguration4.Click += new EventHandler(this.MergeConfigProperties_Click);
            // 
            // labelConfiguration2
            // 
            resources.ApplyResources(this.labelConfiguration2, "labelConfiguration2");
            this.labelConfiguration2.FlatStyle = FlatStyle.System;
            this.labelConfiguration2.Name = "labelConfiguration2";
            // 
            // labelConfiguration3
            // 
            resources.ApplyResources(this.labelConfiguration3, "labelConfiguration3");
            this.labelConfiguration3.FlatStyle = FlatStyle.System;
            this.labelConfiguration3.Name = "labelConfiguration3";
            // 
            // textBoxConfiguration
            // 
            resources.ApplyResources(this.textBoxConfiguration, "textBoxConfiguration");
            this.textBoxConfiguration.BackColor = Color.White;
            this.textBoxConfiguration.BorderStyle = BorderStyle.FixedSingle;
            this.textBoxConfiguration.Name = "textBoxConfiguration";
            this.textBoxConfiguration.TextChanged += new EventHandler(this.OnConfigFilterChanged);
            // 
            // labelConfiguration4
            // 
            resources.ApplyResources(this.labelConfiguration4, "labelConfiguration4");
            this.labelConfiguration4.FlatStyle = FlatStyle.System;
            this.labelConfiguration4.Name = "labelConfiguration4";
            // 
            // labelConfiguration5
            // 
            resources.ApplyResources(this.labelConfiguration5, "labelConfiguration5");
            this.labelConfiguration5.FlatStyle = FlatStyle.System;
            this.labelConfiguration5.Name = "labelConfiguration5";
            // 
            // buttonConfiguration5
            // 
            resources.ApplyResources(this.buttonConfiguration5, "buttonConfiguration5");
            this.buttonConfiguration5.Name = "buttonConfiguration5";
            this.toolTip1.SetToolTip(this.buttonConfiguration5, resources.GetString("buttonConfiguration5.ToolTip"));
            this.buttonConfiguration5.UseVisualStyleBackColor = true;
            this.buttonConfiguration5.Click += new EventHandler(this.ClearSecondTextBox_Click);
            // 
            // comboBoxConfiguration
            // 
            resources.ApplyResources(this.comboBoxConfiguration, "comboBoxConfiguration");
            this.comboBoxConfiguration.DropDownStyle = ComboBoxStyle.DropDownList;
            this.comboBoxConfiguration.FormattingEnabled = true;
            this.comboBoxConfiguration.Name = "comboBoxConfiguration";
            this.comboBoxConfiguration.DropDown += new EventHandler(this.IgnoreEvent);
            this.comboBoxConfiguration.SelectionChangeCommitted += new EventHandler(this.OnConfigSelected);
            // 
            // labelConfiguration6
            // 
            resources.ApplyResources(this.labelConfiguration6, "labelConfiguration6");
            this.labelConfiguration6.FlatStyle = FlatStyle.System;
            this.labelConfiguration6.Name = "labelConfiguration6";
            // 
            // labelConfiguration7
            // 
            resources.ApplyResources(this.labelConfiguration7, "labelConfiguration7");
            this.labelConfiguration7.FlatStyle = FlatStyle.System;
            this.labelConfiguration7.Name = "labelConfiguration7";
            // 
            // tabPageItem
            // 
            this.tabPageItem.BackColor = Color.WhiteSmoke;
            this.tabPageItem.Controls.Add(this.labelItem1);
            this.tabPageItem.Controls.Add(this.labelItem2);
            this.tabPageItem.Controls.Add(this.labelItem3);
            this.tabPageItem.Controls.Add(this.pictureBoxHelpItem);
            this.tabPageItem.Controls.Add(this.buttonItem1);
            this.tabPageItem.Controls.Add(this.buttonItem2);
            this.tabPageItem.Controls.Add(this.buttonItem3);
            this.tabPageItem.Controls.Add(this.buttonItem4);
            this.tabPageItem.Controls.Add(this.dataGridViewItem);
            this.tabPageItem.Controls.Add(this.labelItem4);
            this.tabPageItem.Controls.Add(this.textBoxItem);
            this.tabPageItem.Controls.Add(this.labelItem5);
            this.tabPageItem.Controls.Add(this.labelItem6);
            this.tabPageItem.Controls.Add(this.comboBoxItem);
            this.tabPageItem.Controls.Add(this.labelItem7);
            resources.ApplyResources(this.tabPageItem, "tabPageItem");
            this.tabPageItem.Name = StringResources.Get(760);
            // 
            // labelItem1
            // 
            resources.ApplyResources(this.labelItem1, "labelItem1");
            this.labelItem1.FlatStyle = FlatStyle.System;
            this.labelItem1.Name = "labelItem1";
            // 
            // labelItem2
            // 
            resources.ApplyResources(this.labelItem2, "labelItem2");
            this.labelItem2.FlatStyle = FlatStyle.System;
            this.labelItem2.Name = "labelItem2";
            // 
            // labelItem3
            // 
            resources.ApplyResources(this.labelItem3, "labelItem3");
            this.labelItem3.FlatStyle = FlatStyle.System;
            this.labelItem3.Name = "labelItem3";
            // 
            // pictureBoxHelpItem
            // 
            resources.ApplyResources(this.pictureBoxHelpItem, "pictureBoxHelpItem");
            this.pictureBoxHelpItem.BackColor = Color.Transparent;
            this.pictureBoxHelpItem.Name = "pictureBoxHelpItem";
            this.pictureBoxHelpItem.TabStop = false;
            this.pictureBoxHelpItem.MouseClick += new MouseEventHandler(this.OpenHelpFile_MouseClick);
            this.pictureBoxHelpItem.MouseLeave += new EventHandler(this.ShowDefaultImage);
            this.pictureBoxHelpItem.MouseHover += new EventHandler(this.ShowActiveImage);
            // 
            // buttonItem1
            // 
            resources.ApplyResources(this.buttonItem1, "buttonItem1");
            this.buttonItem1.Name = "buttonItem1";
            this.toolTip1.SetToolTip(this.buttonItem1, resources.GetString("buttonItem1.ToolTip"));
            this.buttonItem1.UseVisualStyleBackColor = true;
            this.buttonItem1.Click += new EventHandler(this.buttonItem1_Click);
            // 
            // buttonItem2
            // 
            resources.ApplyResources(this.buttonItem2, "buttonItem2");
            this.buttonItem2.Name = "buttonItem2";
            this.toolTip1.SetToolTip(this.buttonItem2, resources.GetString("buttonItem2.ToolTip"));
            this.buttonItem2.UseVisualStyleBackColor = true;
            this.buttonItem2.Click += new EventHandler(this.buttonItem2_Click);
            // 
            // buttonItem3
            // 
            resources.ApplyResources(this.buttonItem3, "buttonItem3");
            this.buttonItem3.Name = "buttonItem3";
            this.toolTip1.SetToolTip(this.buttonItem3, resources.GetString("buttonItem3.ToolTip"));
            this.buttonItem3.UseVisualStyleBackColor = true;
            this.buttonItem3.Click += new EventHandler(this.buttonItem3_Click);
            // 
            // buttonItem4
            // 
            resources.ApplyResources(this.buttonItem4, "buttonItem4");
            this.buttonItem4.Name = "buttonItem4";
            this.toolTip1.SetToolTip(this.buttonItem4, resources.GetString("buttonItem4.ToolTip"));
            this.buttonItem4.UseVisualStyleBackColor = true;
            this.buttonItem4.Click += new EventHandler(this.buttonItem4_Click);
            // 
            // dataGridViewItem
            // 
            resources.ApplyResources(this.dataGridViewItem, "dataGridViewItem");
            this.dataGridViewItem.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells;
            this.dataGridViewItem.BackgroundColor = Color.WhiteSmoke;
            this.dataGridViewItem.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewItem.Columns.AddRange(new DataGridViewColumn[] {
            this.columnItemName,
            this.columnItemValue});
            this.dataGridViewItem.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells;
            this.dataGridViewItem.Name = "dataGridViewItem";
            this.dataGridViewItem.CellBeginEdit += new DataGridViewCellCancelEventHandler(this.dataGridViewItem_CellBeginEdit);
            this.dataGridViewItem.CellClick += new DataGridViewCellEventHandler(this.dataGridViewItem_CellClick);
            this.dataGridViewItem.CellEndEdit += new DataGridViewCellEventHandler(this.dataGridViewItem_CellEndEdit);
            this.dataGridViewItem.CellFormatting += new DataGridViewCellFormattingEventHandler(this.dataGridViewItem_CellFormatting);
            this.dataGridViewItem.CellValidating += new DataGridViewCellValidatingEventHandler(this.dataGridViewItem_CellValidating);
            this.dataGridViewItem.CellValueChanged += new DataGridViewCellEventHandler(this.dataGridViewItem_CellValueChanged);
            this.dataGridViewItem.ColumnAdded += new DataGridViewColumnEventHandler(this.dataGridViewItem_ColumnAdded);
            this.dataGridViewItem.DataError += new DataGridViewDataErrorEventHandler(this.dataGridViewItem_DataError);
            this.dataGridViewItem.EditingControlShowing += new DataGridViewEditingControlShowingEventHandler(this.dataGridViewItem_EditingControlShowing);
            this.dataGridViewItem.SelectionChanged += new EventHandler(this.dataGridViewItem_SelectionChanged);
            // 
            // columnItemName
            // 
            dataGridViewCellStyle3.Alignment = DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle3.BackColor = SystemColors.Window;
            dataGridViewCellStyle3.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle3.ForeColor = SystemColors.ControlText;
            dataGridViewCellStyle3.SelectionBackColor = SystemColors.Highlight;
            dataGridViewCellStyle3.SelectionForeColor = SystemColors.HighlightText;
            dataGridViewCellStyle3.WrapMode = DataGridViewTriState.False;
            this.columnItemName.DefaultCellStyle = dataGridViewCellStyle3;
            this.columnItemName.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing;
            resources.ApplyResources(this.columnItemName, "columnItemName");
            this.columnItemName.MaxDropDownItems = 16;
            this.columnItemName.Name = "columnItemName";
            // 
            // columnItemValue
            // 
            this.columnItemValue.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            dataGridViewCellStyle4.Alignment = DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle4.BackColor = SystemColors.Window;
            dataGridViewCellStyle4.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle4.ForeColor = SystemColors.ControlText;
            dataGridViewCellStyle4.SelectionBackColor = SystemColors.Highlight;
            dataGridViewCellStyle4.SelectionForeColor = SystemColors.HighlightText;
            dataGridViewCellStyle4.WrapMode = DataGridViewTriState.False;
            this.columnItemValue.DefaultCellStyle = dataGridViewCellStyle4;
            this.columnItemValue.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing;
            resources.ApplyResources(this.columnItemValue, "columnItemValue");
            this.columnItemValue.MaxDropDownItems = 16;
            this.columnItemValue.Name = "columnItemValue";
            // 
            // labelItem4
            // 
            resources.ApplyResources(this.labelItem4, "labelItem4");
            this.labelItem4.FlatStyle = FlatStyle.System;
            this.labelItem4.Name = "labelItem4";
            // 
            // textBoxItem
            // 
            resources.ApplyResources(this.textBoxItem, "textBoxItem");
            this.textBoxItem.BackColor = Color.White;
            this.textBoxItem.BorderStyle = BorderStyle.FixedSingle;
            this.textBoxItem.Name = "textBoxItem";
            this.textBoxItem.TextChanged += new EventHandler(this.textBoxItem_TextChanged);
            // 
            // labelItem5
            // 
            resources.ApplyResources(this.labelItem5, "labelItem5");
            this.labelItem5.FlatStyle = FlatStyle.System;
            this.labelItem5.Name = "labelItem5";
            // 
            // labelItem6
            // 
            resources.ApplyResources(this.labelItem6, "labelItem6");
            this.labelItem6.FlatStyle = FlatStyle.System;
            this.labelItem6.Name = "labelItem6";
            // 
            // comboBoxItem
            // 
            resources.ApplyResources(this.comboBoxItem, "comboBoxItem");
            this.comboBoxItem.DropDownStyle = ComboBoxStyle.DropDownList;
            this.comboBoxItem.FormattingEnabled = true;
            this.comboBoxItem.Name = "comboBoxItem";
            this.comboBoxItem.DropDown += new EventHandler(this.comboBoxItem_DropDown);
            this.comboBoxItem.SelectionChangeCommitted += new EventHandler(this.comboBoxItem_SelectionChangeCommitted);
            // 
            // labelItem7
            // 
            resources.ApplyResources(this.labelItem7, "labelItem7");
            this.labelItem7.FlatStyle = FlatStyle.System;
            this.labelItem7.Name = "labelItem7";
            // 
            // pictureBox1
            // 
            resources.ApplyResources(this.pictureBox1, "pictureBox1");
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.TabStop = false;
            // 
            // buttonLink
            // 
            resources.ApplyResources(this.buttonLink, "buttonLink");
            this.buttonLink.FlatAppearance.BorderSize = 0;
            this.buttonLink.Name = "buttonLink";
            this.buttonLink.Tag = "TAG_PLACEHOLDER";
            this.toolTip1.SetToolTip(this.buttonLink, resources.GetString("buttonLink.ToolTip"));
            this.buttonLink.UseVisualStyleBackColor = true;
            this.buttonLink.Click += new EventHandler(this.StartDiffTool_Click);
            // 
            // pictureBoxLink
            // 
            this.pictureBoxLink.Cursor = Cursors.Hand;
            resources.ApplyResources(this.pictureBoxLink, "pictureBoxLink");
            this.pictureBoxLink.Name = "pictureBoxLink";
            this.pictureBoxLink.TabStop = false;
            this.toolTip1.SetToolTip(this.pictureBoxLink, resources.GetString("pictureBoxLink.ToolTip"));
            this.pictureBoxLink.Click += new EventHandler(this.StartDiffTool_Click);
            // 
            // panelFooter
            // 
            resources.ApplyResources(this.panelFooter, "panelFooter");
            this.panelFooter.Controls.Add(this.panelFooterInner);
            this.panelFooter.Name = "panelFooter";
            // 
            // panelFooterInner
            // 
            resources.ApplyResources(this.panelFooterInner, "panelFooterInner");
            this.panelFooterInner.Name = "panelFooterInner";
            // 
            // panelHeader
            // 
            resources.ApplyResources(this.panelHeader, "panelHeader");
            this.panelHeader.Controls.Add(this.tableLayoutPanelHeader);
            this.panelHeader.Controls.Add(this.labelHeader1);
            this.panelHeader.Controls.Add(this.labelHeader2);
            this.panelHeader.Controls.Add(this.panelHeaderSpacer);
            this.panelHeader.Name = "panelHeader";
            // 
            // tableLayoutPanelHeader
            // 
            resources.ApplyResources(this.tableLayoutPanelHeader, "tableLayoutPanelHeader");
            this.tableLayoutPanelHeader.Controls.Add(this.buttonLink, 1, 0);
            this.tableLayoutPanelHeader.Controls.Add(this.pictureBoxLink, 0, 0);
            this.tableLayoutPanelHeader.Name = "tableLayoutPanelHeader";
            // 
            // labelHeader1
            // 
            resources.ApplyResources(this.labelHeader1, "labelHeader1");
            this.labelHeader1.BackColor = Color.Transparent;
            this.labelHeader1.ForeColor = Color.FromArgb(140, 140, 140);
            this.labelHeader1.Name = "labelHeader1";
            // 
            // labelHeader2
            // 
            resources.ApplyResources(this.labelHeader2, "labelHeader2");
            this.labelHeader2.BackColor = Color.WhiteSmoke;
            this.labelHeader2.FlatStyle = FlatStyle.System;
            this.labelHeader2.ForeColor = Color.FromArgb(140, 140, 140);
            this.labelHeader2.Name = "labelHeader2";
            // 
            // panelHeaderSpacer
            // 
            resources.ApplyResources(this.panelHeaderSpacer, "panelHeaderSpacer");
            this.panelHeaderSpacer.Name = "panelHeaderSpacer";
            // 
            // panelMain
            // 
            this.panelMain.BackColor = Color.WhiteSmoke;
            resources.ApplyResources(this.panelMain, "panelMain");
            this.panelMain.Controls.Add(this.tabControl1);
            this.panelMain.Controls.Add(this.panel1);
            this.panelMain.Name = "panelMain";
            // 
            // Form1
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.BackColor = Color.WhiteSmoke;
            this.Controls.Add(this.panelMain);
            this.Controls.Add(this.panelHeader);
            this.Controls.Add(this.panelFooter);
            this.ForeColor = SystemColors.ControlText;
            this.FormBorderStyle = FormBorderStyle.None;
            this.KeyPreview = true;
            this.Name = "Form1";
            this.WindowState = FormWindowState.Maximized;
            this.Resize += new EventHandler(this.IgnoreEvent);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.tabControl1.ResumeLayout(false);
            this.tabPageSummary.ResumeLayout(false);
            this.tabPageSummary.PerformLayout();
            ((ISupportInitialize)this.pictureBoxHelpSummary).EndInit();
            ((ISupportInitialize)this.pictureBoxSummary).EndInit();
            this.tabPageCustom.ResumeLayout(false);
            this.tabPageCustom.PerformLayout();
            ((ISupportInitialize)this.dataGridViewCustom).EndInit();
            ((ISupportInitialize)this.pictureBoxHelpCustom).EndInit();
            this.tabPageConfiguration.ResumeLayout(false);
            this.tabPageConfiguration.PerformLayout();
            ((ISupportInitialize)this.dataGridViewConfiguration).EndInit();
            ((ISupportInitialize)this.pictureBoxHelpConfiguration).EndInit();
            this.tabPageItem.ResumeLayout(false);
            this.tabPageItem.PerformLayout();
            ((ISupportInitialize)this.pictureBoxHelpItem).EndInit();
            ((ISupportInitialize)this.dataGridViewItem).EndInit();
            ((ISupportInitialize)this.pictureBox1).EndInit();
            ((ISupportInitialize)this.pictureBoxLink).EndInit();
            this.panelFooter.ResumeLayout(false);
            this.panelHeader.ResumeLayout(false);
            this.panelHeader.PerformLayout();
            this.tableLayoutPanelHeader.ResumeLayout(false);
            this.tableLayoutPanelHeader.PerformLayout();
            this.panelMain.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
