namespace DraveTra.QuaneRa {
    using System;


    /// <summary>
    /// Represents the wstForm.
    /// </summary>
    public partial class wstForm : System.Windows.Forms.Form {
        /// <summary>
        /// Defines the swApp.
        /// </summary>
        private SolidWorks.Interop.sldworks.SldWorks swApp;

        /// <summary>
        /// Defines the userAddin.
        /// </summary>
        private SwAddin userAddin;

        /// <summary>
        /// Defines the allowEdit.
        /// </summary>
        private bool allowEdit;

        /// <summary>
        /// Defines the originPoint.
        /// </summary>
        private SolidWorks.Interop.sldworks.MathPoint originPoint;

        /// <summary>
        /// Defines the ReturnValue.
        /// </summary>
        public SolidWorks.Interop.sldworks.SketchBlockInstance ReturnValue = null;

        /// <summary>
        /// Defines the selectedEntity.
        /// </summary>
        private SolidWorks.Interop.sldworks.Entity selectedEntity = null;

        /// <summary>
        /// Defines the editedBlockInstance.
        /// </summary>
        private SolidWorks.Interop.sldworks.SketchBlockInstance editedBlockInstance = null;

        /// <summary>
        /// Defines the components.
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Defines the toolTip.
        /// </summary>
        private System.Windows.Forms.ToolTip toolTip;

        /// <summary>
        /// Defines the topPanel.
        /// </summary>
        internal System.Windows.Forms.Panel topPanel;

        /// <summary>
        /// Defines the topInnerPanel.
        /// </summary>
        internal System.Windows.Forms.Panel topInnerPanel;

        /// <summary>
        /// Defines the footerPanel.
        /// </summary>
        internal System.Windows.Forms.Panel footerPanel;

        /// <summary>
        /// Defines the footerTitleLabel.
        /// </summary>
        internal System.Windows.Forms.Label footerTitleLabel;

        /// <summary>
        /// Defines the footerNoteLabel.
        /// </summary>
        internal System.Windows.Forms.Label footerNoteLabel;

        /// <summary>
        /// Defines the footerSeparator.
        /// </summary>
        internal System.Windows.Forms.Panel footerSeparator;

        /// <summary>
        /// Defines the symbolTypeGroupBox.
        /// </summary>
        private System.Windows.Forms.GroupBox symbolTypeGroupBox;

        /// <summary>
        /// Defines the thirdSymbolRadioButton.
        /// </summary>
        private System.Windows.Forms.RadioButton thirdSymbolRadioButton;

        /// <summary>
        /// Defines the secondSymbolRadioButton.
        /// </summary>
        private System.Windows.Forms.RadioButton secondSymbolRadioButton;

        /// <summary>
        /// Defines the firstSymbolRadioButton.
        /// </summary>
        private System.Windows.Forms.RadioButton firstSymbolRadioButton;

        /// <summary>
        /// Defines the previewGroupBox.
        /// </summary>
        private System.Windows.Forms.GroupBox previewGroupBox;

        /// <summary>
        /// Defines the singlePreviewPanel.
        /// </summary>
        private System.Windows.Forms.Panel singlePreviewPanel;

        /// <summary>
        /// Defines the singleValueLabel.
        /// </summary>
        private System.Windows.Forms.Label singleValueLabel;

        /// <summary>
        /// Defines the singleMarker3Label.
        /// </summary>
        private System.Windows.Forms.Label singleMarker3Label;

        /// <summary>
        /// Defines the singleMarker2Label.
        /// </summary>
        private System.Windows.Forms.Label singleMarker2Label;

        /// <summary>
        /// Defines the singleMarker1Label.
        /// </summary>
        private System.Windows.Forms.Label singleMarker1Label;

        /// <summary>
        /// Defines the doublePreviewPanel.
        /// </summary>
        private System.Windows.Forms.Panel doublePreviewPanel;

        /// <summary>
        /// Defines the secondValueLabel.
        /// </summary>
        private System.Windows.Forms.Label secondValueLabel;

        /// <summary>
        /// Defines the firstValueLabel.
        /// </summary>
        private System.Windows.Forms.Label firstValueLabel;

        /// <summary>
        /// Defines the firstMarker3Label.
        /// </summary>
        private System.Windows.Forms.Label firstMarker3Label;

        /// <summary>
        /// Defines the secondMarker3Label.
        /// </summary>
        private System.Windows.Forms.Label secondMarker3Label;

        /// <summary>
        /// Defines the firstMarker2Label.
        /// </summary>
        private System.Windows.Forms.Label firstMarker2Label;

        /// <summary>
        /// Defines the secondMarker2Label.
        /// </summary>
        private System.Windows.Forms.Label secondMarker2Label;

        /// <summary>
        /// Defines the secondMarker1Label.
        /// </summary>
        private System.Windows.Forms.Label secondMarker1Label;

        /// <summary>
        /// Defines the firstMarker1Label.
        /// </summary>
        private System.Windows.Forms.Label firstMarker1Label;

        /// <summary>
        /// Defines the symbolPictureBox.
        /// </summary>
        private System.Windows.Forms.PictureBox symbolPictureBox;

        /// <summary>
        /// Defines the valuesGroupBox.
        /// </summary>
        private System.Windows.Forms.GroupBox valuesGroupBox;

        /// <summary>
        /// Defines the firstCaptionLabel.
        /// </summary>
        private System.Windows.Forms.Label firstCaptionLabel;

        /// <summary>
        /// Defines the positionComboBox.
        /// </summary>
        private System.Windows.Forms.ComboBox positionComboBox;

        /// <summary>
        /// Defines the positionCaptionLabel.
        /// </summary>
        private System.Windows.Forms.Label positionCaptionLabel;

        /// <summary>
        /// Defines the secondCaptionLabel.
        /// </summary>
        private System.Windows.Forms.Label secondCaptionLabel;

        /// <summary>
        /// Defines the singleCaptionLabel.
        /// </summary>
        private System.Windows.Forms.Label singleCaptionLabel;

        /// <summary>
        /// Defines the twoValuesCheckBox.
        /// </summary>
        private System.Windows.Forms.CheckBox twoValuesCheckBox;

        /// <summary>
        /// Defines the secondValueComboBox.
        /// </summary>
        private System.Windows.Forms.ComboBox secondValueComboBox;

        /// <summary>
        /// Defines the firstMultiplierComboBox.
        /// </summary>
        private System.Windows.Forms.ComboBox firstMultiplierComboBox;

        /// <summary>
        /// Defines the secondMultiplierComboBox.
        /// </summary>
        private System.Windows.Forms.ComboBox secondMultiplierComboBox;

        /// <summary>
        /// Defines the singleMultiplierComboBox.
        /// </summary>
        private System.Windows.Forms.ComboBox singleMultiplierComboBox;

        /// <summary>
        /// Defines the singleValueComboBox.
        /// </summary>
        private System.Windows.Forms.ComboBox singleValueComboBox;

        /// <summary>
        /// Defines the firstValueComboBox.
        /// </summary>
        private System.Windows.Forms.ComboBox firstValueComboBox;

        /// <summary>
        /// Defines the cancelButton.
        /// </summary>
        private System.Windows.Forms.Button cancelButton;

        /// <summary>
        /// Defines the okButton.
        /// </summary>
        private System.Windows.Forms.Button okButton;


        /// <summary>
        /// The dispose.
        /// </summary>
        /// <param name="disposing">The disposing<see cref="bool"/>.</param>
        protected override void Dispose(bool disposing) {
            if (disposing && components != null) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        //  Required method for Designer support - do not modify
        //  the contents of this method with the code editor.
        /// <summary>
        /// Initializes the controls of the form.
        /// </summary>
        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(wstForm));
            this.toolTip = new System.Windows.Forms.ToolTip(this.components);
            this.singleMultiplierComboBox = new System.Windows.Forms.ComboBox();
            this.secondMultiplierComboBox = new System.Windows.Forms.ComboBox();
            this.firstMultiplierComboBox = new System.Windows.Forms.ComboBox();
            this.firstSymbolRadioButton = new System.Windows.Forms.RadioButton();
            this.secondSymbolRadioButton = new System.Windows.Forms.RadioButton();
            this.thirdSymbolRadioButton = new System.Windows.Forms.RadioButton();
            this.topPanel = new System.Windows.Forms.Panel();
            this.topInnerPanel = new System.Windows.Forms.Panel();
            this.footerPanel = new System.Windows.Forms.Panel();
            this.footerTitleLabel = new System.Windows.Forms.Label();
            this.footerNoteLabel = new System.Windows.Forms.Label();
            this.footerSeparator = new System.Windows.Forms.Panel();
            this.symbolTypeGroupBox = new System.Windows.Forms.GroupBox();
            this.previewGroupBox = new System.Windows.Forms.GroupBox();
            this.singlePreviewPanel = new System.Windows.Forms.Panel();
            this.singleValueLabel = new System.Windows.Forms.Label();
            this.singleMarker3Label = new System.Windows.Forms.Label();
            this.singleMarker2Label = new System.Windows.Forms.Label();
            this.singleMarker1Label = new System.Windows.Forms.Label();
            this.doublePreviewPanel = new System.Windows.Forms.Panel();
            this.secondValueLabel = new System.Windows.Forms.Label();
            this.firstValueLabel = new System.Windows.Forms.Label();
            this.firstMarker3Label = new System.Windows.Forms.Label();
            this.secondMarker3Label = new System.Windows.Forms.Label();
            this.firstMarker2Label = new System.Windows.Forms.Label();
            this.secondMarker2Label = new System.Windows.Forms.Label();
            this.secondMarker1Label = new System.Windows.Forms.Label();
            this.firstMarker1Label = new System.Windows.Forms.Label();
            this.symbolPictureBox = new System.Windows.Forms.PictureBox();
            this.valuesGroupBox = new System.Windows.Forms.GroupBox();
            this.firstCaptionLabel = new System.Windows.Forms.Label();
            this.positionComboBox = new System.Windows.Forms.ComboBox();
            this.positionCaptionLabel = new System.Windows.Forms.Label();
            this.secondCaptionLabel = new System.Windows.Forms.Label();
            this.singleCaptionLabel = new System.Windows.Forms.Label();
            this.twoValuesCheckBox = new System.Windows.Forms.CheckBox();
            this.secondValueComboBox = new System.Windows.Forms.ComboBox();
            this.singleValueComboBox = new System.Windows.Forms.ComboBox();
            this.firstValueComboBox = new System.Windows.Forms.ComboBox();
            this.cancelButton = new System.Windows.Forms.Button();
            this.okButton = new System.Windows.Forms.Button();
            this.topPanel.SuspendLayout();
            this.footerPanel.SuspendLayout();
            this.symbolTypeGroupBox.SuspendLayout();
            this.previewGroupBox.SuspendLayout();
            this.singlePreviewPanel.SuspendLayout();
            this.doublePreviewPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.symbolPictureBox)).BeginInit();
            this.valuesGroupBox.SuspendLayout();
            this.SuspendLayout();
            // 
            // singleMultiplierComboBox
            // 
            this.singleMultiplierComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.singleMultiplierComboBox.FormattingEnabled = true;
            this.singleMultiplierComboBox.Items.AddRange(new object[] {
                resources.GetString("SwMJlXGneT.Items"),
                resources.GetString("SwMJlXGneT.Items1"),
                resources.GetString("SwMJlXGneT.Items2")});
            resources.ApplyResources(this.singleMultiplierComboBox, "SwMJlXGneT");
            this.singleMultiplierComboBox.Name = "SwMJlXGneT";
            this.toolTip.SetToolTip(this.singleMultiplierComboBox, resources.GetString("SwMJlXGneT.ToolTip"));
            this.singleMultiplierComboBox.SelectedIndexChanged += new System.EventHandler(this.singleMultiplierComboBox_SelectedIndexChanged);
            // 
            // secondMultiplierComboBox
            // 
            this.secondMultiplierComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.secondMultiplierComboBox.FormattingEnabled = true;
            this.secondMultiplierComboBox.Items.AddRange(new object[] {
                resources.GetString("y3oJcLcvC7.Items"),
                resources.GetString("y3oJcLcvC7.Items1"),
                resources.GetString("y3oJcLcvC7.Items2")});
            resources.ApplyResources(this.secondMultiplierComboBox, "y3oJcLcvC7");
            this.secondMultiplierComboBox.Name = "y3oJcLcvC7";
            this.toolTip.SetToolTip(this.secondMultiplierComboBox, resources.GetString("y3oJcLcvC7.ToolTip"));
            this.secondMultiplierComboBox.SelectedIndexChanged += new System.EventHandler(this.secondMultiplierComboBox_SelectedIndexChanged);
            // 
            // firstMultiplierComboBox
            // 
            this.firstMultiplierComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.firstMultiplierComboBox.FormattingEnabled = true;
            this.firstMultiplierComboBox.Items.AddRange(new object[] {
                resources.GetString("RLXJEci5Ph.Items"),
                resources.GetString("RLXJEci5Ph.Items1"),
                resources.GetString("RLXJEci5Ph.Items2")});
            resources.ApplyResources(this.firstMultiplierComboBox, "RLXJEci5Ph");
            this.firstMultiplierComboBox.Name = "RLXJEci5Ph";
            this.toolTip.SetToolTip(this.firstMultiplierComboBox, resources.GetString("RLXJEci5Ph.ToolTip"));
            this.firstMultiplierComboBox.SelectedIndexChanged += new System.EventHandler(this.firstMultiplierComboBox_SelectedIndexChanged);
            // 
            // firstSymbolRadioButton
            // 
            resources.ApplyResources(this.firstSymbolRadioButton, "aeNJXYG1cI");
            this.firstSymbolRadioButton.Name = "aeNJXYG1cI";
            this.toolTip.SetToolTip(this.firstSymbolRadioButton, resources.GetString("aeNJXYG1cI.ToolTip"));
            this.firstSymbolRadioButton.UseVisualStyleBackColor = true;
            this.firstSymbolRadioButton.CheckedChanged += new System.EventHandler(this.firstSymbolRadioButton_CheckedChanged);
            // 
            // secondSymbolRadioButton
            // 
            resources.ApplyResources(this.secondSymbolRadioButton, "mD3JJ5qp0Q");
            this.secondSymbolRadioButton.Name = "mD3JJ5qp0Q";
            this.toolTip.SetToolTip(this.secondSymbolRadioButton, resources.GetString("mD3JJ5qp0Q.ToolTip"));
            this.secondSymbolRadioButton.UseVisualStyleBackColor = true;
            this.secondSymbolRadioButton.CheckedChanged += new System.EventHandler(this.secondSymbolRadioButton_CheckedChanged);
            // 
            // thirdSymbolRadioButton
            // 
            resources.ApplyResources(this.thirdSymbolRadioButton, "ztMJCixh4s");
            this.thirdSymbolRadioButton.Name = "ztMJCixh4s";
            this.toolTip.SetToolTip(this.thirdSymbolRadioButton, resources.GetString("ztMJCixh4s.ToolTip"));
            this.thirdSymbolRadioButton.UseVisualStyleBackColor = true;
            this.thirdSymbolRadioButton.CheckedChanged += new System.EventHandler(this.thirdSymbolRadioButton_CheckedChanged);
            // 
            // topPanel
            // 
            resources.ApplyResources(this.topPanel, "u4MCz9k6Cr");
            this.topPanel.Controls.Add(this.topInnerPanel);
            this.topPanel.Name = "u4MCz9k6Cr";
            // 
            // topInnerPanel
            // 
            resources.ApplyResources(this.topInnerPanel, "EGGJH4OsMb");
            this.topInnerPanel.Name = "EGGJH4OsMb";
            // 
            // footerPanel
            // 
            resources.ApplyResources(this.footerPanel, "NHFJPShul7");
            this.footerPanel.Controls.Add(this.footerTitleLabel);
            this.footerPanel.Controls.Add(this.footerNoteLabel);
            this.footerPanel.Controls.Add(this.footerSeparator);
            this.footerPanel.Name = "NHFJPShul7";
            // 
            // footerTitleLabel
            // 
            resources.ApplyResources(this.footerTitleLabel, "TP6J14HN9O");
            this.footerTitleLabel.BackColor = System.Drawing.Color.Transparent;
            this.footerTitleLabel.ForeColor = System.Drawing.Color.FromArgb(140, 140, 140);
            this.footerTitleLabel.Name = "TP6J14HN9O";
            // 
            // footerNoteLabel
            // 
            resources.ApplyResources(this.footerNoteLabel, "Dc5Jsfyp4a");
            this.footerNoteLabel.BackColor = System.Drawing.Color.WhiteSmoke;
            this.footerNoteLabel.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.footerNoteLabel.ForeColor = System.Drawing.Color.FromArgb(140, 140, 140);
            this.footerNoteLabel.Name = "Dc5Jsfyp4a";
            // 
            // footerSeparator
            // 
            resources.ApplyResources(this.footerSeparator, "JaTJ6Pqi4P");
            this.footerSeparator.Name = "JaTJ6Pqi4P";
            // 
            // symbolTypeGroupBox
            // 
            this.symbolTypeGroupBox.BackColor = System.Drawing.Color.WhiteSmoke;
            this.symbolTypeGroupBox.Controls.Add(this.thirdSymbolRadioButton);
            this.symbolTypeGroupBox.Controls.Add(this.secondSymbolRadioButton);
            this.symbolTypeGroupBox.Controls.Add(this.firstSymbolRadioButton);
            this.symbolTypeGroupBox.FlatStyle = System.Windows.Forms.FlatStyle.System;
            resources.ApplyResources(this.symbolTypeGroupBox, "FZWJ7yJ7N3");
            this.symbolTypeGroupBox.Name = "FZWJ7yJ7N3";
            this.symbolTypeGroupBox.TabStop = false;
            // 
            // previewGroupBox
            // 
            this.previewGroupBox.BackColor = System.Drawing.Color.WhiteSmoke;
            this.previewGroupBox.Controls.Add(this.singlePreviewPanel);
            this.previewGroupBox.Controls.Add(this.doublePreviewPanel);
            this.previewGroupBox.Controls.Add(this.symbolPictureBox);
            this.previewGroupBox.FlatStyle = System.Windows.Forms.FlatStyle.System;
            resources.ApplyResources(this.previewGroupBox, "Y8wJS3bkn4");
            this.previewGroupBox.Name = "Y8wJS3bkn4";
            this.previewGroupBox.TabStop = false;
            // 
            // singlePreviewPanel
            // 
            resources.ApplyResources(this.singlePreviewPanel, "p2bJIQIaNK");
            this.singlePreviewPanel.Controls.Add(this.singleValueLabel);
            this.singlePreviewPanel.Controls.Add(this.singleMarker3Label);
            this.singlePreviewPanel.Controls.Add(this.singleMarker2Label);
            this.singlePreviewPanel.Controls.Add(this.singleMarker1Label);
            this.singlePreviewPanel.Name = "p2bJIQIaNK";
            // 
            // singleValueLabel
            // 
            resources.ApplyResources(this.singleValueLabel, "MM3Jqx9gcs");
            this.singleValueLabel.Name = "MM3Jqx9gcs";
            // 
            // singleMarker3Label
            // 
            resources.ApplyResources(this.singleMarker3Label, "EhPJmg52pX");
            this.singleMarker3Label.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.singleMarker3Label.Name = "EhPJmg52pX";
            // 
            // singleMarker2Label
            // 
            resources.ApplyResources(this.singleMarker2Label, "NVRJdqbtU8");
            this.singleMarker2Label.Name = "NVRJdqbtU8";
            // 
            // singleMarker1Label
            // 
            resources.ApplyResources(this.singleMarker1Label, "A3LJ4t8lLh");
            this.singleMarker1Label.Name = "A3LJ4t8lLh";
            // 
            // doublePreviewPanel
            // 
            resources.ApplyResources(this.doublePreviewPanel, "rqWJfrOV3a");
            this.doublePreviewPanel.BackColor = System.Drawing.Color.WhiteSmoke;
            this.doublePreviewPanel.Controls.Add(this.secondValueLabel);
            this.doublePreviewPanel.Controls.Add(this.firstValueLabel);
            this.doublePreviewPanel.Controls.Add(this.firstMarker3Label);
            this.doublePreviewPanel.Controls.Add(this.secondMarker3Label);
            this.doublePreviewPanel.Controls.Add(this.firstMarker2Label);
            this.doublePreviewPanel.Controls.Add(this.secondMarker2Label);
            this.doublePreviewPanel.Controls.Add(this.secondMarker1Label);
            this.doublePreviewPanel.Controls.Add(this.firstMarker1Label);
            this.doublePreviewPanel.Name = "rqWJfrOV3a";
            // 
            // secondValueLabel
            // 
            resources.ApplyResources(this.secondValueLabel, "f6SJUdJrCp");
            this.secondValueLabel.Name = "f6SJUdJrCp";
            // 
            // firstValueLabel
            // 
            resources.ApplyResources(this.firstValueLabel, "bKPJB2JJTt");
            this.firstValueLabel.Name = "bKPJB2JJTt";
            // 
            // firstMarker3Label
            // 
            resources.ApplyResources(this.firstMarker3Label, "FY7JRp8u1F");
            this.firstMarker3Label.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.firstMarker3Label.Name = "FY7JRp8u1F";
            // 
            // secondMarker3Label
            // 
            resources.ApplyResources(this.secondMarker3Label, "y7uJ5pYfAb");
            this.secondMarker3Label.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.secondMarker3Label.Name = "y7uJ5pYfAb";
            // 
            // firstMarker2Label
            // 
            resources.ApplyResources(this.firstMarker2Label, "L2JJw6qk6v");
            this.firstMarker2Label.Name = "L2JJw6qk6v";
            // 
            // secondMarker2Label
            // 
            resources.ApplyResources(this.secondMarker2Label, "uBqJOo6DxC");
            this.secondMarker2Label.Name = "uBqJOo6DxC";
            // 
            // secondMarker1Label
            // 
            resources.ApplyResources(this.secondMarker1Label, "TFmJV0fsX7");
            this.secondMarker1Label.Name = "TFmJV0fsX7";
            // 
            // firstMarker1Label
            // 
            resources.ApplyResources(this.firstMarker1Label, "VltJnm9XWQ");
            this.firstMarker1Label.Name = "VltJnm9XWQ";
            // 
            // symbolPictureBox
            // 
            this.symbolPictureBox.BackColor = System.Drawing.SystemColors.Control;
            resources.ApplyResources(this.symbolPictureBox, "kBJJFWJVpJ");
            this.symbolPictureBox.Name = "kBJJFWJVpJ";
            this.symbolPictureBox.TabStop = false;
            // 
            // valuesGroupBox
            // 
            this.valuesGroupBox.BackColor = System.Drawing.Color.WhiteSmoke;
            this.valuesGroupBox.Controls.Add(this.firstCaptionLabel);
            this.valuesGroupBox.Controls.Add(this.positionComboBox);
            this.valuesGroupBox.Controls.Add(this.positionCaptionLabel);
            this.valuesGroupBox.Controls.Add(this.secondCaptionLabel);
            this.valuesGroupBox.Controls.Add(this.singleCaptionLabel);
            this.valuesGroupBox.Controls.Add(this.twoValuesCheckBox);
            this.valuesGroupBox.Controls.Add(this.secondValueComboBox);
            this.valuesGroupBox.Controls.Add(this.firstMultiplierComboBox);
            this.valuesGroupBox.Controls.Add(this.secondMultiplierComboBox);
            this.valuesGroupBox.Controls.Add(this.singleMultiplierComboBox);
            this.valuesGroupBox.Controls.Add(this.singleValueComboBox);
            this.valuesGroupBox.Controls.Add(this.firstValueComboBox);
            this.valuesGroupBox.FlatStyle = System.Windows.Forms.FlatStyle.System;
            resources.ApplyResources(this.valuesGroupBox, "BqSJAZbu4Y");
            this.valuesGroupBox.Name = "BqSJAZbu4Y";
            this.valuesGroupBox.TabStop = false;
            // 
            // firstCaptionLabel
            // 
            resources.ApplyResources(this.firstCaptionLabel, "RmtJLhHbHL");
            this.firstCaptionLabel.Name = "RmtJLhHbHL";
            // 
            // positionComboBox
            // 
            this.positionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.positionComboBox.FormattingEnabled = true;
            this.positionComboBox.Items.AddRange(new object[] {
                resources.GetString("mdTJTEQyJ0.Items"),
                resources.GetString("mdTJTEQyJ0.Items1"),
                resources.GetString("mdTJTEQyJ0.Items2")});
            resources.ApplyResources(this.positionComboBox, "mdTJTEQyJ0");
            this.positionComboBox.Name = "mdTJTEQyJ0";
            this.positionComboBox.SelectedIndexChanged += new System.EventHandler(this.positionComboBox_SelectedIndexChanged);
            // 
            // positionCaptionLabel
            // 
            resources.ApplyResources(this.positionCaptionLabel, "nRDJNafC9D");
            this.positionCaptionLabel.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.positionCaptionLabel.Name = "nRDJNafC9D";
            // 
            // secondCaptionLabel
            // 
            resources.ApplyResources(this.secondCaptionLabel, "G9TJiiSmRg");
            this.secondCaptionLabel.Name = "G9TJiiSmRg";
            // 
            // singleCaptionLabel
            // 
            resources.ApplyResources(this.singleCaptionLabel, "GxNJ268ehR");
            this.singleCaptionLabel.Name = "GxNJ268ehR";
            // 
            // twoValuesCheckBox
            // 
            resources.ApplyResources(this.twoValuesCheckBox, "bfxJu9qrbI");
            this.twoValuesCheckBox.BackColor = System.Drawing.Color.Transparent;
            this.twoValuesCheckBox.Name = "bfxJu9qrbI";
            this.twoValuesCheckBox.UseVisualStyleBackColor = false;
            this.twoValuesCheckBox.CheckedChanged += new System.EventHandler(this.twoValuesCheckBox_CheckedChanged);
            // 
            // secondValueComboBox
            // 
            this.secondValueComboBox.FormattingEnabled = true;
            this.secondValueComboBox.Items.AddRange(new object[] {
                resources.GetString("TKcJhu7Q06.Items"),
                resources.GetString("TKcJhu7Q06.Items1"),
                resources.GetString("TKcJhu7Q06.Items2"),
                resources.GetString("TKcJhu7Q06.Items3"),
                resources.GetString("TKcJhu7Q06.Items4"),
                resources.GetString("TKcJhu7Q06.Items5"),
                resources.GetString("TKcJhu7Q06.Items6")});
            resources.ApplyResources(this.secondValueComboBox, "TKcJhu7Q06");
            this.secondValueComboBox.Name = "TKcJhu7Q06";
            this.secondValueComboBox.Sorted = true;
            this.secondValueComboBox.TextChanged += new System.EventHandler(this.secondValueComboBox_TextChanged);
            // 
            // singleValueComboBox
            // 
            this.singleValueComboBox.FormattingEnabled = true;
            this.singleValueComboBox.Items.AddRange(new object[] {
                resources.GetString("tb1JY1hFQT.Items"),
                resources.GetString("tb1JY1hFQT.Items1"),
                resources.GetString("tb1JY1hFQT.Items2"),
                resources.GetString("tb1JY1hFQT.Items3"),
                resources.GetString("tb1JY1hFQT.Items4"),
                resources.GetString("tb1JY1hFQT.Items5"),
                resources.GetString("tb1JY1hFQT.Items6")});
            resources.ApplyResources(this.singleValueComboBox, "tb1JY1hFQT");
            this.singleValueComboBox.Name = "tb1JY1hFQT";
            this.singleValueComboBox.Sorted = true;
            this.singleValueComboBox.TextChanged += new System.EventHandler(this.singleValueComboBox_TextChanged);
            // 
            // firstValueComboBox
            // 
            this.firstValueComboBox.FormattingEnabled = true;
            this.firstValueComboBox.Items.AddRange(new object[] {
                resources.GetString("gtWJaYfueZ.Items"),
                resources.GetString("gtWJaYfueZ.Items1"),
                resources.GetString("gtWJaYfueZ.Items2"),
                resources.GetString("gtWJaYfueZ.Items3"),
                resources.GetString("gtWJaYfueZ.Items4"),
                resources.GetString("gtWJaYfueZ.Items5"),
                resources.GetString("gtWJaYfueZ.Items6")});
            resources.ApplyResources(this.firstValueComboBox, "gtWJaYfueZ");
            this.firstValueComboBox.Name = "gtWJaYfueZ";
            this.firstValueComboBox.Sorted = true;
            this.firstValueComboBox.TextChanged += new System.EventHandler(this.firstValueComboBox_TextChanged);
            // 
            // cancelButton
            // 
            resources.ApplyResources(this.cancelButton, "ksQJt40QfJ");
            this.cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.cancelButton.Name = "ksQJt40QfJ";
            this.cancelButton.UseVisualStyleBackColor = true;
            this.cancelButton.Click += new System.EventHandler(this.cancelButton_Click);
            // 
            // okButton
            // 
            resources.ApplyResources(this.okButton, "I8GJDs5kvU");
            this.okButton.Name = "I8GJDs5kvU";
            this.okButton.UseVisualStyleBackColor = true;
            this.okButton.Click += new System.EventHandler(this.okButton_Click);
            // 
            // wstForm
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font; // This is needed for proper scaling
            this.BackColor = System.Drawing.Color.WhiteSmoke;
            this.Controls.Add(this.footerPanel);
            this.Controls.Add(this.topPanel);
            this.Controls.Add(this.symbolTypeGroupBox);
            this.Controls.Add(this.previewGroupBox);
            this.Controls.Add(this.cancelButton);
            this.Controls.Add(this.okButton);
            this.Controls.Add(this.valuesGroupBox);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle; // this forces a fixed size
            this.Name = "wstForm";
            this.Load += new System.EventHandler(this.wstForm_Load);
            this.topPanel.ResumeLayout(false);
            this.footerPanel.ResumeLayout(false);
            this.footerPanel.PerformLayout();
            this.symbolTypeGroupBox.ResumeLayout(false);
            this.symbolTypeGroupBox.PerformLayout();
            this.previewGroupBox.ResumeLayout(false);
            this.previewGroupBox.PerformLayout();
            this.singlePreviewPanel.ResumeLayout(false);
            this.singlePreviewPanel.PerformLayout();
            this.doublePreviewPanel.ResumeLayout(false);
            this.doublePreviewPanel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.symbolPictureBox)).EndInit();
            this.valuesGroupBox.ResumeLayout(false);
            this.valuesGroupBox.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
