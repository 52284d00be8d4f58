namespace QuaneNoStandalone
{
    partial class FormInput
    {
        /// <summary>
        /// Designer variable used to keep track of non-visual components.
        /// </summary>
        private System.ComponentModel.IContainer components;
        public System.Windows.Forms.Button button1;
        public System.Windows.Forms.Label label1;
        public System.Windows.Forms.TextBox textBox2;
        public System.Windows.Forms.Label label2;
        internal System.Windows.Forms.Panel headerPanel;
        internal System.Windows.Forms.Panel headerInnerPanel;
        internal System.Windows.Forms.Panel infoPanel;
        internal System.Windows.Forms.Label captionLabel;
        internal System.Windows.Forms.Panel dividerPanel;
        internal System.Windows.Forms.Panel inputPanel;
        internal System.Windows.Forms.Label titleLabel;
        public System.Windows.Forms.ComboBox comboBox1;
        public System.Windows.Forms.ComboBox cmbPropertyType;

        /// <summary>
        /// Disposes resources used by the form.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// This method is required for Windows Forms designer support.
        /// Do not change the method contents inside the source code editor. The Forms designer might
        /// not be able to load this method if it was changed manually.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormInput));
            this.button1 = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.textBox2 = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.headerPanel = new System.Windows.Forms.Panel();
            this.headerInnerPanel = new System.Windows.Forms.Panel();
            this.infoPanel = new System.Windows.Forms.Panel();
            this.titleLabel = new System.Windows.Forms.Label();
            this.captionLabel = new System.Windows.Forms.Label();
            this.dividerPanel = new System.Windows.Forms.Panel();
            this.inputPanel = new System.Windows.Forms.Panel();
            this.cmbPropertyType = new System.Windows.Forms.ComboBox();
            this.comboBox1 = new System.Windows.Forms.ComboBox();
            this.headerPanel.SuspendLayout();
            this.infoPanel.SuspendLayout();
            this.inputPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // button1
            // 
            resources.ApplyResources(this.button1, "button1");
            this.button1.Name = "button1";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Click += new System.EventHandler(this.Button1Click);
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // textBox2
            // 
            resources.ApplyResources(this.textBox2, "textBox2");
            this.textBox2.Name = "textBox2";
            this.textBox2.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextBox1KeyDown);
            // 
            // label2
            // 
            this.label2.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // headerPanel
            // 
            resources.ApplyResources(this.headerPanel, "panel3");
            this.headerPanel.Controls.Add(this.headerInnerPanel);
            this.headerPanel.Name = "panel3";
            // 
            // headerInnerPanel
            // 
            resources.ApplyResources(this.headerInnerPanel, "panel5");
            this.headerInnerPanel.Name = "panel5";
            // 
            // infoPanel
            // 
            resources.ApplyResources(this.infoPanel, "panel6");
            this.infoPanel.Controls.Add(this.titleLabel);
            this.infoPanel.Controls.Add(this.captionLabel);
            this.infoPanel.Controls.Add(this.dividerPanel);
            this.infoPanel.Name = "panel6";
            // 
            // titleLabel
            // 
            resources.ApplyResources(this.titleLabel, "label4");
            this.titleLabel.BackColor = System.Drawing.Color.Transparent;
            this.titleLabel.ForeColor = System.Drawing.Color.Black;
            this.titleLabel.Name = "label4";
            // 
            // captionLabel
            // 
            resources.ApplyResources(this.captionLabel, "label3");
            this.captionLabel.BackColor = System.Drawing.Color.WhiteSmoke;
            this.captionLabel.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.captionLabel.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(140)))), ((int)(((byte)(140)))), ((int)(((byte)(140)))));
            this.captionLabel.Name = "label3";
            // 
            // dividerPanel
            // 
            resources.ApplyResources(this.dividerPanel, "panel8");
            this.dividerPanel.Name = "panel8";
            // 
            // inputPanel
            // 
            resources.ApplyResources(this.inputPanel, "panel9");
            this.inputPanel.Controls.Add(this.cmbPropertyType);
            this.inputPanel.Controls.Add(this.comboBox1);
            this.inputPanel.Controls.Add(this.label1);
            this.inputPanel.Controls.Add(this.button1);
            this.inputPanel.Controls.Add(this.textBox2);
            this.inputPanel.Controls.Add(this.label2);
            this.inputPanel.Name = "panel9";
            // 
            // cmbPropertyType
            // 
            this.cmbPropertyType.FormattingEnabled = true;
            this.cmbPropertyType.Items.AddRange(new object[] {
            resources.GetString("cmbPropertyType.Items"),
            resources.GetString("cmbPropertyType.Items1"),
            resources.GetString("cmbPropertyType.Items2"),
            resources.GetString("cmbPropertyType.Items3")});
            resources.ApplyResources(this.cmbPropertyType, "cmbPropertyType");
            this.cmbPropertyType.Name = "cmbPropertyType";
            // 
            // comboBox1
            // 
            this.comboBox1.FormattingEnabled = true;
            resources.ApplyResources(this.comboBox1, "comboBox1");
            this.comboBox1.Name = "comboBox1";
            this.comboBox1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.ComboBox2KeyDown);
            // 
            // FormInput
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.inputPanel);
            this.Controls.Add(this.infoPanel);
            this.Controls.Add(this.headerPanel);
            this.Name = "FormInput";
            this.Load += new System.EventHandler(this.FormInputLoad);
            this.headerPanel.ResumeLayout(false);
            this.infoPanel.ResumeLayout(false);
            this.infoPanel.PerformLayout();
            this.inputPanel.ResumeLayout(false);
            this.inputPanel.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
