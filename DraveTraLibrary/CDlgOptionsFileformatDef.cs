using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using SolidWorks.Interop.sldworks;

namespace DraveTraLibrary
{
    /// <summary>Edits a file-name definition: text with tokens that ResolveAll expands from a
    /// document ($PRP:"name" a custom property or one of the SW- names, $DATE:"format" the time
    /// of the export, $part.name() and $part.prop("name")). The list offers the caller's tokens;
    /// unless onlyGivenTokens, also the SW- names of the document types asked for, a custom
    /// property (withProperty) and a date (withDate).</summary>
    public class CDlgOptionsFileformatDef : Form
    {
        public const string FileNameToken = "$PRP:\"SW-File Name\"";
        public const string ConfigurationNameToken = "$PRP:\"SW-Configuration Name\"";
        public const string SheetNameToken = "$PRP:\"SW-Sheet Name\"";
        public const string PropertyToken = "$PRP:\"\"";
        public const string DateToken = "$DATE:\"yyyyMMdd\"";

        private static readonly Regex TokenPattern = new Regex("\\$PRP:\"(?<prp>[^\"]*)\"|\\$DATE:\"(?<date>[^\"]*)\"|\\$part\\.name\\(\\)|\\$part\\.prop\\(\"(?<prop>[^\"]*)\"\\)");
        private readonly ListBox tokenList;
        private readonly TextBox definitionBox;

        public CDlgOptionsFileformatDef(string def, List<string> tokens, int selectedToken, bool onlyGivenTokens, bool withProperty, bool withDate, bool isPart, bool isAssembly, bool isDrawing, string tip)
        {
            Text = "File name";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            ClientSize = new Size(460, 260);

            definitionBox = new TextBox { Text = def ?? "", Location = new Point(12, 12), Width = 436, Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right };
            tokenList = new ListBox { Location = new Point(12, 44), Size = new Size(340, 160), Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right | AnchorStyles.Bottom };
            Button insertButton = new Button { Text = "Insert", Location = new Point(368, 44), Size = new Size(80, 26), Anchor = AnchorStyles.Top | AnchorStyles.Right };
            FlowLayoutPanel buttonPanel = new FlowLayoutPanel { FlowDirection = FlowDirection.RightToLeft, Dock = DockStyle.Bottom, Height = 40, Padding = new Padding(6) };
            Button cancelButton = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Size = new Size(80, 26) };
            Button okButton = new Button { Text = "OK", DialogResult = DialogResult.OK, Size = new Size(80, 26) };
            buttonPanel.Controls.Add(cancelButton);
            buttonPanel.Controls.Add(okButton);
            Controls.Add(definitionBox);
            Controls.Add(tokenList);
            Controls.Add(insertButton);
            Controls.Add(buttonPanel);
            AcceptButton = okButton;
            CancelButton = cancelButton;
            if (!string.IsNullOrEmpty(tip))
                new ToolTip().SetToolTip(definitionBox, tip);

            if (tokens != null)
                tokenList.Items.AddRange(tokens.ToArray());
            if (!onlyGivenTokens)
            {
                tokenList.Items.Add(FileNameToken);
                if (isPart || isAssembly)
                    tokenList.Items.Add(ConfigurationNameToken);
                if (isDrawing)
                    tokenList.Items.Add(SheetNameToken);
                if (withProperty)
                    tokenList.Items.Add(PropertyToken);
                if (withDate)
                    tokenList.Items.Add(DateToken);
            }
            if (selectedToken >= 0 && selectedToken < tokenList.Items.Count)
                tokenList.SelectedIndex = selectedToken;

            insertButton.Click += (sender, e) => InsertSelectedToken();
            tokenList.DoubleClick += (sender, e) => InsertSelectedToken();
            okButton.Click += (sender, e) => FileformatDef = definitionBox.Text;
        }

        /// <summary>The definition as the user confirmed it with OK.</summary>
        public string FileformatDef { get; private set; } = "";

        /// <summary>The selected token goes in at the caret of the definition.</summary>
        public void InsertSelectedToken()
        {
            if (tokenList.SelectedItem == null)
                return;
            int caret = definitionBox.SelectionStart;
            definitionBox.Text = definitionBox.Text.Remove(caret, definitionBox.SelectionLength).Insert(caret, tokenList.SelectedItem.ToString());
            definitionBox.SelectionStart = caret + tokenList.SelectedItem.ToString().Length;
        }

        /// <summary>The file name that def gives for the document in its current state (file,
        /// active configuration, current sheet, properties, now). With validFileName, the
        /// characters that a file name can't hold are replaced by "_" in the expanded values.</summary>
        public static string ResolveAll(ModelDoc2 model, string def, bool validFileName)
        {
            DateTime now = DateTime.Now;
            return TokenPattern.Replace(def ?? "", match =>
            {
                string value;
                if (match.Groups["date"].Success)
                    value = now.ToString(match.Groups["date"].Value, CultureInfo.CurrentCulture);
                else if (match.Groups["prp"].Success)
                    value = PropertyValue(model, match.Groups["prp"].Value);
                else if (match.Groups["prop"].Success)
                    value = PropertyValue(model, match.Groups["prop"].Value);
                else
                    value = PropertyValue(model, "SW-File Name");
                if (validFileName)
                {
                    // The characters a Windows file name can't hold, whatever system runs this.
                    foreach (char invalid in "\\/:*?\"<>|")
                        value = value.Replace(invalid, '_');
                }
                return value;
            });
        }

        /// <summary>A custom property of the active configuration, else of the file; the SW-
        /// names give the file's name (without extension), title, configuration and sheet.</summary>
        private static string PropertyValue(ModelDoc2 model, string name)
        {
            Configuration configuration = model.GetActiveConfiguration() as Configuration;
            switch (name.ToUpperInvariant())
            {
                case "SW-FILE NAME":
                    string path = model.GetPathName();
                    return Path.GetFileNameWithoutExtension(string.IsNullOrEmpty(path) ? model.GetTitle() : path.Replace('\\', Path.DirectorySeparatorChar));
                case "SW-TITLE":
                    return model.GetTitle();
                case "SW-CONFIGURATION NAME":
                    return configuration == null ? "" : configuration.Name;
                case "SW-SHEET NAME":
                    Sheet sheet = model is DrawingDoc ? ((DrawingDoc)model).GetCurrentSheet() as Sheet : null;
                    return sheet == null ? "" : sheet.GetName();
            }
            string value = configuration == null ? "" : model.GetCustomInfoValue(configuration.Name, name);
            return string.IsNullOrEmpty(value) ? model.GetCustomInfoValue("", name) : value;
        }
    }
}
