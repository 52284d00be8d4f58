// Stand-in for ThreeStateTreeView.ThreeStateTreeview, a TreeView whose check boxes have three
// states (unchecked, checked, mixed), of a control library that no registry serves. Written from
// its callers (008): checking a node checks or clears its whole subtree; a parent is checked when
// all its children are, and marked mixed (State) when only some are.
using System.Windows.Forms;

namespace ThreeStateTreeView
{
    public enum CheckState3 { Unchecked, Checked, Mixed }

    public class ThreeStateTreeview : TreeView
    {
        private bool updating;

        /// <summary>The host application is taken as the original takes it; the tree does not use it.</summary>
        public ThreeStateTreeview(object application)
        {
        }

        /// <summary>The state of a node, with Mixed where only some of its children are checked.</summary>
        public static CheckState3 State(TreeNode node)
        {
            if (node.Nodes.Count == 0) return node.Checked ? CheckState3.Checked : CheckState3.Unchecked;
            bool any = false, all = true;
            foreach (TreeNode child in node.Nodes)
            {
                CheckState3 state = State(child);
                any |= state != CheckState3.Unchecked;
                all &= state == CheckState3.Checked;
            }
            return all ? CheckState3.Checked : any ? CheckState3.Mixed : CheckState3.Unchecked;
        }

        protected override void OnAfterCheck(TreeViewEventArgs e)
        {
            if (!updating)
            {
                updating = true;
                try
                {
                    CheckSubtree(e.Node, e.Node.Checked);
                    for (TreeNode parent = e.Node.Parent; parent != null; parent = parent.Parent)
                        parent.Checked = State(parent) == CheckState3.Checked;
                }
                finally
                {
                    updating = false;
                }
            }
            base.OnAfterCheck(e);
        }

        private static void CheckSubtree(TreeNode node, bool check)
        {
            foreach (TreeNode child in node.Nodes)
            {
                child.Checked = check;
                CheckSubtree(child, check);
            }
        }
    }
}
