using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DraveTraLibrary
{
    /// <summary>Progress dialog around a BackgroundWorker: the caller hangs its work on
    /// bw.DoWork, ShowDialog starts the worker and the dialog closes when the work ends. The work
    /// reports percent through bw.ReportProgress, sets status/status2 through Invoke, and adds
    /// failures to Errors, which are shown when the work ends.</summary>
    public class FormProgress : Form
    {
        public BackgroundWorker bw;
        public Label status;
        public Label status2;
        public ProgressBar progressBar1;
        private Button btnCancel;

        /// <summary>Failures collected by the work; shown in one message when it ends.</summary>
        public List<string> Errors = new List<string>();

        /// <summary>True: Cancel (or closing the window) asks before it stops the work.</summary>
        public bool AskForCanceling;

        /// <summary>The dialog's bar, under the name some callers set it by.</summary>
        public ProgressBar pbMain
        {
            get { return progressBar1; }
        }

        public FormProgress()
        {
            bw = new BackgroundWorker { WorkerReportsProgress = true, WorkerSupportsCancellation = true };
            bw.ProgressChanged += bw_ProgressChanged;
            bw.RunWorkerCompleted += bw_RunWorkerCompleted;

            status = new Label { Location = new Point(12, 12), Size = new Size(410, 20), AutoEllipsis = true };
            status2 = new Label { Location = new Point(12, 34), Size = new Size(410, 20), AutoEllipsis = true, Visible = false };
            progressBar1 = new ProgressBar { Location = new Point(12, 58), Size = new Size(410, 22), Minimum = 0, Maximum = 100 };
            btnCancel = new Button { Location = new Point(347, 90), Size = new Size(75, 25), Text = "Cancel" };
            btnCancel.Click += btnCancel_Click;

            Text = "Progress";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            ClientSize = new Size(434, 125);
            Controls.AddRange(new Control[] { status, status2, progressBar1, btnCancel });
        }

        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            if (!bw.IsBusy)
                bw.RunWorkerAsync();
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            // While the work runs, closing the window means cancelling it; the dialog closes
            // once the work has stopped.
            if (bw.IsBusy)
            {
                e.Cancel = true;
                RequestCancel();
            }
            base.OnFormClosing(e);
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            RequestCancel();
        }

        private void RequestCancel()
        {
            if (!bw.IsBusy || bw.CancellationPending)
                return;
            if (AskForCanceling && MessageBox.Show(this, "Cancel the running operation?", Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
                return;
            if (bw.IsBusy)
            {
                bw.CancelAsync();
                btnCancel.Enabled = false;
            }
        }

        private void bw_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            progressBar1.Value = Math.Max(progressBar1.Minimum, Math.Min(progressBar1.Maximum, e.ProgressPercentage));
        }

        private void bw_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (e.Error != null)
                Errors.Add(e.Error.Message);
            if (Errors.Count > 0)
                MessageBox.Show(this, string.Join(Environment.NewLine, Errors), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            DialogResult = e.Cancelled ? DialogResult.Cancel : DialogResult.OK;
            Close();
        }
    }
}
