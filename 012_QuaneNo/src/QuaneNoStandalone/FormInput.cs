/*
 * Shows a small modal input dialog whose layout depends on a mode number given to the constructor,
 * and exposes its controls as public fields. The constructor sizes the form, toggles the text box,
 * property-type list and label, then fills the name list. Pressing Enter in the text box or name
 * list clicks the button, which sets DialogResult to OK and so ends a ShowDialog call.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace QuaneNoStandalone
{
    public partial class FormInput : Form
    {
        public DataGridViewCell dgvLastFoundCell = null;
        public List<int> selectedColumns = new List<int>();
        public List<int> selectedRows = new List<int>();
        public List<DataGridViewRow> matchingRows = new List<DataGridViewRow>();
        public string sLastSearch = "";
        public int iCurMatch = 0;
        public int countMatches = 0;

        /// <summary>
        /// Mode 0 uses the maximum size and shows the property-type list instead of the text box,
        /// mode 1 uses the maximum size with the text box, and mode 2 uses the minimum size without
        /// the text box or its label. Any other mode leaves the designer layout unchanged.
        /// </summary>
        public FormInput(int iMode = 0, string[] properties = null)
        {
            InitializeComponent();
            switch (iMode)
            {
                case 0:
                    {
                        Width = MaximumSize.Width;
                        Height = MaximumSize.Height;
                        textBox2.Visible = false;
                        cmbPropertyType.Visible = true;
                        label2.Visible = true;
                        break;
                    }
                case 1:
                    {
                        Width = MaximumSize.Width;
                        Height = MaximumSize.Height;
                        textBox2.Visible = true;
                        label2.Visible = true;
                        break;
                    }
                case 2:
                    {
                        Width = MinimumSize.Width;
                        Height = MinimumSize.Height;
                        textBox2.Visible = false;
                        label2.Visible = false;
                        break;
                    }
            }
            // Index 0 exists because the designer loads four items into this list before this line
            // runs.
            cmbPropertyType.SelectedIndex = 0;

            if (properties != null)
            {
                // A null array leaves the list as the designer built it.
                comboBox1.Items.AddRange(properties);
            }
        }
        void Button1Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.OK;
        }

        void FormInputLoad(object sender, EventArgs e)
        {
            comboBox1.Select();
            captionLabel.Text = this.Text;
        }

        void TextBox2KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                button1.PerformClick();
            }
        }
        void TextBox1KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                button1.PerformClick();
            }
        }

        void ComboBox2KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                button1.PerformClick();
            }
        }
    }
}
