/*
 * Drives the transitions dialog as a caller would: each test writes a tab-indented vault
 * description to a temporary file, points EPDM_VAULTS at it, opens the form and then reads its
 * vault combo box, its transition tree and its watchingTransitions list. A WinForms timer started
 * in the constructor polls for modal windows every 50 ms, records the text of each one in messages
 * and closes it, so no test blocks on a message box. The tests expect a vault whose line names
 * another user than the current one to fail its login. Dispose stops the timer, disposes the form
 * and deletes the file.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DraveTra.PWBom;
using Xunit;

namespace PWBom.Tests
{
    /// <summary>
    /// Opens frmTransitions as another program does, on a vault description file the test writes
    /// (named by EPDM_VAULTS for the PDM stand-in). Messages are answered with OK and recorded.
    /// </summary>
    public class Transitions : IDisposable
    {
        /// <summary>
        /// A new GUID for each test instance gives every test its own vault file.
        /// </summary>
        private readonly string file = Path.Combine(Path.GetTempPath(), "PWBom.Tests." + Guid.NewGuid().ToString("N") + ".txt");
        private readonly List<string> messages = new List<string>();
        /// <summary>
        /// A Forms timer ticks through the UI message loop, so it still fires while a modal box
        /// runs its own loop, which is how those boxes get answered.
        /// </summary>
        private readonly Timer timer = new Timer { Interval = 50 };
        private frmTransitions form;

        public Transitions()
        {
            // Set before any form is opened, because the form reads the vault list from the file
            // this variable names.
            Environment.SetEnvironmentVariable("EPDM_VAULTS", file);
            timer.Tick += AnswerMessages;
            timer.Start();
        }

        public void Dispose()
        {
            timer.Stop();
            form?.Dispose();
            File.Delete(file);
        }

        private void AnswerMessages(object sender, EventArgs e)
        {
            // ToList takes a snapshot first, since closing a form changes Application.OpenForms
            // while it is being enumerated.
            foreach (Form box in Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList())
            {
                messages.Add((string)box.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(box));
                box.Close();
            }
        }

        /// <summary>
        /// The file is written before the form is built, so the form finds the vaults.
        /// curTransitions is a comma list of transition IDs to tick: "12,,x,20" ticks 12 and 20,
        /// and the empty and non-numeric entries match nothing.
        /// </summary>
        private void Open(string curTransitions, params string[] lines)
        {
            File.WriteAllLines(file, lines);
            form = new frmTransitions(curTransitions);
            form.Show();
        }

        private T Control<T>(string name) where T : Control
        {
            // Searches nested controls too; Single throws when the name is missing or found twice.
            return (T)form.Controls.Find(name, true).Single();
        }

        private IEnumerable<string> Tree()
        {
            // Flattens the two-level tree into workflow names, each followed by its transitions
            // with a [x] or [ ] prefix for the tick.
            return Control<TreeView>("tvTransitions").Nodes.Cast<TreeNode>()
                .SelectMany(w => new[] { w.Text }.Concat(w.Nodes.Cast<TreeNode>().Select(t => (t.Checked ? "[x] " : "[ ] ") + t.Text)));
        }

        /// <summary>
        /// Column 0 holds a vault name, optionally with a tab and a user; one tab a workflow; two
        /// tabs a transition as ID, name, from state and to state. Transition 20 has an empty from
        /// state, giving "//  -&gt; In change" with two spaces.
        /// </summary>
        private static readonly string[] Vaults =
        {
            "Engineering",
            "\tRelease",
            "\t\t12\tSubmit\tWork in progress\tPending approval",
            "\t\t13\tApprove\tPending approval\tReleased",
            "\tChange",
            "\t\t20\tStart change\t\tIn change",
            "Archive\t" + Environment.UserName,
            "\tStorage",
            "\t\t30\tArchive\tActive\tArchived"
        };

        [Fact]
        public void ListsTheVaultsTransitionsAndReturnsTheCheckedOnes()
        {
            Open("12,,x,20", Vaults);

            Assert.Equal(new[] { "Engineering", "Archive" }, Control<ComboBox>("cmbVaults").Items.Cast<string>());
            Assert.Equal(new[] { "Release", "[x] (12) Submit // Work in progress -> Pending approval",
                "[ ] (13) Approve // Pending approval -> Released", "Change", "[x] (20) Start change //  -> In change" }, Tree());

            TreeView tree = Control<TreeView>("tvTransitions");
            // Unticks 12 and ticks 13, so Start returns 13 and 20, in tree order.
            tree.Nodes[0].Nodes[0].Checked = false;
            tree.Nodes[0].Nodes[1].Checked = true;
            Control<Button>("btnStart").PerformClick();

            // The workflow of each result is taken from its parent node's text.
            Assert.Equal(new[] { "13 Approve Release Pending approval Released", "20 Start change Change  In change" },
                form.watchingTransitions.Select(t => $"{t.ID} {t.Name} {t.Workflow} {t.FromStateName} {t.ToStateName}"));
            Assert.Equal(13, form.watchingTransitions[0].Item.ID);
            Assert.False(form.Visible);
            Assert.Empty(messages);
        }

        [Fact]
        public void PickingAnotherVaultLogsInThereAndListsItsWorkflows()
        {
            Open("30", Vaults);

            // Index 1 is Archive, listed under the current user's name, so its login succeeds and
            // its tree replaces Engineering's, with 30 ticked.
            Control<ComboBox>("cmbVaults").SelectedIndex = 1;

            Assert.Equal(new[] { "Storage", "[x] (30) Archive // Active -> Archived" }, Tree());
        }

        [Fact]
        public void LoginFailureShowsTheVaultReadError()
        {
            Open("", "Engineering\tsomeone-else", "\tRelease", "\t\t12\tSubmit\tA\tB");

            Assert.Empty(Tree());
            Assert.Single(messages);
            Assert.StartsWith("Vault read error: 80070005\r\n", messages[0]);
        }

        [Fact]
        public void PickingARefusingVaultShowsTheVaultReadErrorAndListsNothing()
        {
            // Appends a third vault, Locked, whose login the tests expect to fail.
            Open("12", Vaults.Concat(new[] { "Locked\tsomeone-else" }).ToArray());

            Control<ComboBox>("cmbVaults").SelectedIndex = 2;
            // the previous vault's tree is gone with its ticks
            Assert.Empty(Tree());
            // Start after the failed login returns nothing and shows no second message.
            Control<Button>("btnStart").PerformClick();

            Assert.StartsWith("Vault read error: 80070005\r\n", Assert.Single(messages));
            Assert.Empty(form.watchingTransitions);
        }

        [Fact]
        public void NoVaultsListsNothingAndReturnsNothing()
        {
            // A file holding only a line starting with # gives no vaults at all.
            Open("12", "# no vaults");

            Assert.Empty(Control<ComboBox>("cmbVaults").Items);
            Assert.Empty(Tree());
            Control<Button>("btnStart").PerformClick();
            Assert.Empty(form.watchingTransitions);
            Assert.Empty(messages);
        }

        [Fact]
        public void TickingAWorkflowReturnsNoTransition()
        {
            Open("", Vaults);

            // Nodes[1] is the Change workflow node; ticking a workflow node alone adds no
            // transition.
            Control<TreeView>("tvTransitions").Nodes[1].Checked = true;
            Control<Button>("btnStart").PerformClick();

            Assert.Empty(form.watchingTransitions);
        }
    }
}
