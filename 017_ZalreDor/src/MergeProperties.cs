/*
 * Shows a small dialog that builds one custom property from a list of name/value pairs. Each list
 * item is read as a string array with the name at index 0 and the value at index 1. The names fill
 * an editable name box, and the values are joined in list order. On OK the joined text is added,
 * or written over an existing property of that name. The document is then flagged as changed, and
 * the pane reloads after the dialog closes.
 */
using System;
using System.Collections;
using System.Linq;
using System.Windows.Forms;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace ZalreDor
{
    /// <summary>
    /// Merges the selected rows of a property grid into one property: its name (the first
    /// row's by default) gets the rows' values joined with the separator, in the property
    /// manager the rows came from; the pane reloads afterwards.
    /// </summary>
    public class MergeProperties : Form
    {
        private readonly Form1 pane;
        private readonly ArrayList properties;
        private readonly ModelDoc2 document;
        private readonly CustomPropertyManager propertyManager;
        private readonly ComboBox comboBoxName = new ComboBox();
        private readonly TextBox textBoxSeparator = new TextBox();
        private readonly Button buttonOK = new Button();
        private readonly Button buttonCancel = new Button();

        public MergeProperties(Form1 pane, ArrayList properties, ModelDoc2 document, string caption, CustomPropertyManager propertyManager)
        {
            this.pane = pane;
            this.properties = properties;
            this.document = document;
            this.propertyManager = propertyManager;
            Text = caption;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new System.Drawing.Size(320, 110);
            Label labelName = new Label { Text = "Name", Left = 10, Top = 14, Width = 80 };
            Label labelSeparator = new Label { Text = "Separator", Left = 10, Top = 44, Width = 80 };
            comboBoxName.SetBounds(100, 10, 210, 21);
            // Every item must be a string array, because Cast throws InvalidCastException for any
            // other item type. An empty list leaves the box with no selection.
            comboBoxName.Items.AddRange(properties.Cast<string[]>().Select(p => (object)p[0]).ToArray());
            if (comboBoxName.Items.Count > 0)
                comboBoxName.SelectedIndex = 0;
            textBoxSeparator.SetBounds(100, 40, 210, 21);
            // The default separator is a single space, so values "A" and "B" become "A B".
            textBoxSeparator.Text = " ";
            buttonOK.Text = "OK";
            buttonOK.SetBounds(150, 75, 75, 25);
            buttonOK.Click += buttonOK_Click;
            buttonCancel.Text = "Cancel";
            buttonCancel.DialogResult = DialogResult.Cancel;
            buttonCancel.SetBounds(235, 75, 75, 25);
            Controls.AddRange(new Control[] { labelName, comboBoxName, labelSeparator, textBoxSeparator, buttonOK, buttonCancel });
            AcceptButton = buttonOK;
            CancelButton = buttonCancel;
        }

        private void buttonOK_Click(object sender, EventArgs e)
        {
            // A blank or whitespace-only name, or an empty list, skips the write. The dialog still
            // closes with OK and the pane still reloads.
            string name = comboBoxName.Text.Trim();
            if (name != "" && properties.Count > 0)
            {
                string value = string.Join(textBoxSeparator.Text, properties.Cast<string[]>().Select(p => p[1]));
                // A result of 0 from Add2 sends the same name and joined text through Set, so an
                // existing property takes the new value.
                if (propertyManager.Add2(name, (int)swCustomInfoType_e.swCustomInfoText, value) == 0)
                    propertyManager.Set(name, value);
                document.SetSaveFlag();
            }
            DialogResult = DialogResult.OK;
            Close();
            // ReloadIT runs after Close, so the pane refreshes from the changed properties once
            // the dialog has closed.
            pane.ReloadIT();
        }
    }
}
