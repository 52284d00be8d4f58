/*
 * Builds a fixed-size dialog with the message in a label, an optional check box and a bottom row
 * of buttons derived from a MessageBoxButtons value. Each button carries its DialogResult, so a
 * click closes a dialog opened with ShowDialog and returns that result. The caller then reads
 * CheckboxChecked.
 */
using System.Drawing;
using System.Windows.Forms;

namespace DraveTraLibrary
{
    /// <summary>A message box with an optional check box (e.g. "don't show this again") whose
    /// state the caller reads from CheckboxChecked after ShowDialog.</summary>
    public class MessageForm : Form
    {
        private readonly CheckBox checkBox;

        public MessageForm(string caption, string text, bool showCheckbox, bool checkboxChecked, MessageBoxButtons buttons)
        {
            Text = caption;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            ClientSize = new Size(460, 200);

            Label label = new Label { Text = text, Location = new Point(12, 12), Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right | AnchorStyles.Bottom, Size = new Size(436, 110) };
            // When showCheckbox is false the check box is hidden rather than left out, so
            // CheckboxChecked still returns the checkboxChecked value passed in.
            checkBox = new CheckBox { Text = "Do not show this message again", Checked = checkboxChecked, Visible = showCheckbox, AutoSize = true, Location = new Point(12, 130), Anchor = AnchorStyles.Left | AnchorStyles.Bottom };
            FlowLayoutPanel buttonPanel = new FlowLayoutPanel { FlowDirection = FlowDirection.RightToLeft, Dock = DockStyle.Bottom, Height = 40, Padding = new Padding(6) };
            Controls.Add(label);
            Controls.Add(checkBox);
            Controls.Add(buttonPanel);

            // Results are listed right to left because the panel flows right to left. For
            // OKCancel, Cancel is added first and sits at the right edge, so the row reads OK,
            // Cancel. Any other value, OK included, gives a single OK button.
            DialogResult[] results;
            switch (buttons)
            {
                case MessageBoxButtons.OKCancel: results = new[] { DialogResult.Cancel, DialogResult.OK }; break;
                case MessageBoxButtons.YesNo: results = new[] { DialogResult.No, DialogResult.Yes }; break;
                case MessageBoxButtons.YesNoCancel: results = new[] { DialogResult.Cancel, DialogResult.No, DialogResult.Yes }; break;
                case MessageBoxButtons.RetryCancel: results = new[] { DialogResult.Cancel, DialogResult.Retry }; break;
                case MessageBoxButtons.AbortRetryIgnore: results = new[] { DialogResult.Ignore, DialogResult.Retry, DialogResult.Abort }; break;
                default: results = new[] { DialogResult.OK }; break;
            }
            foreach (DialogResult result in results)
            {
                Button button = new Button { Text = result.ToString(), DialogResult = result, Size = new Size(80, 26) };
                buttonPanel.Controls.Add(button);
                // Escape maps to Cancel or No. With a single button, Escape maps to that button,
                // so Escape on an OK-only box returns OK.
                if (result == DialogResult.Cancel || result == DialogResult.No || results.Length == 1)
                    CancelButton = button;
                // Enter maps to OK or Yes.
                if (result == DialogResult.OK || result == DialogResult.Yes)
                    AcceptButton = button;
            }
        }

        public bool CheckboxChecked
        {
            get { return checkBox.Checked; }
        }
    }
}
