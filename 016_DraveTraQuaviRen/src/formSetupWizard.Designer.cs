namespace DraveTra.QuaviRen
{
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;

    public partial class formSetupWizard : Form
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(formSetupWizard));
            tabControlWizard = new System.Windows.Forms.TabControl();
            tabPage1 = new System.Windows.Forms.TabPage();
            buttonPage1 = new System.Windows.Forms.Button();
            labelPage1Line1 = new System.Windows.Forms.Label();
            labelPage1Line2 = new System.Windows.Forms.Label();
            labelPage1Line3 = new System.Windows.Forms.Label();
            labelPage1Line4 = new System.Windows.Forms.Label();
            labelPage1Line5 = new System.Windows.Forms.Label();
            radioButtonPage1A = new System.Windows.Forms.RadioButton();
            radioButtonPage1B = new System.Windows.Forms.RadioButton();
            tabPage2 = new System.Windows.Forms.TabPage();
            buttonPage2A = new System.Windows.Forms.Button();
            buttonPage2B = new System.Windows.Forms.Button();
            labelPage2 = new System.Windows.Forms.Label();
            buttonPage2C = new System.Windows.Forms.Button();
            groupBoxPage2 = new System.Windows.Forms.GroupBox();
            labelPage2Line1 = new System.Windows.Forms.Label();
            labelPage2Line2 = new System.Windows.Forms.Label();
            labelPage2Line3 = new System.Windows.Forms.Label();
            buttonPage2Group = new System.Windows.Forms.Button();
            textBoxPage2A = new System.Windows.Forms.TextBox();
            labelPage2Line4 = new System.Windows.Forms.Label();
            textBoxPage2B = new System.Windows.Forms.TextBox();
            textBoxPage2C = new System.Windows.Forms.TextBox();
            tabPage3 = new System.Windows.Forms.TabPage();
            buttonPage3 = new System.Windows.Forms.Button();
            groupBoxPage3 = new System.Windows.Forms.GroupBox();
            labelPage3Line1 = new System.Windows.Forms.Label();
            labelPage3Line2 = new System.Windows.Forms.Label();
            labelPage3Line3 = new System.Windows.Forms.Label();
            labelPage3Line4 = new System.Windows.Forms.Label();
            labelPage3Line5 = new System.Windows.Forms.Label();
            labelPage3Line6 = new System.Windows.Forms.Label();
            buttonPage3A = new System.Windows.Forms.Button();
            buttonPage3B = new System.Windows.Forms.Button();
            pictureBoxPage3 = new System.Windows.Forms.PictureBox();
            labelPage3Line7 = new System.Windows.Forms.Label();
            labelPage3Line8 = new System.Windows.Forms.Label();
            comboBoxPage3 = new System.Windows.Forms.ComboBox();
            tabPage4 = new System.Windows.Forms.TabPage();
            groupBoxPage4 = new System.Windows.Forms.GroupBox();
            groupBoxPage4A = new System.Windows.Forms.GroupBox();
            groupBoxPage4AStatus = new System.Windows.Forms.GroupBox();
            labelPage4AStatus1 = new System.Windows.Forms.Label();
            labelPage4AStatus2 = new System.Windows.Forms.Label();
            labelPage4AStatus3 = new System.Windows.Forms.Label();
            labelPage4AStatus4 = new System.Windows.Forms.Label();
            labelPage4AStatus5 = new System.Windows.Forms.Label();
            buttonPage4A = new System.Windows.Forms.Button();
            labelPage4A = new System.Windows.Forms.Label();
            labelPage4AResult = new System.Windows.Forms.Label();
            groupBoxPage4B = new System.Windows.Forms.GroupBox();
            labelPage4B = new System.Windows.Forms.Label();
            labelPage4BResult = new System.Windows.Forms.Label();
            buttonPage4B = new System.Windows.Forms.Button();
            groupBoxPage4BStatus = new System.Windows.Forms.GroupBox();
            labelPage4BStatus1 = new System.Windows.Forms.Label();
            labelPage4BStatus2 = new System.Windows.Forms.Label();
            labelPage4BStatus3 = new System.Windows.Forms.Label();
            labelPage4BStatus4 = new System.Windows.Forms.Label();
            labelPage4BStatus5 = new System.Windows.Forms.Label();
            gridPage4B = new System.Windows.Forms.DataGridView();
            columnPage4B1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            columnPage4B2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            labelPage4Title1 = new System.Windows.Forms.Label();
            labelPage4Title2 = new System.Windows.Forms.Label();
            groupBoxPage4C = new System.Windows.Forms.GroupBox();
            groupBoxPage4CStatus = new System.Windows.Forms.GroupBox();
            labelPage4CStatus1 = new System.Windows.Forms.Label();
            labelPage4CStatus2 = new System.Windows.Forms.Label();
            labelPage4CStatus3 = new System.Windows.Forms.Label();
            labelPage4CStatus4 = new System.Windows.Forms.Label();
            labelPage4CStatus5 = new System.Windows.Forms.Label();
            labelPage4C1 = new System.Windows.Forms.Label();
            labelPage4C2 = new System.Windows.Forms.Label();
            buttonPage4C = new System.Windows.Forms.Button();
            labelPage4C3 = new System.Windows.Forms.Label();
            labelPage4CResult = new System.Windows.Forms.Label();
            groupBoxPage4D = new System.Windows.Forms.GroupBox();
            buttonPage4D = new System.Windows.Forms.Button();
            groupBoxPage4DStatus = new System.Windows.Forms.GroupBox();
            labelPage4DStatus1 = new System.Windows.Forms.Label();
            labelPage4DStatus2 = new System.Windows.Forms.Label();
            labelPage4DStatus3 = new System.Windows.Forms.Label();
            labelPage4DStatus4 = new System.Windows.Forms.Label();
            labelPage4DStatus5 = new System.Windows.Forms.Label();
            labelPage4D1 = new System.Windows.Forms.Label();
            labelPage4D2 = new System.Windows.Forms.Label();
            labelPage4D3 = new System.Windows.Forms.Label();
            labelPage4D4 = new System.Windows.Forms.Label();
            labelPage4D5 = new System.Windows.Forms.Label();
            labelPage4DResult = new System.Windows.Forms.Label();
            gridPage4D = new System.Windows.Forms.DataGridView();
            columnPage4D = new System.Windows.Forms.DataGridViewTextBoxColumn();
            labelPage4Footer = new System.Windows.Forms.Label();
            tabPage5 = new System.Windows.Forms.TabPage();
            buttonPage5A = new System.Windows.Forms.Button();
            buttonPage5B = new System.Windows.Forms.Button();
            tabPage6 = new System.Windows.Forms.TabPage();
            groupBoxPage6 = new System.Windows.Forms.GroupBox();
            groupBoxPage6A = new System.Windows.Forms.GroupBox();
            buttonPage6A = new System.Windows.Forms.Button();
            labelPage6A = new System.Windows.Forms.Label();
            labelPage6AResult = new System.Windows.Forms.Label();
            groupBoxPage6B = new System.Windows.Forms.GroupBox();
            labelPage6B = new System.Windows.Forms.Label();
            labelPage6BResult = new System.Windows.Forms.Label();
            buttonPage6B = new System.Windows.Forms.Button();
            gridPage6B = new System.Windows.Forms.DataGridView();
            columnPage6B1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            columnPage6B2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            labelPage6Title1 = new System.Windows.Forms.Label();
            labelPage6Title2 = new System.Windows.Forms.Label();
            groupBoxPage6C = new System.Windows.Forms.GroupBox();
            labelPage6C1 = new System.Windows.Forms.Label();
            labelPage6C2 = new System.Windows.Forms.Label();
            buttonPage6C = new System.Windows.Forms.Button();
            labelPage6C3 = new System.Windows.Forms.Label();
            labelPage6CResult = new System.Windows.Forms.Label();
            groupBoxPage6D = new System.Windows.Forms.GroupBox();
            buttonPage6D1 = new System.Windows.Forms.Button();
            buttonPage6D2 = new System.Windows.Forms.Button();
            labelPage6D1 = new System.Windows.Forms.Label();
            labelPage6D2 = new System.Windows.Forms.Label();
            labelPage6D3 = new System.Windows.Forms.Label();
            labelPage6D4 = new System.Windows.Forms.Label();
            labelPage6D5 = new System.Windows.Forms.Label();
            labelPage6DResult = new System.Windows.Forms.Label();
            gridPage6D = new System.Windows.Forms.DataGridView();
            columnPage6D = new System.Windows.Forms.DataGridViewTextBoxColumn();
            labelPage6Footer = new System.Windows.Forms.Label();
            buttonPanel = new System.Windows.Forms.Button();
            toolTip = new System.Windows.Forms.ToolTip(components);
            tabControlSecondary = new System.Windows.Forms.TabControl();
            panelTop = new System.Windows.Forms.Panel();
            panelTopInner = new System.Windows.Forms.Panel();
            panelBottom = new System.Windows.Forms.Panel();
            labelBottom = new System.Windows.Forms.Label();
            panelBottomInner = new System.Windows.Forms.Panel();
            panelContent = new System.Windows.Forms.Panel();
            openFileDialog = new System.Windows.Forms.OpenFileDialog();
            tabControlWizard.SuspendLayout();
            tabPage1.SuspendLayout();
            tabPage2.SuspendLayout();
            groupBoxPage2.SuspendLayout();
            tabPage3.SuspendLayout();
            groupBoxPage3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(pictureBoxPage3)).BeginInit();
            tabPage4.SuspendLayout();
            groupBoxPage4.SuspendLayout();
            groupBoxPage4A.SuspendLayout();
            groupBoxPage4AStatus.SuspendLayout();
            groupBoxPage4B.SuspendLayout();
            groupBoxPage4BStatus.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(gridPage4B)).BeginInit();
            groupBoxPage4C.SuspendLayout();
            groupBoxPage4CStatus.SuspendLayout();
            groupBoxPage4D.SuspendLayout();
            groupBoxPage4DStatus.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(gridPage4D)).BeginInit();
            tabPage5.SuspendLayout();
            tabPage6.SuspendLayout();
            groupBoxPage6.SuspendLayout();
            groupBoxPage6A.SuspendLayout();
            groupBoxPage6B.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(gridPage6B)).BeginInit();
            groupBoxPage6C.SuspendLayout();
            groupBoxPage6D.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(gridPage6D)).BeginInit();
            panelTop.SuspendLayout();
            panelBottom.SuspendLayout();
            panelContent.SuspendLayout();
            SuspendLayout();
            // 
            // tabControlWizard
            // 
            resources.ApplyResources(tabControlWizard, EncodedStrings.Table.Get(20938));
            tabControlWizard.Controls.Add(tabPage1);
            tabControlWizard.Controls.Add(tabPage2);
            tabControlWizard.Controls.Add(tabPage3);
            tabControlWizard.Controls.Add(tabPage4);
            tabControlWizard.Controls.Add(tabPage5);
            tabControlWizard.Controls.Add(tabPage6);
            tabControlWizard.Name = EncodedStrings.Table.Get(20938);
            tabControlWizard.SelectedIndex = 0;
            toolTip.SetToolTip(tabControlWizard, resources.GetString(EncodedStrings.Table.Get(20964)));
            tabControlWizard.SelectedIndexChanged += OntabsSetupWizard_OnClick;
            // 
            // tabPage1
            // 
            resources.ApplyResources(tabPage1, EncodedStrings.Table.Get(10340));
            tabPage1.BackColor = System.Drawing.Color.WhiteSmoke;
            tabPage1.Controls.Add(buttonPage1);
            tabPage1.Controls.Add(labelPage1Line1);
            tabPage1.Controls.Add(labelPage1Line2);
            tabPage1.Controls.Add(labelPage1Line3);
            tabPage1.Controls.Add(labelPage1Line4);
            tabPage1.Controls.Add(labelPage1Line5);
            tabPage1.Controls.Add(radioButtonPage1A);
            tabPage1.Controls.Add(radioButtonPage1B);
            tabPage1.Name = EncodedStrings.Table.Get(10340);
            toolTip.SetToolTip(tabPage1, resources.GetString(EncodedStrings.Table.Get(21006)));
            // 
            // buttonPage1
            // 
            resources.ApplyResources(buttonPage1, EncodedStrings.Table.Get(21040));
            buttonPage1.Name = EncodedStrings.Table.Get(21040);
            toolTip.SetToolTip(buttonPage1, resources.GetString(EncodedStrings.Table.Get(21074)));
            buttonPage1.UseVisualStyleBackColor = true;
            buttonPage1.Click += rdo_CheckedChanged;
            // 
            // labelPage1Line1
            // 
            resources.ApplyResources(labelPage1Line1, EncodedStrings.Table.Get(21124));
            labelPage1Line1.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage1Line1.Name = EncodedStrings.Table.Get(21124);
            toolTip.SetToolTip(labelPage1Line1, resources.GetString(EncodedStrings.Table.Get(21140)));
            // 
            // labelPage1Line2
            // 
            resources.ApplyResources(labelPage1Line2, EncodedStrings.Table.Get(21172));
            labelPage1Line2.Name = EncodedStrings.Table.Get(21172);
            toolTip.SetToolTip(labelPage1Line2, resources.GetString(EncodedStrings.Table.Get(21188)));
            // 
            // labelPage1Line3
            // 
            resources.ApplyResources(labelPage1Line3, EncodedStrings.Table.Get(21220));
            labelPage1Line3.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage1Line3.Name = EncodedStrings.Table.Get(21220);
            toolTip.SetToolTip(labelPage1Line3, resources.GetString(EncodedStrings.Table.Get(21236)));
            // 
            // labelPage1Line4
            // 
            resources.ApplyResources(labelPage1Line4, EncodedStrings.Table.Get(21268));
            labelPage1Line4.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage1Line4.Name = EncodedStrings.Table.Get(21268);
            toolTip.SetToolTip(labelPage1Line4, resources.GetString(EncodedStrings.Table.Get(21284)));
            // 
            // labelPage1Line5
            // 
            resources.ApplyResources(labelPage1Line5, EncodedStrings.Table.Get(9972));
            labelPage1Line5.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage1Line5.Name = EncodedStrings.Table.Get(9972);
            toolTip.SetToolTip(labelPage1Line5, resources.GetString(EncodedStrings.Table.Get(21316)));
            // 
            // radioButtonPage1A
            // 
            resources.ApplyResources(radioButtonPage1A, EncodedStrings.Table.Get(21348));
            radioButtonPage1A.Checked = true;
            radioButtonPage1A.Name = EncodedStrings.Table.Get(21348);
            radioButtonPage1A.TabStop = true;
            toolTip.SetToolTip(radioButtonPage1A, resources.GetString(EncodedStrings.Table.Get(21370)));
            radioButtonPage1A.UseVisualStyleBackColor = true;
            // 
            // radioButtonPage1B
            // 
            resources.ApplyResources(radioButtonPage1B, EncodedStrings.Table.Get(21408));
            radioButtonPage1B.Name = EncodedStrings.Table.Get(21408);
            toolTip.SetToolTip(radioButtonPage1B, resources.GetString(EncodedStrings.Table.Get(21424)));
            radioButtonPage1B.UseVisualStyleBackColor = true;
            // 
            // tabPage2
            // 
            resources.ApplyResources(tabPage2, EncodedStrings.Table.Get(10770));
            tabPage2.Controls.Add(buttonPage2A);
            tabPage2.Controls.Add(buttonPage2B);
            tabPage2.Controls.Add(labelPage2);
            tabPage2.Controls.Add(buttonPage2C);
            tabPage2.Controls.Add(groupBoxPage2);
            tabPage2.Name = EncodedStrings.Table.Get(10770);
            toolTip.SetToolTip(tabPage2, resources.GetString(EncodedStrings.Table.Get(21456)));
            tabPage2.UseVisualStyleBackColor = true;
            // 
            // buttonPage2A
            // 
            resources.ApplyResources(buttonPage2A, EncodedStrings.Table.Get(21488));
            buttonPage2A.Name = EncodedStrings.Table.Get(21488);
            toolTip.SetToolTip(buttonPage2A, resources.GetString(EncodedStrings.Table.Get(21516)));
            buttonPage2A.UseVisualStyleBackColor = true;
            buttonPage2A.Click += RefreshDSNList;
            // 
            // buttonPage2B
            // 
            resources.ApplyResources(buttonPage2B, EncodedStrings.Table.Get(21560));
            buttonPage2B.Name = EncodedStrings.Table.Get(21560);
            toolTip.SetToolTip(buttonPage2B, resources.GetString(EncodedStrings.Table.Get(21580)));
            buttonPage2B.UseVisualStyleBackColor = true;
            buttonPage2B.Click += testSQLServerConnection_SelectedIndexChanged;
            // 
            // labelPage2
            // 
            resources.ApplyResources(labelPage2, EncodedStrings.Table.Get(21616));
            labelPage2.Name = EncodedStrings.Table.Get(21616);
            toolTip.SetToolTip(labelPage2, resources.GetString(EncodedStrings.Table.Get(21652)));
            // 
            // buttonPage2C
            // 
            resources.ApplyResources(buttonPage2C, EncodedStrings.Table.Get(21704));
            buttonPage2C.Name = EncodedStrings.Table.Get(21704);
            toolTip.SetToolTip(buttonPage2C, resources.GetString(EncodedStrings.Table.Get(21744)));
            buttonPage2C.UseVisualStyleBackColor = true;
            buttonPage2C.Click += ButtonStartClick;
            // 
            // groupBoxPage2
            // 
            resources.ApplyResources(groupBoxPage2, EncodedStrings.Table.Get(21800));
            groupBoxPage2.BackColor = System.Drawing.Color.WhiteSmoke;
            groupBoxPage2.Controls.Add(labelPage2Line1);
            groupBoxPage2.Controls.Add(labelPage2Line2);
            groupBoxPage2.Controls.Add(labelPage2Line3);
            groupBoxPage2.Controls.Add(buttonPage2Group);
            groupBoxPage2.Controls.Add(textBoxPage2A);
            groupBoxPage2.Controls.Add(labelPage2Line4);
            groupBoxPage2.Controls.Add(textBoxPage2B);
            groupBoxPage2.Controls.Add(textBoxPage2C);
            groupBoxPage2.FlatStyle = System.Windows.Forms.FlatStyle.System;
            groupBoxPage2.Name = EncodedStrings.Table.Get(21800);
            groupBoxPage2.TabStop = false;
            toolTip.SetToolTip(groupBoxPage2, resources.GetString(EncodedStrings.Table.Get(21828)));
            // 
            // labelPage2Line1
            // 
            resources.ApplyResources(labelPage2Line1, EncodedStrings.Table.Get(21872));
            labelPage2Line1.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage2Line1.Name = EncodedStrings.Table.Get(21872);
            toolTip.SetToolTip(labelPage2Line1, resources.GetString(EncodedStrings.Table.Get(21920)));
            // 
            // labelPage2Line2
            // 
            resources.ApplyResources(labelPage2Line2, EncodedStrings.Table.Get(21984));
            labelPage2Line2.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage2Line2.Name = EncodedStrings.Table.Get(21984);
            toolTip.SetToolTip(labelPage2Line2, resources.GetString(EncodedStrings.Table.Get(22000)));
            // 
            // labelPage2Line3
            // 
            resources.ApplyResources(labelPage2Line3, EncodedStrings.Table.Get(22032));
            labelPage2Line3.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage2Line3.Name = EncodedStrings.Table.Get(22032);
            toolTip.SetToolTip(labelPage2Line3, resources.GetString(EncodedStrings.Table.Get(22048)));
            // 
            // buttonPage2Group
            // 
            resources.ApplyResources(buttonPage2Group, EncodedStrings.Table.Get(22080));
            buttonPage2Group.Name = EncodedStrings.Table.Get(22080);
            toolTip.SetToolTip(buttonPage2Group, resources.GetString(EncodedStrings.Table.Get(22106)));
            buttonPage2Group.UseVisualStyleBackColor = true;
            buttonPage2Group.Click += SQLServerTabItemEvents;
            // 
            // textBoxPage2A
            // 
            resources.ApplyResources(textBoxPage2A, EncodedStrings.Table.Get(22148));
            textBoxPage2A.Name = EncodedStrings.Table.Get(22148);
            toolTip.SetToolTip(textBoxPage2A, resources.GetString(EncodedStrings.Table.Get(22170)));
            // 
            // labelPage2Line4
            // 
            resources.ApplyResources(labelPage2Line4, EncodedStrings.Table.Get(22208));
            labelPage2Line4.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage2Line4.Name = EncodedStrings.Table.Get(22208);
            toolTip.SetToolTip(labelPage2Line4, resources.GetString(EncodedStrings.Table.Get(22224)));
            // 
            // textBoxPage2B
            // 
            resources.ApplyResources(textBoxPage2B, EncodedStrings.Table.Get(22256));
            textBoxPage2B.Name = EncodedStrings.Table.Get(22256);
            toolTip.SetToolTip(textBoxPage2B, resources.GetString(EncodedStrings.Table.Get(22278)));
            // 
            // textBoxPage2C
            // 
            resources.ApplyResources(textBoxPage2C, EncodedStrings.Table.Get(22316));
            textBoxPage2C.Name = EncodedStrings.Table.Get(22316);
            toolTip.SetToolTip(textBoxPage2C, resources.GetString(EncodedStrings.Table.Get(22342)));
            // 
            // tabPage3
            // 
            resources.ApplyResources(tabPage3, EncodedStrings.Table.Get(14080));
            tabPage3.Controls.Add(buttonPage3);
            tabPage3.Controls.Add(groupBoxPage3);
            tabPage3.Name = EncodedStrings.Table.Get(14080);
            toolTip.SetToolTip(tabPage3, resources.GetString(EncodedStrings.Table.Get(22384)));
            tabPage3.UseVisualStyleBackColor = true;
            // 
            // buttonPage3
            // 
            resources.ApplyResources(buttonPage3, EncodedStrings.Table.Get(22426));
            buttonPage3.Name = EncodedStrings.Table.Get(22426);
            toolTip.SetToolTip(buttonPage3, resources.GetString(EncodedStrings.Table.Get(22460)));
            buttonPage3.UseVisualStyleBackColor = true;
            buttonPage3.Click += ButtonTablesClick;
            // 
            // groupBoxPage3
            // 
            resources.ApplyResources(groupBoxPage3, EncodedStrings.Table.Get(22510));
            groupBoxPage3.BackColor = System.Drawing.Color.WhiteSmoke;
            groupBoxPage3.Controls.Add(labelPage3Line1);
            groupBoxPage3.Controls.Add(labelPage3Line2);
            groupBoxPage3.Controls.Add(labelPage3Line3);
            groupBoxPage3.Controls.Add(labelPage3Line4);
            groupBoxPage3.Controls.Add(labelPage3Line5);
            groupBoxPage3.Controls.Add(labelPage3Line6);
            groupBoxPage3.Controls.Add(buttonPage3A);
            groupBoxPage3.Controls.Add(buttonPage3B);
            groupBoxPage3.Controls.Add(pictureBoxPage3);
            groupBoxPage3.Controls.Add(labelPage3Line7);
            groupBoxPage3.Controls.Add(labelPage3Line8);
            groupBoxPage3.Controls.Add(comboBoxPage3);
            groupBoxPage3.FlatStyle = System.Windows.Forms.FlatStyle.System;
            groupBoxPage3.Name = EncodedStrings.Table.Get(22510);
            groupBoxPage3.TabStop = false;
            toolTip.SetToolTip(groupBoxPage3, resources.GetString(EncodedStrings.Table.Get(22540)));
            // 
            // labelPage3Line1
            // 
            resources.ApplyResources(labelPage3Line1, EncodedStrings.Table.Get(22586));
            labelPage3Line1.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage3Line1.Name = EncodedStrings.Table.Get(22586);
            toolTip.SetToolTip(labelPage3Line1, resources.GetString(EncodedStrings.Table.Get(22604)));
            // 
            // labelPage3Line2
            // 
            resources.ApplyResources(labelPage3Line2, EncodedStrings.Table.Get(22638));
            labelPage3Line2.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage3Line2.Name = EncodedStrings.Table.Get(22638);
            toolTip.SetToolTip(labelPage3Line2, resources.GetString(EncodedStrings.Table.Get(22670)));
            // 
            // labelPage3Line3
            // 
            resources.ApplyResources(labelPage3Line3, EncodedStrings.Table.Get(22718));
            labelPage3Line3.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage3Line3.Name = EncodedStrings.Table.Get(22718);
            toolTip.SetToolTip(labelPage3Line3, resources.GetString(EncodedStrings.Table.Get(22736)));
            // 
            // labelPage3Line4
            // 
            resources.ApplyResources(labelPage3Line4, EncodedStrings.Table.Get(22770));
            labelPage3Line4.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage3Line4.Name = EncodedStrings.Table.Get(22770);
            toolTip.SetToolTip(labelPage3Line4, resources.GetString(EncodedStrings.Table.Get(22806)));
            // 
            // labelPage3Line5
            // 
            resources.ApplyResources(labelPage3Line5, EncodedStrings.Table.Get(22858));
            labelPage3Line5.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage3Line5.Name = EncodedStrings.Table.Get(22858);
            toolTip.SetToolTip(labelPage3Line5, resources.GetString(EncodedStrings.Table.Get(22876)));
            // 
            // labelPage3Line6
            // 
            resources.ApplyResources(labelPage3Line6, EncodedStrings.Table.Get(22910));
            labelPage3Line6.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage3Line6.Name = EncodedStrings.Table.Get(22910);
            toolTip.SetToolTip(labelPage3Line6, resources.GetString(EncodedStrings.Table.Get(22940)));
            // 
            // buttonPage3A
            // 
            resources.ApplyResources(buttonPage3A, EncodedStrings.Table.Get(22986));
            buttonPage3A.Name = EncodedStrings.Table.Get(22986);
            toolTip.SetToolTip(buttonPage3A, resources.GetString(EncodedStrings.Table.Get(23014)));
            buttonPage3A.UseVisualStyleBackColor = true;
            buttonPage3A.Click += RefreshDSNList;
            // 
            // buttonPage3B
            // 
            resources.ApplyResources(buttonPage3B, EncodedStrings.Table.Get(23058));
            buttonPage3B.Name = EncodedStrings.Table.Get(23058);
            toolTip.SetToolTip(buttonPage3B, resources.GetString(EncodedStrings.Table.Get(23090)));
            buttonPage3B.UseVisualStyleBackColor = true;
            buttonPage3B.Click += testSQLServerConnection_SelectedIndexChanged;
            // 
            // pictureBoxPage3
            // 
            resources.ApplyResources(pictureBoxPage3, EncodedStrings.Table.Get(23138));
            pictureBoxPage3.BackColor = System.Drawing.Color.Transparent;
            pictureBoxPage3.Name = EncodedStrings.Table.Get(23138);
            pictureBoxPage3.TabStop = false;
            toolTip.SetToolTip(pictureBoxPage3, resources.GetString(EncodedStrings.Table.Get(23170)));
            // 
            // labelPage3Line7
            // 
            resources.ApplyResources(labelPage3Line7, EncodedStrings.Table.Get(23218));
            labelPage3Line7.ForeColor = System.Drawing.Color.Black;
            labelPage3Line7.Name = EncodedStrings.Table.Get(23218);
            toolTip.SetToolTip(labelPage3Line7, resources.GetString(EncodedStrings.Table.Get(23266)));
            // 
            // labelPage3Line8
            // 
            resources.ApplyResources(labelPage3Line8, EncodedStrings.Table.Get(23330));
            labelPage3Line8.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage3Line8.Name = EncodedStrings.Table.Get(23330);
            toolTip.SetToolTip(labelPage3Line8, resources.GetString(EncodedStrings.Table.Get(23346)));
            // 
            // comboBoxPage3
            // 
            resources.ApplyResources(comboBoxPage3, EncodedStrings.Table.Get(23378));
            comboBoxPage3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            comboBoxPage3.FormattingEnabled = true;
            comboBoxPage3.Name = EncodedStrings.Table.Get(23378);
            toolTip.SetToolTip(comboBoxPage3, resources.GetString(EncodedStrings.Table.Get(23406)));
            comboBoxPage3.SelectedIndexChanged += CBDatabaseNameSelectedIndexChanged;
            // 
            // tabPage4
            // 
            resources.ApplyResources(tabPage4, EncodedStrings.Table.Get(14106));
            tabPage4.Controls.Add(groupBoxPage4);
            tabPage4.Name = EncodedStrings.Table.Get(14106);
            toolTip.SetToolTip(tabPage4, resources.GetString(EncodedStrings.Table.Get(23450)));
            tabPage4.UseVisualStyleBackColor = true;
            // 
            // groupBoxPage4
            // 
            resources.ApplyResources(groupBoxPage4, EncodedStrings.Table.Get(23496));
            groupBoxPage4.Controls.Add(groupBoxPage4A);
            groupBoxPage4.Controls.Add(groupBoxPage4B);
            groupBoxPage4.Controls.Add(labelPage4Title1);
            groupBoxPage4.Controls.Add(labelPage4Title2);
            groupBoxPage4.Controls.Add(groupBoxPage4C);
            groupBoxPage4.Controls.Add(groupBoxPage4D);
            groupBoxPage4.Controls.Add(labelPage4Footer);
            groupBoxPage4.Name = EncodedStrings.Table.Get(23496);
            groupBoxPage4.TabStop = false;
            toolTip.SetToolTip(groupBoxPage4, resources.GetString(EncodedStrings.Table.Get(23534)));
            // 
            // groupBoxPage4A
            // 
            resources.ApplyResources(groupBoxPage4A, EncodedStrings.Table.Get(5024));
            groupBoxPage4A.BackColor = System.Drawing.Color.WhiteSmoke;
            groupBoxPage4A.Controls.Add(groupBoxPage4AStatus);
            groupBoxPage4A.Controls.Add(buttonPage4A);
            groupBoxPage4A.Controls.Add(labelPage4A);
            groupBoxPage4A.Controls.Add(labelPage4AResult);
            groupBoxPage4A.FlatStyle = System.Windows.Forms.FlatStyle.System;
            groupBoxPage4A.Name = EncodedStrings.Table.Get(5024);
            groupBoxPage4A.TabStop = false;
            toolTip.SetToolTip(groupBoxPage4A, resources.GetString(EncodedStrings.Table.Get(23588)));
            // 
            // groupBoxPage4AStatus
            // 
            resources.ApplyResources(groupBoxPage4AStatus, EncodedStrings.Table.Get(5418));
            groupBoxPage4AStatus.Controls.Add(labelPage4AStatus1);
            groupBoxPage4AStatus.Controls.Add(labelPage4AStatus2);
            groupBoxPage4AStatus.Controls.Add(labelPage4AStatus3);
            groupBoxPage4AStatus.Controls.Add(labelPage4AStatus4);
            groupBoxPage4AStatus.Controls.Add(labelPage4AStatus5);
            groupBoxPage4AStatus.FlatStyle = System.Windows.Forms.FlatStyle.System;
            groupBoxPage4AStatus.Name = EncodedStrings.Table.Get(5418);
            groupBoxPage4AStatus.TabStop = false;
            toolTip.SetToolTip(groupBoxPage4AStatus, resources.GetString(EncodedStrings.Table.Get(23626)));
            // 
            // labelPage4AStatus1
            // 
            resources.ApplyResources(labelPage4AStatus1, EncodedStrings.Table.Get(23664));
            labelPage4AStatus1.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4AStatus1.ForeColor = System.Drawing.Color.DarkRed;
            labelPage4AStatus1.Name = EncodedStrings.Table.Get(23664);
            toolTip.SetToolTip(labelPage4AStatus1, resources.GetString(EncodedStrings.Table.Get(23712)));
            // 
            // labelPage4AStatus2
            // 
            resources.ApplyResources(labelPage4AStatus2, EncodedStrings.Table.Get(23776));
            labelPage4AStatus2.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4AStatus2.ForeColor = System.Drawing.Color.DarkRed;
            labelPage4AStatus2.Name = EncodedStrings.Table.Get(23776);
            toolTip.SetToolTip(labelPage4AStatus2, resources.GetString(EncodedStrings.Table.Get(23824)));
            // 
            // labelPage4AStatus3
            // 
            resources.ApplyResources(labelPage4AStatus3, EncodedStrings.Table.Get(23888));
            labelPage4AStatus3.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4AStatus3.ForeColor = System.Drawing.Color.DarkRed;
            labelPage4AStatus3.Name = EncodedStrings.Table.Get(23888);
            toolTip.SetToolTip(labelPage4AStatus3, resources.GetString(EncodedStrings.Table.Get(23936)));
            // 
            // labelPage4AStatus4
            // 
            resources.ApplyResources(labelPage4AStatus4, EncodedStrings.Table.Get(24000));
            labelPage4AStatus4.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4AStatus4.ForeColor = System.Drawing.Color.DarkRed;
            labelPage4AStatus4.Name = EncodedStrings.Table.Get(24000);
            toolTip.SetToolTip(labelPage4AStatus4, resources.GetString(EncodedStrings.Table.Get(24048)));
            // 
            // labelPage4AStatus5
            // 
            resources.ApplyResources(labelPage4AStatus5, EncodedStrings.Table.Get(24112));
            labelPage4AStatus5.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4AStatus5.ForeColor = System.Drawing.Color.DarkRed;
            labelPage4AStatus5.Name = EncodedStrings.Table.Get(24112);
            toolTip.SetToolTip(labelPage4AStatus5, resources.GetString(EncodedStrings.Table.Get(24160)));
            // 
            // buttonPage4A
            // 
            resources.ApplyResources(buttonPage4A, EncodedStrings.Table.Get(24224));
            buttonPage4A.Name = EncodedStrings.Table.Get(24224);
            toolTip.SetToolTip(buttonPage4A, resources.GetString(EncodedStrings.Table.Get(24278)));
            buttonPage4A.UseVisualStyleBackColor = true;
            buttonPage4A.Click += formSetupWizard_Shown;
            // 
            // labelPage4A
            // 
            resources.ApplyResources(labelPage4A, EncodedStrings.Table.Get(24348));
            labelPage4A.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4A.Name = EncodedStrings.Table.Get(24348);
            toolTip.SetToolTip(labelPage4A, resources.GetString(EncodedStrings.Table.Get(24366)));
            // 
            // labelPage4AResult
            // 
            resources.ApplyResources(labelPage4AResult, EncodedStrings.Table.Get(24400));
            labelPage4AResult.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4AResult.ForeColor = System.Drawing.Color.Green;
            labelPage4AResult.Name = EncodedStrings.Table.Get(24400);
            toolTip.SetToolTip(labelPage4AResult, resources.GetString(EncodedStrings.Table.Get(24448)));
            // 
            // groupBoxPage4B
            // 
            resources.ApplyResources(groupBoxPage4B, EncodedStrings.Table.Get(24512));
            groupBoxPage4B.BackColor = System.Drawing.Color.WhiteSmoke;
            groupBoxPage4B.Controls.Add(labelPage4B);
            groupBoxPage4B.Controls.Add(labelPage4BResult);
            groupBoxPage4B.Controls.Add(buttonPage4B);
            groupBoxPage4B.Controls.Add(groupBoxPage4BStatus);
            groupBoxPage4B.Controls.Add(gridPage4B);
            groupBoxPage4B.FlatStyle = System.Windows.Forms.FlatStyle.System;
            groupBoxPage4B.Name = EncodedStrings.Table.Get(24512);
            groupBoxPage4B.TabStop = false;
            toolTip.SetToolTip(groupBoxPage4B, resources.GetString(EncodedStrings.Table.Get(24540)));
            // 
            // labelPage4B
            // 
            resources.ApplyResources(labelPage4B, EncodedStrings.Table.Get(24584));
            labelPage4B.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4B.Name = EncodedStrings.Table.Get(24584);
            toolTip.SetToolTip(labelPage4B, resources.GetString(EncodedStrings.Table.Get(24602)));
            // 
            // labelPage4BResult
            // 
            resources.ApplyResources(labelPage4BResult, EncodedStrings.Table.Get(24636));
            labelPage4BResult.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4BResult.ForeColor = System.Drawing.Color.Green;
            labelPage4BResult.Name = EncodedStrings.Table.Get(24636);
            toolTip.SetToolTip(labelPage4BResult, resources.GetString(EncodedStrings.Table.Get(24676)));
            // 
            // buttonPage4B
            // 
            resources.ApplyResources(buttonPage4B, EncodedStrings.Table.Get(24732));
            buttonPage4B.Name = EncodedStrings.Table.Get(24732);
            toolTip.SetToolTip(buttonPage4B, resources.GetString(EncodedStrings.Table.Get(24778)));
            buttonPage4B.UseVisualStyleBackColor = true;
            buttonPage4B.Click += btnTable_Translate_Groups_Click;
            // 
            // groupBoxPage4BStatus
            // 
            resources.ApplyResources(groupBoxPage4BStatus, EncodedStrings.Table.Get(24840));
            groupBoxPage4BStatus.Controls.Add(labelPage4BStatus1);
            groupBoxPage4BStatus.Controls.Add(labelPage4BStatus2);
            groupBoxPage4BStatus.Controls.Add(labelPage4BStatus3);
            groupBoxPage4BStatus.Controls.Add(labelPage4BStatus4);
            groupBoxPage4BStatus.Controls.Add(labelPage4BStatus5);
            groupBoxPage4BStatus.FlatStyle = System.Windows.Forms.FlatStyle.System;
            groupBoxPage4BStatus.Name = EncodedStrings.Table.Get(24840);
            groupBoxPage4BStatus.TabStop = false;
            toolTip.SetToolTip(groupBoxPage4BStatus, resources.GetString(EncodedStrings.Table.Get(24862)));
            // 
            // labelPage4BStatus1
            // 
            resources.ApplyResources(labelPage4BStatus1, EncodedStrings.Table.Get(24900));
            labelPage4BStatus1.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4BStatus1.ForeColor = System.Drawing.Color.DarkRed;
            labelPage4BStatus1.Name = EncodedStrings.Table.Get(24900);
            toolTip.SetToolTip(labelPage4BStatus1, resources.GetString(EncodedStrings.Table.Get(24940)));
            // 
            // labelPage4BStatus2
            // 
            resources.ApplyResources(labelPage4BStatus2, EncodedStrings.Table.Get(24996));
            labelPage4BStatus2.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4BStatus2.ForeColor = System.Drawing.Color.DarkRed;
            labelPage4BStatus2.Name = EncodedStrings.Table.Get(24996);
            toolTip.SetToolTip(labelPage4BStatus2, resources.GetString(EncodedStrings.Table.Get(25036)));
            // 
            // labelPage4BStatus3
            // 
            resources.ApplyResources(labelPage4BStatus3, EncodedStrings.Table.Get(25092));
            labelPage4BStatus3.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4BStatus3.ForeColor = System.Drawing.Color.DarkRed;
            labelPage4BStatus3.Name = EncodedStrings.Table.Get(25092);
            toolTip.SetToolTip(labelPage4BStatus3, resources.GetString(EncodedStrings.Table.Get(25132)));
            // 
            // labelPage4BStatus4
            // 
            resources.ApplyResources(labelPage4BStatus4, EncodedStrings.Table.Get(25188));
            labelPage4BStatus4.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4BStatus4.ForeColor = System.Drawing.Color.DarkRed;
            labelPage4BStatus4.Name = EncodedStrings.Table.Get(25188);
            toolTip.SetToolTip(labelPage4BStatus4, resources.GetString(EncodedStrings.Table.Get(25228)));
            // 
            // labelPage4BStatus5
            // 
            resources.ApplyResources(labelPage4BStatus5, EncodedStrings.Table.Get(25284));
            labelPage4BStatus5.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4BStatus5.ForeColor = System.Drawing.Color.DarkRed;
            labelPage4BStatus5.Name = EncodedStrings.Table.Get(25284);
            toolTip.SetToolTip(labelPage4BStatus5, resources.GetString(EncodedStrings.Table.Get(25324)));
            // 
            // gridPage4B
            // 
            resources.ApplyResources(gridPage4B, EncodedStrings.Table.Get(25380));
            gridPage4B.AllowUserToResizeColumns = false;
            gridPage4B.AllowUserToResizeRows = false;
            gridPage4B.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            gridPage4B.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] { columnPage4B1, columnPage4B2 });
            gridPage4B.Name = EncodedStrings.Table.Get(25380);
            toolTip.SetToolTip(gridPage4B, resources.GetString(EncodedStrings.Table.Get(25400)));
            gridPage4B.CellBeginEdit += GroupsGrid_CellBeginEdit;
            gridPage4B.CellEndEdit += OdbcGroupsGrid_CellEndEdit;
            gridPage4B.CellValidating += DataGridView2CellValidating;
            gridPage4B.RowValidated += OdbcGroupsGrid_RowValidated;
            gridPage4B.UserDeletingRow += OdbcGroupsGrid_UserDeletingRow;
            // 
            // columnPage4B1
            // 
            columnPage4B1.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            resources.ApplyResources(columnPage4B1, EncodedStrings.Table.Get(25436));
            columnPage4B1.Name = EncodedStrings.Table.Get(25436);
            // 
            // columnPage4B2
            // 
            columnPage4B2.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells;
            resources.ApplyResources(columnPage4B2, EncodedStrings.Table.Get(25490));
            columnPage4B2.Name = EncodedStrings.Table.Get(25490);
            columnPage4B2.ReadOnly = true;
            // 
            // labelPage4Title1
            // 
            resources.ApplyResources(labelPage4Title1, EncodedStrings.Table.Get(25526));
            labelPage4Title1.BackColor = System.Drawing.Color.WhiteSmoke;
            labelPage4Title1.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4Title1.Name = EncodedStrings.Table.Get(25526);
            toolTip.SetToolTip(labelPage4Title1, resources.GetString(EncodedStrings.Table.Get(25554)));
            // 
            // labelPage4Title2
            // 
            resources.ApplyResources(labelPage4Title2, EncodedStrings.Table.Get(25598));
            labelPage4Title2.BackColor = System.Drawing.Color.WhiteSmoke;
            labelPage4Title2.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4Title2.Name = EncodedStrings.Table.Get(25598);
            toolTip.SetToolTip(labelPage4Title2, resources.GetString(EncodedStrings.Table.Get(25616)));
            // 
            // groupBoxPage4C
            // 
            resources.ApplyResources(groupBoxPage4C, EncodedStrings.Table.Get(25650));
            groupBoxPage4C.BackColor = System.Drawing.Color.WhiteSmoke;
            groupBoxPage4C.Controls.Add(groupBoxPage4CStatus);
            groupBoxPage4C.Controls.Add(labelPage4C1);
            groupBoxPage4C.Controls.Add(labelPage4C2);
            groupBoxPage4C.Controls.Add(buttonPage4C);
            groupBoxPage4C.Controls.Add(labelPage4C3);
            groupBoxPage4C.Controls.Add(labelPage4CResult);
            groupBoxPage4C.FlatStyle = System.Windows.Forms.FlatStyle.System;
            groupBoxPage4C.Name = EncodedStrings.Table.Get(25650);
            groupBoxPage4C.TabStop = false;
            toolTip.SetToolTip(groupBoxPage4C, resources.GetString(EncodedStrings.Table.Get(25684)));
            // 
            // groupBoxPage4CStatus
            // 
            resources.ApplyResources(groupBoxPage4CStatus, EncodedStrings.Table.Get(5046));
            groupBoxPage4CStatus.Controls.Add(labelPage4CStatus1);
            groupBoxPage4CStatus.Controls.Add(labelPage4CStatus2);
            groupBoxPage4CStatus.Controls.Add(labelPage4CStatus3);
            groupBoxPage4CStatus.Controls.Add(labelPage4CStatus4);
            groupBoxPage4CStatus.Controls.Add(labelPage4CStatus5);
            groupBoxPage4CStatus.FlatStyle = System.Windows.Forms.FlatStyle.System;
            groupBoxPage4CStatus.Name = EncodedStrings.Table.Get(5046);
            groupBoxPage4CStatus.TabStop = false;
            toolTip.SetToolTip(groupBoxPage4CStatus, resources.GetString(EncodedStrings.Table.Get(25734)));
            // 
            // labelPage4CStatus1
            // 
            resources.ApplyResources(labelPage4CStatus1, EncodedStrings.Table.Get(25772));
            labelPage4CStatus1.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4CStatus1.ForeColor = System.Drawing.Color.DarkRed;
            labelPage4CStatus1.Name = EncodedStrings.Table.Get(25772);
            toolTip.SetToolTip(labelPage4CStatus1, resources.GetString(EncodedStrings.Table.Get(25808)));
            // 
            // labelPage4CStatus2
            // 
            resources.ApplyResources(labelPage4CStatus2, EncodedStrings.Table.Get(25860));
            labelPage4CStatus2.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4CStatus2.ForeColor = System.Drawing.Color.DarkRed;
            labelPage4CStatus2.Name = EncodedStrings.Table.Get(25860);
            toolTip.SetToolTip(labelPage4CStatus2, resources.GetString(EncodedStrings.Table.Get(25896)));
            // 
            // labelPage4CStatus3
            // 
            resources.ApplyResources(labelPage4CStatus3, EncodedStrings.Table.Get(25948));
            labelPage4CStatus3.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4CStatus3.ForeColor = System.Drawing.Color.DarkRed;
            labelPage4CStatus3.Name = EncodedStrings.Table.Get(25948);
            toolTip.SetToolTip(labelPage4CStatus3, resources.GetString(EncodedStrings.Table.Get(25984)));
            // 
            // labelPage4CStatus4
            // 
            resources.ApplyResources(labelPage4CStatus4, EncodedStrings.Table.Get(26036));
            labelPage4CStatus4.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4CStatus4.ForeColor = System.Drawing.Color.DarkRed;
            labelPage4CStatus4.Name = EncodedStrings.Table.Get(26036);
            toolTip.SetToolTip(labelPage4CStatus4, resources.GetString(EncodedStrings.Table.Get(26072)));
            // 
            // labelPage4CStatus5
            // 
            resources.ApplyResources(labelPage4CStatus5, EncodedStrings.Table.Get(26124));
            labelPage4CStatus5.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4CStatus5.ForeColor = System.Drawing.Color.DarkRed;
            labelPage4CStatus5.Name = EncodedStrings.Table.Get(26124);
            toolTip.SetToolTip(labelPage4CStatus5, resources.GetString(EncodedStrings.Table.Get(26160)));
            // 
            // labelPage4C1
            // 
            resources.ApplyResources(labelPage4C1, EncodedStrings.Table.Get(26212));
            labelPage4C1.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4C1.ForeColor = System.Drawing.Color.Black;
            labelPage4C1.Name = EncodedStrings.Table.Get(26212);
            toolTip.SetToolTip(labelPage4C1, resources.GetString(EncodedStrings.Table.Get(26230)));
            // 
            // labelPage4C2
            // 
            resources.ApplyResources(labelPage4C2, EncodedStrings.Table.Get(26264));
            labelPage4C2.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4C2.Name = EncodedStrings.Table.Get(26264);
            toolTip.SetToolTip(labelPage4C2, resources.GetString(EncodedStrings.Table.Get(26296)));
            // 
            // buttonPage4C
            // 
            resources.ApplyResources(buttonPage4C, EncodedStrings.Table.Get(26344));
            buttonPage4C.Name = EncodedStrings.Table.Get(26344);
            toolTip.SetToolTip(buttonPage4C, resources.GetString(EncodedStrings.Table.Get(26396)));
            buttonPage4C.UseVisualStyleBackColor = true;
            buttonPage4C.Click += ButtonCreateTable_LayerLinkClick;
            // 
            // labelPage4C3
            // 
            resources.ApplyResources(labelPage4C3, EncodedStrings.Table.Get(26464));
            labelPage4C3.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4C3.Name = EncodedStrings.Table.Get(26464);
            toolTip.SetToolTip(labelPage4C3, resources.GetString(EncodedStrings.Table.Get(26482)));
            // 
            // labelPage4CResult
            // 
            resources.ApplyResources(labelPage4CResult, EncodedStrings.Table.Get(26516));
            labelPage4CResult.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4CResult.ForeColor = System.Drawing.Color.Green;
            labelPage4CResult.Name = EncodedStrings.Table.Get(26516);
            toolTip.SetToolTip(labelPage4CResult, resources.GetString(EncodedStrings.Table.Get(26562)));
            // 
            // groupBoxPage4D
            // 
            resources.ApplyResources(groupBoxPage4D, EncodedStrings.Table.Get(26624));
            groupBoxPage4D.BackColor = System.Drawing.Color.WhiteSmoke;
            groupBoxPage4D.Controls.Add(buttonPage4D);
            groupBoxPage4D.Controls.Add(groupBoxPage4DStatus);
            groupBoxPage4D.Controls.Add(labelPage4D1);
            groupBoxPage4D.Controls.Add(labelPage4D2);
            groupBoxPage4D.Controls.Add(labelPage4D3);
            groupBoxPage4D.Controls.Add(labelPage4D4);
            groupBoxPage4D.Controls.Add(labelPage4D5);
            groupBoxPage4D.Controls.Add(labelPage4DResult);
            groupBoxPage4D.Controls.Add(gridPage4D);
            groupBoxPage4D.FlatStyle = System.Windows.Forms.FlatStyle.System;
            groupBoxPage4D.Name = EncodedStrings.Table.Get(26624);
            groupBoxPage4D.TabStop = false;
            toolTip.SetToolTip(groupBoxPage4D, resources.GetString(EncodedStrings.Table.Get(26648)));
            // 
            // buttonPage4D
            // 
            resources.ApplyResources(buttonPage4D, EncodedStrings.Table.Get(26688));
            buttonPage4D.Name = EncodedStrings.Table.Get(26688);
            toolTip.SetToolTip(buttonPage4D, resources.GetString(EncodedStrings.Table.Get(26730)));
            buttonPage4D.UseVisualStyleBackColor = true;
            buttonPage4D.Click += OnTable_Translate_GroupsData_Click;
            // 
            // groupBoxPage4DStatus
            // 
            resources.ApplyResources(groupBoxPage4DStatus, EncodedStrings.Table.Get(5338));
            groupBoxPage4DStatus.Controls.Add(labelPage4DStatus1);
            groupBoxPage4DStatus.Controls.Add(labelPage4DStatus2);
            groupBoxPage4DStatus.Controls.Add(labelPage4DStatus3);
            groupBoxPage4DStatus.Controls.Add(labelPage4DStatus4);
            groupBoxPage4DStatus.Controls.Add(labelPage4DStatus5);
            groupBoxPage4DStatus.FlatStyle = System.Windows.Forms.FlatStyle.System;
            groupBoxPage4DStatus.Name = EncodedStrings.Table.Get(5338);
            groupBoxPage4DStatus.TabStop = false;
            toolTip.SetToolTip(groupBoxPage4DStatus, resources.GetString(EncodedStrings.Table.Get(26788)));
            // 
            // labelPage4DStatus1
            // 
            resources.ApplyResources(labelPage4DStatus1, EncodedStrings.Table.Get(26826));
            labelPage4DStatus1.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4DStatus1.ForeColor = System.Drawing.Color.DarkRed;
            labelPage4DStatus1.Name = EncodedStrings.Table.Get(26826);
            toolTip.SetToolTip(labelPage4DStatus1, resources.GetString(EncodedStrings.Table.Get(26862)));
            // 
            // labelPage4DStatus2
            // 
            resources.ApplyResources(labelPage4DStatus2, EncodedStrings.Table.Get(26914));
            labelPage4DStatus2.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4DStatus2.ForeColor = System.Drawing.Color.DarkRed;
            labelPage4DStatus2.Name = EncodedStrings.Table.Get(26914);
            toolTip.SetToolTip(labelPage4DStatus2, resources.GetString(EncodedStrings.Table.Get(26950)));
            // 
            // labelPage4DStatus3
            // 
            resources.ApplyResources(labelPage4DStatus3, EncodedStrings.Table.Get(27002));
            labelPage4DStatus3.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4DStatus3.ForeColor = System.Drawing.Color.DarkRed;
            labelPage4DStatus3.Name = EncodedStrings.Table.Get(27002);
            toolTip.SetToolTip(labelPage4DStatus3, resources.GetString(EncodedStrings.Table.Get(27038)));
            // 
            // labelPage4DStatus4
            // 
            resources.ApplyResources(labelPage4DStatus4, EncodedStrings.Table.Get(27090));
            labelPage4DStatus4.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4DStatus4.ForeColor = System.Drawing.Color.DarkRed;
            labelPage4DStatus4.Name = EncodedStrings.Table.Get(27090);
            toolTip.SetToolTip(labelPage4DStatus4, resources.GetString(EncodedStrings.Table.Get(27126)));
            // 
            // labelPage4DStatus5
            // 
            resources.ApplyResources(labelPage4DStatus5, EncodedStrings.Table.Get(27178));
            labelPage4DStatus5.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4DStatus5.ForeColor = System.Drawing.Color.DarkRed;
            labelPage4DStatus5.Name = EncodedStrings.Table.Get(27178);
            toolTip.SetToolTip(labelPage4DStatus5, resources.GetString(EncodedStrings.Table.Get(27214)));
            // 
            // labelPage4D1
            // 
            resources.ApplyResources(labelPage4D1, EncodedStrings.Table.Get(27266));
            labelPage4D1.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4D1.ForeColor = System.Drawing.Color.Black;
            labelPage4D1.Name = EncodedStrings.Table.Get(27266);
            toolTip.SetToolTip(labelPage4D1, resources.GetString(EncodedStrings.Table.Get(27296)));
            // 
            // labelPage4D2
            // 
            resources.ApplyResources(labelPage4D2, EncodedStrings.Table.Get(27342));
            labelPage4D2.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4D2.ForeColor = System.Drawing.Color.Black;
            labelPage4D2.Name = EncodedStrings.Table.Get(27342);
            toolTip.SetToolTip(labelPage4D2, resources.GetString(EncodedStrings.Table.Get(27360)));
            // 
            // labelPage4D3
            // 
            resources.ApplyResources(labelPage4D3, EncodedStrings.Table.Get(27394));
            labelPage4D3.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4D3.Name = EncodedStrings.Table.Get(27394);
            toolTip.SetToolTip(labelPage4D3, resources.GetString(EncodedStrings.Table.Get(27412)));
            // 
            // labelPage4D4
            // 
            resources.ApplyResources(labelPage4D4, EncodedStrings.Table.Get(27446));
            labelPage4D4.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4D4.Name = EncodedStrings.Table.Get(27446);
            toolTip.SetToolTip(labelPage4D4, resources.GetString(EncodedStrings.Table.Get(27482)));
            // 
            // labelPage4D5
            // 
            resources.ApplyResources(labelPage4D5, EncodedStrings.Table.Get(27534));
            labelPage4D5.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4D5.Name = EncodedStrings.Table.Get(27534);
            toolTip.SetToolTip(labelPage4D5, resources.GetString(EncodedStrings.Table.Get(27552)));
            // 
            // labelPage4DResult
            // 
            resources.ApplyResources(labelPage4DResult, EncodedStrings.Table.Get(27586));
            labelPage4DResult.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage4DResult.ForeColor = System.Drawing.Color.Green;
            labelPage4DResult.Name = EncodedStrings.Table.Get(27586);
            toolTip.SetToolTip(labelPage4DResult, resources.GetString(EncodedStrings.Table.Get(27622)));
            // 
            // gridPage4D
            // 
            resources.ApplyResources(gridPage4D, EncodedStrings.Table.Get(27674));
            gridPage4D.AllowUserToResizeColumns = false;
            gridPage4D.AllowUserToResizeRows = false;
            gridPage4D.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            gridPage4D.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] { columnPage4D });
            gridPage4D.MultiSelect = false;
            gridPage4D.Name = EncodedStrings.Table.Get(27674);
            toolTip.SetToolTip(gridPage4D, resources.GetString(EncodedStrings.Table.Get(27700)));
            gridPage4D.CellBeginEdit += DataGridView1CancelEdit;
            gridPage4D.CellEndEdit += DataGridView1RowHeaderMouseDoubleClick;
            gridPage4D.CellValidating += DataGridView1CellValidating;
            gridPage4D.CellValueChanged += DataGridView1CellValueChanged;
            gridPage4D.UserDeletingRow += DataGridView1UserDeletingRow;
            // 
            // columnPage4D
            // 
            columnPage4D.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            resources.ApplyResources(columnPage4D, EncodedStrings.Table.Get(27742));
            columnPage4D.Name = EncodedStrings.Table.Get(27742);
            // 
            // labelPage4Footer
            // 
            resources.ApplyResources(labelPage4Footer, EncodedStrings.Table.Get(27770));
            labelPage4Footer.Name = EncodedStrings.Table.Get(27770);
            toolTip.SetToolTip(labelPage4Footer, resources.GetString(EncodedStrings.Table.Get(27788)));
            // 
            // tabPage5
            // 
            resources.ApplyResources(tabPage5, EncodedStrings.Table.Get(27822));
            tabPage5.BackColor = System.Drawing.Color.WhiteSmoke;
            tabPage5.Controls.Add(buttonPage5A);
            tabPage5.Controls.Add(buttonPage5B);
            tabPage5.Name = EncodedStrings.Table.Get(27822);
            toolTip.SetToolTip(tabPage5, resources.GetString(EncodedStrings.Table.Get(27844)));
            // 
            // buttonPage5A
            // 
            resources.ApplyResources(buttonPage5A, EncodedStrings.Table.Get(27882));
            buttonPage5A.Name = EncodedStrings.Table.Get(27882);
            toolTip.SetToolTip(buttonPage5A, resources.GetString(EncodedStrings.Table.Get(27936)));
            buttonPage5A.UseVisualStyleBackColor = true;
            buttonPage5A.Click += RefreshDSNList;
            // 
            // buttonPage5B
            // 
            resources.ApplyResources(buttonPage5B, EncodedStrings.Table.Get(28006));
            buttonPage5B.Name = EncodedStrings.Table.Get(28006);
            toolTip.SetToolTip(buttonPage5B, resources.GetString(EncodedStrings.Table.Get(28060)));
            buttonPage5B.UseVisualStyleBackColor = true;
            // 
            // tabPage6
            // 
            resources.ApplyResources(tabPage6, EncodedStrings.Table.Get(10786));
            tabPage6.Controls.Add(groupBoxPage6);
            tabPage6.Name = EncodedStrings.Table.Get(10786);
            toolTip.SetToolTip(tabPage6, resources.GetString(EncodedStrings.Table.Get(28130)));
            tabPage6.UseVisualStyleBackColor = true;
            // 
            // groupBoxPage6
            // 
            resources.ApplyResources(groupBoxPage6, EncodedStrings.Table.Get(5514));
            groupBoxPage6.Controls.Add(groupBoxPage6A);
            groupBoxPage6.Controls.Add(groupBoxPage6B);
            groupBoxPage6.Controls.Add(labelPage6Title1);
            groupBoxPage6.Controls.Add(labelPage6Title2);
            groupBoxPage6.Controls.Add(groupBoxPage6C);
            groupBoxPage6.Controls.Add(groupBoxPage6D);
            groupBoxPage6.Controls.Add(labelPage6Footer);
            groupBoxPage6.Name = EncodedStrings.Table.Get(5514);
            groupBoxPage6.TabStop = false;
            toolTip.SetToolTip(groupBoxPage6, resources.GetString(EncodedStrings.Table.Get(28182)));
            // 
            // groupBoxPage6A
            // 
            resources.ApplyResources(groupBoxPage6A, EncodedStrings.Table.Get(28220));
            groupBoxPage6A.BackColor = System.Drawing.Color.WhiteSmoke;
            groupBoxPage6A.Controls.Add(buttonPage6A);
            groupBoxPage6A.Controls.Add(labelPage6A);
            groupBoxPage6A.Controls.Add(labelPage6AResult);
            groupBoxPage6A.FlatStyle = System.Windows.Forms.FlatStyle.System;
            groupBoxPage6A.Name = EncodedStrings.Table.Get(28220);
            groupBoxPage6A.TabStop = false;
            toolTip.SetToolTip(groupBoxPage6A, resources.GetString(EncodedStrings.Table.Get(28244)));
            // 
            // buttonPage6A
            // 
            resources.ApplyResources(buttonPage6A, EncodedStrings.Table.Get(28284));
            buttonPage6A.Name = EncodedStrings.Table.Get(28284);
            toolTip.SetToolTip(buttonPage6A, resources.GetString(EncodedStrings.Table.Get(28342)));
            buttonPage6A.UseVisualStyleBackColor = true;
            buttonPage6A.Click += btnSQLiteFilePath_Click;
            // 
            // labelPage6A
            // 
            resources.ApplyResources(labelPage6A, EncodedStrings.Table.Get(28416));
            labelPage6A.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage6A.Name = EncodedStrings.Table.Get(28416);
            toolTip.SetToolTip(labelPage6A, resources.GetString(EncodedStrings.Table.Get(28434)));
            // 
            // labelPage6AResult
            // 
            resources.ApplyResources(labelPage6AResult, EncodedStrings.Table.Get(28468));
            labelPage6AResult.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage6AResult.ForeColor = System.Drawing.Color.Green;
            labelPage6AResult.Name = EncodedStrings.Table.Get(28468);
            toolTip.SetToolTip(labelPage6AResult, resources.GetString(EncodedStrings.Table.Get(28530)));
            // 
            // groupBoxPage6B
            // 
            resources.ApplyResources(groupBoxPage6B, EncodedStrings.Table.Get(28608));
            groupBoxPage6B.BackColor = System.Drawing.Color.WhiteSmoke;
            groupBoxPage6B.Controls.Add(labelPage6B);
            groupBoxPage6B.Controls.Add(labelPage6BResult);
            groupBoxPage6B.Controls.Add(buttonPage6B);
            groupBoxPage6B.Controls.Add(gridPage6B);
            groupBoxPage6B.FlatStyle = System.Windows.Forms.FlatStyle.System;
            groupBoxPage6B.Name = EncodedStrings.Table.Get(28608);
            groupBoxPage6B.TabStop = false;
            toolTip.SetToolTip(groupBoxPage6B, resources.GetString(EncodedStrings.Table.Get(28630)));
            // 
            // labelPage6B
            // 
            resources.ApplyResources(labelPage6B, EncodedStrings.Table.Get(28668));
            labelPage6B.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage6B.Name = EncodedStrings.Table.Get(28668);
            toolTip.SetToolTip(labelPage6B, resources.GetString(EncodedStrings.Table.Get(28686)));
            // 
            // labelPage6BResult
            // 
            resources.ApplyResources(labelPage6BResult, EncodedStrings.Table.Get(28720));
            labelPage6BResult.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage6BResult.ForeColor = System.Drawing.Color.Green;
            labelPage6BResult.Name = EncodedStrings.Table.Get(28720);
            toolTip.SetToolTip(labelPage6BResult, resources.GetString(EncodedStrings.Table.Get(28774)));
            // 
            // buttonPage6B
            // 
            resources.ApplyResources(buttonPage6B, EncodedStrings.Table.Get(28844));
            buttonPage6B.Name = EncodedStrings.Table.Get(28844);
            toolTip.SetToolTip(buttonPage6B, resources.GetString(EncodedStrings.Table.Get(28894)));
            buttonPage6B.UseVisualStyleBackColor = true;
            buttonPage6B.Click += btnSQLiteTable_Translate_Groups_Click;
            // 
            // gridPage6B
            // 
            resources.ApplyResources(gridPage6B, EncodedStrings.Table.Get(28960));
            gridPage6B.AllowUserToResizeColumns = false;
            gridPage6B.AllowUserToResizeRows = false;
            gridPage6B.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            gridPage6B.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] { columnPage6B1, columnPage6B2 });
            gridPage6B.Name = EncodedStrings.Table.Get(28960);
            toolTip.SetToolTip(gridPage6B, resources.GetString(EncodedStrings.Table.Get(28994)));
            gridPage6B.CellBeginEdit += GroupsGrid_CellBeginEdit;
            gridPage6B.CellEndEdit += SqliteGroupsGrid_CellEndEdit;
            gridPage6B.CellValidating += SqliteGroupsGrid_CellValidating;
            gridPage6B.RowValidated += SqliteGroupsGrid_RowValidated;
            gridPage6B.UserDeletingRow += SqliteGroupsGrid_UserDeletingRow;
            // 
            // columnPage6B1
            // 
            columnPage6B1.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            resources.ApplyResources(columnPage6B1, EncodedStrings.Table.Get(29044));
            columnPage6B1.Name = EncodedStrings.Table.Get(29044);
            // 
            // columnPage6B2
            // 
            columnPage6B2.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells;
            resources.ApplyResources(columnPage6B2, EncodedStrings.Table.Get(29100));
            columnPage6B2.Name = EncodedStrings.Table.Get(29100);
            columnPage6B2.ReadOnly = true;
            // 
            // labelPage6Title1
            // 
            resources.ApplyResources(labelPage6Title1, EncodedStrings.Table.Get(29156));
            labelPage6Title1.BackColor = System.Drawing.Color.WhiteSmoke;
            labelPage6Title1.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage6Title1.Name = EncodedStrings.Table.Get(29156);
            toolTip.SetToolTip(labelPage6Title1, resources.GetString(EncodedStrings.Table.Get(29198)));
            // 
            // labelPage6Title2
            // 
            resources.ApplyResources(labelPage6Title2, EncodedStrings.Table.Get(29256));
            labelPage6Title2.BackColor = System.Drawing.Color.WhiteSmoke;
            labelPage6Title2.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage6Title2.Name = EncodedStrings.Table.Get(29256);
            toolTip.SetToolTip(labelPage6Title2, resources.GetString(EncodedStrings.Table.Get(29274)));
            // 
            // groupBoxPage6C
            // 
            resources.ApplyResources(groupBoxPage6C, EncodedStrings.Table.Get(5266));
            groupBoxPage6C.BackColor = System.Drawing.Color.WhiteSmoke;
            groupBoxPage6C.Controls.Add(labelPage6C1);
            groupBoxPage6C.Controls.Add(labelPage6C2);
            groupBoxPage6C.Controls.Add(buttonPage6C);
            groupBoxPage6C.Controls.Add(labelPage6C3);
            groupBoxPage6C.Controls.Add(labelPage6CResult);
            groupBoxPage6C.FlatStyle = System.Windows.Forms.FlatStyle.System;
            groupBoxPage6C.Name = EncodedStrings.Table.Get(5266);
            groupBoxPage6C.TabStop = false;
            toolTip.SetToolTip(groupBoxPage6C, resources.GetString(EncodedStrings.Table.Get(29308)));
            // 
            // labelPage6C1
            // 
            resources.ApplyResources(labelPage6C1, EncodedStrings.Table.Get(29346));
            labelPage6C1.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage6C1.ForeColor = System.Drawing.Color.Black;
            labelPage6C1.Name = EncodedStrings.Table.Get(29346);
            toolTip.SetToolTip(labelPage6C1, resources.GetString(EncodedStrings.Table.Get(29364)));
            // 
            // labelPage6C2
            // 
            resources.ApplyResources(labelPage6C2, EncodedStrings.Table.Get(29398));
            labelPage6C2.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage6C2.Name = EncodedStrings.Table.Get(29398);
            toolTip.SetToolTip(labelPage6C2, resources.GetString(EncodedStrings.Table.Get(29444)));
            // 
            // buttonPage6C
            // 
            resources.ApplyResources(buttonPage6C, EncodedStrings.Table.Get(29506));
            buttonPage6C.Name = EncodedStrings.Table.Get(29506);
            toolTip.SetToolTip(buttonPage6C, resources.GetString(EncodedStrings.Table.Get(29572)));
            buttonPage6C.UseVisualStyleBackColor = true;
            buttonPage6C.Click += OnOnlineBtn;
            // 
            // labelPage6C3
            // 
            resources.ApplyResources(labelPage6C3, EncodedStrings.Table.Get(29654));
            labelPage6C3.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage6C3.Name = EncodedStrings.Table.Get(29654);
            toolTip.SetToolTip(labelPage6C3, resources.GetString(EncodedStrings.Table.Get(29672)));
            // 
            // labelPage6CResult
            // 
            resources.ApplyResources(labelPage6CResult, EncodedStrings.Table.Get(29706));
            labelPage6CResult.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage6CResult.ForeColor = System.Drawing.Color.Green;
            labelPage6CResult.Name = EncodedStrings.Table.Get(29706);
            toolTip.SetToolTip(labelPage6CResult, resources.GetString(EncodedStrings.Table.Get(29766)));
            // 
            // groupBoxPage6D
            // 
            resources.ApplyResources(groupBoxPage6D, EncodedStrings.Table.Get(5174));
            groupBoxPage6D.BackColor = System.Drawing.Color.WhiteSmoke;
            groupBoxPage6D.Controls.Add(buttonPage6D1);
            groupBoxPage6D.Controls.Add(buttonPage6D2);
            groupBoxPage6D.Controls.Add(labelPage6D1);
            groupBoxPage6D.Controls.Add(labelPage6D2);
            groupBoxPage6D.Controls.Add(labelPage6D3);
            groupBoxPage6D.Controls.Add(labelPage6D4);
            groupBoxPage6D.Controls.Add(labelPage6D5);
            groupBoxPage6D.Controls.Add(labelPage6DResult);
            groupBoxPage6D.Controls.Add(gridPage6D);
            groupBoxPage6D.FlatStyle = System.Windows.Forms.FlatStyle.System;
            groupBoxPage6D.Name = EncodedStrings.Table.Get(5174);
            groupBoxPage6D.TabStop = false;
            toolTip.SetToolTip(groupBoxPage6D, resources.GetString(EncodedStrings.Table.Get(29842)));
            // 
            // buttonPage6D1
            // 
            resources.ApplyResources(buttonPage6D1, EncodedStrings.Table.Get(29880));
            buttonPage6D1.Name = EncodedStrings.Table.Get(29880);
            toolTip.SetToolTip(buttonPage6D1, resources.GetString(EncodedStrings.Table.Get(29912)));
            buttonPage6D1.UseVisualStyleBackColor = true;
            buttonPage6D1.Click += OnOupDrvInstBtn;
            // 
            // buttonPage6D2
            // 
            resources.ApplyResources(buttonPage6D2, EncodedStrings.Table.Get(29960));
            buttonPage6D2.Name = EncodedStrings.Table.Get(29960);
            toolTip.SetToolTip(buttonPage6D2, resources.GetString(EncodedStrings.Table.Get(30016)));
            buttonPage6D2.UseVisualStyleBackColor = true;
            buttonPage6D2.Click += btnInputDBImport_Click;
            // 
            // labelPage6D1
            // 
            resources.ApplyResources(labelPage6D1, EncodedStrings.Table.Get(30088));
            labelPage6D1.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage6D1.ForeColor = System.Drawing.Color.Black;
            labelPage6D1.Name = EncodedStrings.Table.Get(30088);
            toolTip.SetToolTip(labelPage6D1, resources.GetString(EncodedStrings.Table.Get(30132)));
            // 
            // labelPage6D2
            // 
            resources.ApplyResources(labelPage6D2, EncodedStrings.Table.Get(30192));
            labelPage6D2.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage6D2.ForeColor = System.Drawing.Color.Black;
            labelPage6D2.Name = EncodedStrings.Table.Get(30192);
            toolTip.SetToolTip(labelPage6D2, resources.GetString(EncodedStrings.Table.Get(30210)));
            // 
            // labelPage6D3
            // 
            resources.ApplyResources(labelPage6D3, EncodedStrings.Table.Get(30244));
            labelPage6D3.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage6D3.Name = EncodedStrings.Table.Get(30244);
            toolTip.SetToolTip(labelPage6D3, resources.GetString(EncodedStrings.Table.Get(30262)));
            // 
            // labelPage6D4
            // 
            resources.ApplyResources(labelPage6D4, EncodedStrings.Table.Get(30296));
            labelPage6D4.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage6D4.Name = EncodedStrings.Table.Get(30296);
            toolTip.SetToolTip(labelPage6D4, resources.GetString(EncodedStrings.Table.Get(30346)));
            // 
            // labelPage6D5
            // 
            resources.ApplyResources(labelPage6D5, EncodedStrings.Table.Get(30412));
            labelPage6D5.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage6D5.Name = EncodedStrings.Table.Get(30412);
            toolTip.SetToolTip(labelPage6D5, resources.GetString(EncodedStrings.Table.Get(30430)));
            // 
            // labelPage6DResult
            // 
            resources.ApplyResources(labelPage6DResult, EncodedStrings.Table.Get(30464));
            labelPage6DResult.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelPage6DResult.ForeColor = System.Drawing.Color.Green;
            labelPage6DResult.Name = EncodedStrings.Table.Get(30464);
            toolTip.SetToolTip(labelPage6DResult, resources.GetString(EncodedStrings.Table.Get(30514)));
            // 
            // gridPage6D
            // 
            resources.ApplyResources(gridPage6D, EncodedStrings.Table.Get(30580));
            gridPage6D.AllowUserToResizeColumns = false;
            gridPage6D.AllowUserToResizeRows = false;
            gridPage6D.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            gridPage6D.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] { columnPage6D });
            gridPage6D.MultiSelect = false;
            gridPage6D.Name = EncodedStrings.Table.Get(30580);
            toolTip.SetToolTip(gridPage6D, resources.GetString(EncodedStrings.Table.Get(30620)));
            gridPage6D.CellBeginEdit += dataGridView1_UserDeletingRow;
            gridPage6D.CellEndEdit += dataGridView1_UserAddedRow;
            gridPage6D.CellValidating += dataGridView1_CellValidating;
            gridPage6D.CellValueChanged += dataGridView1_CellValueChanged;
            gridPage6D.UserDeletingRow += btnRemove_Click;
            // 
            // columnPage6D
            // 
            columnPage6D.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            resources.ApplyResources(columnPage6D, EncodedStrings.Table.Get(30676));
            columnPage6D.Name = EncodedStrings.Table.Get(30676);
            // 
            // labelPage6Footer
            // 
            resources.ApplyResources(labelPage6Footer, EncodedStrings.Table.Get(30732));
            labelPage6Footer.Name = EncodedStrings.Table.Get(30732);
            toolTip.SetToolTip(labelPage6Footer, resources.GetString(EncodedStrings.Table.Get(30750)));
            // 
            // buttonPanel
            // 
            resources.ApplyResources(buttonPanel, EncodedStrings.Table.Get(30784));
            buttonPanel.Name = EncodedStrings.Table.Get(30784);
            toolTip.SetToolTip(buttonPanel, resources.GetString(EncodedStrings.Table.Get(30804)));
            buttonPanel.UseVisualStyleBackColor = true;
            buttonPanel.Click += btn_Cancel_Click;
            // 
            // tabControlSecondary
            // 
            resources.ApplyResources(tabControlSecondary, EncodedStrings.Table.Get(30840));
            tabControlSecondary.Name = EncodedStrings.Table.Get(30840);
            tabControlSecondary.SelectedIndex = 0;
            toolTip.SetToolTip(tabControlSecondary, resources.GetString(EncodedStrings.Table.Get(30874)));
            // 
            // panelTop
            // 
            resources.ApplyResources(panelTop, EncodedStrings.Table.Get(6804));
            panelTop.Controls.Add(panelTopInner);
            panelTop.Name = EncodedStrings.Table.Get(6804);
            toolTip.SetToolTip(panelTop, resources.GetString(EncodedStrings.Table.Get(30924)));
            // 
            // panelTopInner
            // 
            resources.ApplyResources(panelTopInner, EncodedStrings.Table.Get(6828));
            panelTopInner.Name = EncodedStrings.Table.Get(6828);
            toolTip.SetToolTip(panelTopInner, resources.GetString(EncodedStrings.Table.Get(30964)));
            // 
            // panelBottom
            // 
            resources.ApplyResources(panelBottom, EncodedStrings.Table.Get(6864));
            panelBottom.Controls.Add(labelBottom);
            panelBottom.Controls.Add(panelBottomInner);
            panelBottom.Name = EncodedStrings.Table.Get(6864);
            toolTip.SetToolTip(panelBottom, resources.GetString(EncodedStrings.Table.Get(31016)));
            // 
            // labelBottom
            // 
            resources.ApplyResources(labelBottom, EncodedStrings.Table.Get(6940));
            labelBottom.BackColor = System.Drawing.Color.WhiteSmoke;
            labelBottom.FlatStyle = System.Windows.Forms.FlatStyle.System;
            labelBottom.ForeColor = System.Drawing.Color.FromArgb(140, 140, 140);
            labelBottom.Name = EncodedStrings.Table.Get(6940);
            toolTip.SetToolTip(labelBottom, resources.GetString(EncodedStrings.Table.Get(31056)));
            // 
            // panelBottomInner
            // 
            resources.ApplyResources(panelBottomInner, EncodedStrings.Table.Get(6966));
            panelBottomInner.Name = EncodedStrings.Table.Get(6966);
            toolTip.SetToolTip(panelBottomInner, resources.GetString(EncodedStrings.Table.Get(31098)));
            // 
            // panelContent
            // 
            resources.ApplyResources(panelContent, EncodedStrings.Table.Get(7912));
            panelContent.Controls.Add(tabControlSecondary);
            panelContent.Controls.Add(buttonPanel);
            panelContent.Controls.Add(tabControlWizard);
            panelContent.Name = EncodedStrings.Table.Get(7912);
            toolTip.SetToolTip(panelContent, resources.GetString(EncodedStrings.Table.Get(31144)));
            // 
            // openFileDialog
            // 
            openFileDialog.FileName = EncodedStrings.Table.Get(31190);
            resources.ApplyResources(openFileDialog, EncodedStrings.Table.Get(31232));
            // 
            // formSetupWizard
            // 
            resources.ApplyResources(this, EncodedStrings.Table.Get(6996));
            AutoScaleMode = AutoScaleMode.Font;
            Controls.Add(panelContent);
            Controls.Add(panelTop);
            Controls.Add(panelBottom);
            Name = EncodedStrings.Table.Get(31250);
            SizeGripStyle = SizeGripStyle.Hide;
            toolTip.SetToolTip(this, resources.GetString(EncodedStrings.Table.Get(31284)));
            FormClosing += formSetupWizard_FormClosing;
            Load += SetupWizardLoad;
            tabControlWizard.ResumeLayout(false);
            tabPage1.ResumeLayout(false);
            tabPage1.PerformLayout();
            tabPage2.ResumeLayout(false);
            tabPage2.PerformLayout();
            groupBoxPage2.ResumeLayout(false);
            groupBoxPage2.PerformLayout();
            tabPage3.ResumeLayout(false);
            groupBoxPage3.ResumeLayout(false);
            groupBoxPage3.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(pictureBoxPage3)).EndInit();
            tabPage4.ResumeLayout(false);
            groupBoxPage4.ResumeLayout(false);
            groupBoxPage4.PerformLayout();
            groupBoxPage4A.ResumeLayout(false);
            groupBoxPage4A.PerformLayout();
            groupBoxPage4AStatus.ResumeLayout(false);
            groupBoxPage4AStatus.PerformLayout();
            groupBoxPage4B.ResumeLayout(false);
            groupBoxPage4B.PerformLayout();
            groupBoxPage4BStatus.ResumeLayout(false);
            groupBoxPage4BStatus.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(gridPage4B)).EndInit();
            groupBoxPage4C.ResumeLayout(false);
            groupBoxPage4C.PerformLayout();
            groupBoxPage4CStatus.ResumeLayout(false);
            groupBoxPage4CStatus.PerformLayout();
            groupBoxPage4D.ResumeLayout(false);
            groupBoxPage4D.PerformLayout();
            groupBoxPage4DStatus.ResumeLayout(false);
            groupBoxPage4DStatus.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(gridPage4D)).EndInit();
            tabPage5.ResumeLayout(false);
            tabPage6.ResumeLayout(false);
            groupBoxPage6.ResumeLayout(false);
            groupBoxPage6.PerformLayout();
            groupBoxPage6A.ResumeLayout(false);
            groupBoxPage6A.PerformLayout();
            groupBoxPage6B.ResumeLayout(false);
            groupBoxPage6B.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(gridPage6B)).EndInit();
            groupBoxPage6C.ResumeLayout(false);
            groupBoxPage6C.PerformLayout();
            groupBoxPage6D.ResumeLayout(false);
            groupBoxPage6D.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(gridPage6D)).EndInit();
            panelTop.ResumeLayout(false);
            panelBottom.ResumeLayout(false);
            panelBottom.PerformLayout();
            panelContent.ResumeLayout(false);
            ResumeLayout(false);
        }

        private System.Windows.Forms.TabControl tabControlWizard;
        private System.Windows.Forms.TabPage tabPage1;
        private System.Windows.Forms.Button buttonPage1;
        private System.Windows.Forms.Label labelPage1Line1;
        private System.Windows.Forms.Label labelPage1Line2;
        private System.Windows.Forms.Label labelPage1Line3;
        private System.Windows.Forms.Label labelPage1Line4;
        private System.Windows.Forms.Label labelPage1Line5;
        private System.Windows.Forms.RadioButton radioButtonPage1A;
        private System.Windows.Forms.RadioButton radioButtonPage1B;
        private System.Windows.Forms.TabPage tabPage2;
        private System.Windows.Forms.Button buttonPage2A;
        private System.Windows.Forms.Button buttonPage2B;
        private System.Windows.Forms.Label labelPage2;
        private System.Windows.Forms.Button buttonPage2C;
        private System.Windows.Forms.GroupBox groupBoxPage2;
        private System.Windows.Forms.Label labelPage2Line1;
        private System.Windows.Forms.Label labelPage2Line2;
        private System.Windows.Forms.Label labelPage2Line3;
        private System.Windows.Forms.Button buttonPage2Group;
        private System.Windows.Forms.TextBox textBoxPage2A;
        private System.Windows.Forms.Label labelPage2Line4;
        private System.Windows.Forms.TextBox textBoxPage2B;
        private System.Windows.Forms.TextBox textBoxPage2C;
        private System.Windows.Forms.TabPage tabPage3;
        private System.Windows.Forms.Button buttonPage3;
        private System.Windows.Forms.GroupBox groupBoxPage3;
        private System.Windows.Forms.Label labelPage3Line1;
        private System.Windows.Forms.Label labelPage3Line2;
        private System.Windows.Forms.Label labelPage3Line3;
        private System.Windows.Forms.Label labelPage3Line4;
        private System.Windows.Forms.Label labelPage3Line5;
        private System.Windows.Forms.Label labelPage3Line6;
        private System.Windows.Forms.Button buttonPage3A;
        private System.Windows.Forms.Button buttonPage3B;
        private System.Windows.Forms.PictureBox pictureBoxPage3;
        private System.Windows.Forms.Label labelPage3Line7;
        private System.Windows.Forms.Label labelPage3Line8;
        private System.Windows.Forms.ComboBox comboBoxPage3;
        private System.Windows.Forms.TabPage tabPage4;
        private System.Windows.Forms.GroupBox groupBoxPage4;
        private System.Windows.Forms.GroupBox groupBoxPage4A;
        private System.Windows.Forms.GroupBox groupBoxPage4AStatus;
        private System.Windows.Forms.Label labelPage4AStatus1;
        private System.Windows.Forms.Label labelPage4AStatus2;
        private System.Windows.Forms.Label labelPage4AStatus3;
        private System.Windows.Forms.Label labelPage4AStatus4;
        private System.Windows.Forms.Label labelPage4AStatus5;
        private System.Windows.Forms.Button buttonPage4A;
        private System.Windows.Forms.Label labelPage4A;
        private System.Windows.Forms.Label labelPage4AResult;
        private System.Windows.Forms.GroupBox groupBoxPage4B;
        private System.Windows.Forms.Label labelPage4B;
        private System.Windows.Forms.Label labelPage4BResult;
        private System.Windows.Forms.Button buttonPage4B;
        private System.Windows.Forms.GroupBox groupBoxPage4BStatus;
        private System.Windows.Forms.Label labelPage4BStatus1;
        private System.Windows.Forms.Label labelPage4BStatus2;
        private System.Windows.Forms.Label labelPage4BStatus3;
        private System.Windows.Forms.Label labelPage4BStatus4;
        private System.Windows.Forms.Label labelPage4BStatus5;
        private System.Windows.Forms.DataGridView gridPage4B;
        private System.Windows.Forms.DataGridViewTextBoxColumn columnPage4B1;
        private System.Windows.Forms.DataGridViewTextBoxColumn columnPage4B2;
        private System.Windows.Forms.Label labelPage4Title1;
        private System.Windows.Forms.Label labelPage4Title2;
        private System.Windows.Forms.GroupBox groupBoxPage4C;
        private System.Windows.Forms.GroupBox groupBoxPage4CStatus;
        private System.Windows.Forms.Label labelPage4CStatus1;
        private System.Windows.Forms.Label labelPage4CStatus2;
        private System.Windows.Forms.Label labelPage4CStatus3;
        private System.Windows.Forms.Label labelPage4CStatus4;
        private System.Windows.Forms.Label labelPage4CStatus5;
        private System.Windows.Forms.Label labelPage4C1;
        private System.Windows.Forms.Label labelPage4C2;
        private System.Windows.Forms.Button buttonPage4C;
        private System.Windows.Forms.Label labelPage4C3;
        private System.Windows.Forms.Label labelPage4CResult;
        private System.Windows.Forms.GroupBox groupBoxPage4D;
        private System.Windows.Forms.Button buttonPage4D;
        private System.Windows.Forms.GroupBox groupBoxPage4DStatus;
        private System.Windows.Forms.Label labelPage4DStatus1;
        private System.Windows.Forms.Label labelPage4DStatus2;
        private System.Windows.Forms.Label labelPage4DStatus3;
        private System.Windows.Forms.Label labelPage4DStatus4;
        private System.Windows.Forms.Label labelPage4DStatus5;
        private System.Windows.Forms.Label labelPage4D1;
        private System.Windows.Forms.Label labelPage4D2;
        private System.Windows.Forms.Label labelPage4D3;
        private System.Windows.Forms.Label labelPage4D4;
        private System.Windows.Forms.Label labelPage4D5;
        private System.Windows.Forms.Label labelPage4DResult;
        private System.Windows.Forms.DataGridView gridPage4D;
        private System.Windows.Forms.DataGridViewTextBoxColumn columnPage4D;
        private System.Windows.Forms.Label labelPage4Footer;
        private System.Windows.Forms.TabPage tabPage5;
        private System.Windows.Forms.Button buttonPage5A;
        private System.Windows.Forms.Button buttonPage5B;
        private System.Windows.Forms.TabPage tabPage6;
        private System.Windows.Forms.GroupBox groupBoxPage6;
        private System.Windows.Forms.GroupBox groupBoxPage6A;
        private System.Windows.Forms.Button buttonPage6A;
        private System.Windows.Forms.Label labelPage6A;
        private System.Windows.Forms.Label labelPage6AResult;
        private System.Windows.Forms.GroupBox groupBoxPage6B;
        private System.Windows.Forms.Label labelPage6B;
        private System.Windows.Forms.Label labelPage6BResult;
        private System.Windows.Forms.Button buttonPage6B;
        private System.Windows.Forms.DataGridView gridPage6B;
        private System.Windows.Forms.DataGridViewTextBoxColumn columnPage6B1;
        private System.Windows.Forms.DataGridViewTextBoxColumn columnPage6B2;
        private System.Windows.Forms.Label labelPage6Title1;
        private System.Windows.Forms.Label labelPage6Title2;
        private System.Windows.Forms.GroupBox groupBoxPage6C;
        private System.Windows.Forms.Label labelPage6C1;
        private System.Windows.Forms.Label labelPage6C2;
        private System.Windows.Forms.Button buttonPage6C;
        private System.Windows.Forms.Label labelPage6C3;
        private System.Windows.Forms.Label labelPage6CResult;
        private System.Windows.Forms.GroupBox groupBoxPage6D;
        private System.Windows.Forms.Button buttonPage6D1;
        private System.Windows.Forms.Button buttonPage6D2;
        private System.Windows.Forms.Label labelPage6D1;
        private System.Windows.Forms.Label labelPage6D2;
        private System.Windows.Forms.Label labelPage6D3;
        private System.Windows.Forms.Label labelPage6D4;
        private System.Windows.Forms.Label labelPage6D5;
        private System.Windows.Forms.Label labelPage6DResult;
        private System.Windows.Forms.DataGridView gridPage6D;
        private System.Windows.Forms.DataGridViewTextBoxColumn columnPage6D;
        private System.Windows.Forms.Label labelPage6Footer;
        private System.Windows.Forms.Button buttonPanel;
        private System.Windows.Forms.ToolTip toolTip;
        private System.Windows.Forms.TabControl tabControlSecondary;
        private System.Windows.Forms.Panel panelTop;
        private System.Windows.Forms.Panel panelTopInner;
        private System.Windows.Forms.Panel panelBottom;
        private System.Windows.Forms.Label labelBottom;
        private System.Windows.Forms.Panel panelBottomInner;
        private System.Windows.Forms.Panel panelContent;
        private System.Windows.Forms.OpenFileDialog openFileDialog;
    }
}
