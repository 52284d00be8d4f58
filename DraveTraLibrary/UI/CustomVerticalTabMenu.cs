/*
 * Keeps a column of buttons in step with the pages of a TabControl. Each button's Tag holds its
 * TabPage, a click selects that page, and the selected page's button is highlighted. The whole
 * button list is rebuilt when the tab control is assigned, when the menu loads, and when a page is
 * added or removed. A change to a page's text renames only the matching button. Assigning
 * UsedTabControl moves the event subscriptions from the old control to the new one.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace DraveTraLibrary.UI
{
    /// <summary>A vertical menu with one button per page of UsedTabControl; a click shows that
    /// page. UsedTabControl_HideTabs hides the tab control's own headers, so the menu is the only
    /// way between the pages.</summary>
    public class CustomVerticalTabMenu : UserControl
    {
        /// <summary>
        /// Holds only the menu buttons. BuildButtons clears and refills it, and MarkSelected and
        /// Page_TextChanged find the buttons in it by their Tag.
        /// </summary>
        private readonly FlowLayoutPanel panel;
        private TabControl usedTabControl;
        private bool hideTabs;

        public CustomVerticalTabMenu()
        {
            panel = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, WrapContents = false, AutoScroll = true };
            Controls.Add(panel);
        }

        public TabControl UsedTabControl
        {
            get { return usedTabControl; }
            set
            {
                // Unsubscribing first means the old control no longer rebuilds or recolours this
                // menu. It also means assigning the same control twice leaves one subscription,
                // not two.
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
                    // TabPages are child controls of the TabControl, so adding or removing a page
                    // raises these events.
                    usedTabControl.ControlAdded += UsedTabControl_PagesChanged;
                    usedTabControl.ControlRemoved += UsedTabControl_PagesChanged;
                }
                // Reapplied here so that a HideTabs value set before any control was assigned
                // takes effect now.
                ApplyHideTabs();
                BuildButtons();
            }
        }

        public bool UsedTabControl_HideTabs
        {
            get { return hideTabs; }
            set
            {
                hideTabs = value;
                ApplyHideTabs();
            }
        }

        private void ApplyHideTabs()
        {
            // This only hides. Clearing the flag leaves Appearance, ItemSize and SizeMode of an
            // already changed control as they are.
            if (usedTabControl == null || !hideTabs)
                return;
            usedTabControl.Appearance = TabAppearance.FlatButtons;
            // A fixed 0×1 item size with flat buttons shrinks the header strip to almost nothing.
            usedTabControl.ItemSize = new Size(0, 1);
            usedTabControl.SizeMode = TabSizeMode.Fixed;
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            // Rebuilt here so the button widths come from the panel's size at load time.
            BuildButtons();
        }

        private void UsedTabControl_PagesChanged(object sender, ControlEventArgs e)
        {
            BuildButtons();
        }

        private void Page_TextChanged(object sender, EventArgs e)
        {
            foreach (Control control in panel.Controls)
            {
                // Only the button whose Tag is the page that raised the event is renamed.
                if (control.Tag == sender)
                    control.Text = ((TabPage)sender).Text;
            }
        }

        private void UsedTabControl_SelectedIndexChanged(object sender, EventArgs e)
        {
            MarkSelected();
        }

        private void BuildButtons()
        {
            panel.Controls.Clear();
            if (usedTabControl == null)
                return;
            foreach (TabPage page in usedTabControl.TabPages)
            {
                // Removing before adding keeps exactly one TextChanged handler per page, even
                // though BuildButtons runs many times.
                page.TextChanged -= Page_TextChanged;
                page.TextChanged += Page_TextChanged;
                // For example, a panel 200 wide gives buttons 194 wide, and any panel narrower
                // than 66 gives the minimum of 60.
                Button button = new Button { Text = page.Text, Tag = page, Width = Math.Max(panel.ClientSize.Width - 6, 60), Height = 30, FlatStyle = FlatStyle.Flat, TextAlign = ContentAlignment.MiddleLeft };
                button.Click += MenuButton_Click;
                panel.Controls.Add(button);
            }
            MarkSelected();
        }

        private void MenuButton_Click(object sender, EventArgs e)
        {
            // A change of page raises SelectedIndexChanged, which repaints the highlight through
            // MarkSelected.
            usedTabControl.SelectedTab = (TabPage)((Button)sender).Tag;
        }

        private void MarkSelected()
        {
            // Only the button tagged with the selected page gets the highlight colour; every other
            // button is reset to the normal control colour.
            foreach (Control control in panel.Controls)
                control.BackColor = usedTabControl != null && control.Tag == usedTabControl.SelectedTab ? SystemColors.Highlight : SystemColors.Control;
        }
    }
}
