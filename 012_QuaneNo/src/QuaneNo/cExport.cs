/*
 * Lets the user edit export settings on a private clone of the caller's settings. The constructor
 * copies the settings into the controls. The OK click writes the controls back into the clone,
 * then asks for an export file name. Callers read the results afterwards through GetSettings and
 * ExportFilename.
 */
using System;
using System.Windows.Forms;
using System.IO;

namespace QuaneNo
{
    public partial class cExport : Form
    {
        // The suffixes of the files written for the three grids (file, configuration and cut-list
        // properties) from one chosen export file name.
        public const string _files_string = "_files";
        public const string _configuration_string = "_configurations";
        public const string _summary_string = "_cutlists";

        private cSettings m_Options;
        private string m_ExportFilename;

        /// <summary>
        /// Costruttore
        /// </summary>
        /// <param name="oOptions">Riferimento alle opzioni</param>
        public cExport(cSettings oOptions)
        {
            m_ExportFilename = "";

            // Controls only exist after InitializeComponent, so InitializeForm must follow it.
            InitializeComponent();

            // The caller's object is never modified here; edited values reach it only through
            // GetSettings.
            m_Options = (cSettings)oOptions.Clone();

            InitializeForm();
        }

        /// <summary>
        /// Restituisce le opzioni dopo aver premuto OK
        /// </summary>
        public cSettings GetSettings
        {
            get
            {
                // Each read returns a new clone, so changes made by the caller don't flow back
                // into the form's copy.
                return (cSettings)m_Options.Clone();
            }
        }

        /// <summary>
        /// Restituisce il nome del file di esportazione
        /// </summary>
        public string ExportFilename
        {
            get
            {
                return m_ExportFilename;
            }
        }

        private void InitializeForm()
        {
            textBox_File.Text = m_Options.Export_ExcelTemplateFile;
            // Moving the caret to the end and scrolling keeps the file-name end of a long path
            // visible.
            textBox_File.SelectionStart = textBox_File.Text.Length;
            textBox_File.ScrollToCaret();

            // The separator radios share one group, so setting Checked to true clears the others.
            // If several flags are true, the last one set wins; for example, with Tabstop and
            // Others both true, Others stays checked.
            checkBox_Separator_Tabstop.Checked = m_Options.Export_UseSeparatorTabstop;
            checkBox_Separator_Semicolon.Checked = m_Options.Export_UseSeparatorSemicolon;
            checkBox_Comma.Checked = m_Options.Export_UseSeparatorComma;
            checkBox_Space.Checked = m_Options.Export_UseSeparatorSpace;
            checkBox_Others.Checked = m_Options.Export_UseSeparatorOthers;
            textBox_Others.Text = m_Options.Export_TextOthers;
            textBox_Za.Text = m_Options.Export_TextNonExistent;
            checkBox_ExportToWork.Checked = m_Options.ExportToOneExcelFile;
        }

        private void UpdateOptions()
        {
            // This runs before the save dialog, so the clone is already updated even if that
            // dialog is then cancelled.
            m_Options.Export_ExcelTemplateFile = textBox_File.Text;
            m_Options.Export_UseSeparatorTabstop = checkBox_Separator_Tabstop.Checked;
            m_Options.Export_UseSeparatorSemicolon = checkBox_Separator_Semicolon.Checked;
            m_Options.Export_UseSeparatorComma = checkBox_Comma.Checked;
            m_Options.Export_UseSeparatorSpace = checkBox_Space.Checked;
            m_Options.Export_UseSeparatorOthers = checkBox_Others.Checked;
            m_Options.Export_TextOthers = textBox_Others.Text;
            m_Options.Export_TextNonExistent = textBox_Za.Text;
            m_Options.ExportToOneExcelFile = checkBox_ExportToWork.Checked;
        }

        private void SaveFile_Click(Object sender, EventArgs e)
        {
            UpdateOptions();

            if (saveFileDialog1.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                // The loop leaves the last returned name in m_ExportFilename.
                foreach (string file in saveFileDialog1.FileNames)
                {
                    m_ExportFilename = file;
                }
            }
            else
            {
                // button_ok carries DialogResult.OK, which would close the form; resetting it to
                // None keeps the form open when no file was chosen.
                DialogResult = System.Windows.Forms.DialogResult.None;
            }
        }

        private void Ok_Click(object sender, EventArgs e)
        {
        }

        private void Btn_Choose_Click(Object sender, EventArgs e)
        {
            if (!string.IsNullOrEmpty(textBox_File.Text))
                openFileDialog1.InitialDirectory = Path.GetDirectoryName(textBox_File.Text);
            openFileDialog1.FileName = textBox_File.Text;
            if (openFileDialog1.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                foreach (string file in openFileDialog1.FileNames)
                {
                    // The clone is updated immediately, and UpdateOptions later copies the text
                    // box again on OK.
                    m_Options.Export_ExcelTemplateFile = file;
                    textBox_File.Text = file;
                    textBox_File.SelectionStart = textBox_File.Text.Length;
                    textBox_File.ScrollToCaret();
                }
            }
        }
    }
}
