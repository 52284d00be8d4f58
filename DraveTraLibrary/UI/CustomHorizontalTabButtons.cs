/*
 * Provides a wizard-style button row that drives a TabControl it does not own. Setting
 * UsedTabControl moves the event subscriptions to the new control. Back and Next change its
 * SelectedIndex. Each selection change and each page added or removed re-runs UpdateButtons, which
 * shows and enables the navigation buttons. The OK and Cancel buttons are public fields with no
 * handlers here, left for the hosting dialog to wire up.
 */
using System;
using System.Windows.Forms;

namespace DraveTraLibrary.UI
{
    /// <summary>The button row under a paged dialog: Back and Next step through the pages of
    /// UsedTabControl; btn_accept and btn_cancel are wired by the dialog.</summary>
    public class CustomHorizontalTabButtons : UserControl
    {
        public Button btn_accept;
        public Button btn_cancel;
        private readonly Button btnBack;
        private readonly Button btnNext;
        private TabControl usedTabControl;

        public CustomHorizontalTabButtons()
        {
            btnBack = new Button { Text = "< Back", Width = 80 };
            btnNext = new Button { Text = "Next >", Width = 80 };
            btn_accept = new Button { Text = "OK", Width = 80 };
            btn_cancel = new Button { Text = "Cancel", Width = 80 };
            btnBack.Click += btnBack_Click;
            btnNext.Click += btnNext_Click;
            FlowLayoutPanel panel = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.RightToLeft, WrapContents = false };
            // With right-to-left flow the first-added control sits at the right edge, so the row
            // reads Back, Next, OK, Cancel from left to right.
            panel.Controls.AddRange(new Control[] { btn_cancel, btn_accept, btnNext, btnBack });
            Controls.Add(panel);
            Height = 36;
            // With no tab control set yet, this call starts Back and Next hidden.
            UpdateButtons();
        }

        public TabControl UsedTabControl
        {
            get { return usedTabControl; }
            set
            {
                // Unhooking the previous control first stops it from updating this row after it is
                // replaced. It also prevents doubled handlers when the same control is assigned
                // again.
                if (usedTabControl != null)
                {
                    usedTabControl.SelectedIndexChanged -= UsedTabControl_SelectedIndexChanged;
                    usedTabControl.ControlAdded -= UsedTabControl_PagesChanged;
                    usedTabControl.ControlRemoved -= UsedTabControl_PagesChanged;
                }
                usedTabControl = value;
                if (usedTabControl != null)
                {
                    usedTabControl.SelectedIndexChanged += UsedTabControl_SelectedIndexChanged;
                    usedTabControl.ControlAdded += UsedTabControl_PagesChanged;
                    usedTabControl.ControlRemoved += UsedTabControl_PagesChanged;
                }
                UpdateButtons();
            }
        }

        private void UsedTabControl_SelectedIndexChanged(object sender, EventArgs e)
        {
            UpdateButtons();
        }

        private void UsedTabControl_PagesChanged(object sender, ControlEventArgs e)
        {
            UpdateButtons();
        }

        private void btnBack_Click(object sender, EventArgs e)
        {
            // Nothing happens without a control, on the first page (index 0) or with no selection
            // (index -1). Changing the index raises SelectedIndexChanged, which refreshes the
            // buttons.
            if (usedTabControl != null && usedTabControl.SelectedIndex > 0)
                usedTabControl.SelectedIndex--;
        }

        private void btnNext_Click(object sender, EventArgs e)
        {
            if (usedTabControl != null && usedTabControl.SelectedIndex < usedTabControl.TabCount - 1)
                usedTabControl.SelectedIndex++;
        }

        private void UpdateButtons()
        {
            // With fewer than two pages, Back and Next are hidden, and Enabled is recomputed only
            // while they are visible. For example, with 3 pages at index 2, Back is enabled and
            // Next is disabled.
            bool paged = usedTabControl != null && usedTabControl.TabCount > 1;
            btnBack.Visible = btnNext.Visible = paged;
            if (paged)
            {
                btnBack.Enabled = usedTabControl.SelectedIndex > 0;
                btnNext.Enabled = usedTabControl.SelectedIndex < usedTabControl.TabCount - 1;
            }
        }
    }
}
