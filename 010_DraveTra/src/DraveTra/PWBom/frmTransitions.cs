/*
 * Lets the user pick a vault view and check the workflow transitions to watch. The constructor
 * turns a comma-separated ID string into the set of IDs to pre-check. Load lists the vault names
 * in the combo box, and each vault selection rebuilds a two-level tree with one node per workflow
 * name and one child per transition. A Win32 message then removes the checkboxes from the workflow
 * nodes. Start copies the checked transitions into watchingTransitions and closes the form.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Linq;
using EPDM.Interop.epdm;

namespace DraveTra.PWBom
{
    public partial class frmTransitions : Form
    {
        /// <summary>
        /// Set by the load handler, and replaced by a fresh vault object each time the tree is
        /// refilled.
        /// </summary>
        IEdmVault11 m_rVault;

        #region

        /// <summary>
        /// Sends TVM_SETITEM straight to the native tree control, because TreeView has no managed
        /// way to remove a single node's checkbox.
        /// </summary>
        [DllImport("user32.dll", EntryPoint = "SendMessage")]
        extern static IntPtr SendMessage(IntPtr hWnd, uint msg, IntPtr wp, IntPtr lp);

        /// <summary>
        /// Mirrors the native tree item layout, so field order and types must not change or the
        /// control reads the wrong offsets.
        /// </summary>
        public struct TVITEM
        {
            public int mask;
            public IntPtr hItem;
            public int state;
            public int stateMask;

            /// <summary>
            /// Marshalled but left null here, because the mask only asks for the state fields.
            /// </summary>
            [MarshalAs(UnmanagedType.LPTStr)]
            public string lpszText;

            public int cchTextMax;
            public int iImage;
            public int iSelectedImage;
            public int cChildren;
            public IntPtr lParam;
        }

        #endregion

        #region
        /// <summary>
        /// 0x1100 + 63 gives 0x113F; using TV_FIRST before its declaration is fine for constants.
        /// </summary>
        public const int TVM_SETITEM = TV_FIRST + 63;
        public const int TV_FIRST = 0x1100;

        public const int TVIF_STATE = 0x8;
        /// <summary>
        /// Bits 12 to 15 hold the state image index; writing 0 there shows no checkbox image for
        /// the node.
        /// </summary>
        public const int TVIS_STATEIMAGEMASK = 0xF000;
        #endregion

        #region

        /// <summary>
        /// Gathers every node that has children and sends one TVM_SETITEM per node with state 0
        /// under the state-image mask.
        /// </summary>
        void fnHideParentCheckBoxes(TreeView tView)
        {
            List<TreeNode> nodeList = new List<TreeNode>();
            foreach (TreeNode item in tView.Nodes)
            {
                if (item.Nodes.Count > 0)
                {
                    nodeList.AddRange(fnGetParentTreeViewNodes(item));
                }
            }

            foreach (TreeNode item in nodeList)
            {
                TVITEM tvItem = new TVITEM();
                tvItem.hItem = item.Handle;
                tvItem.mask = TVIF_STATE;
                tvItem.stateMask = TVIS_STATEIMAGEMASK;
                tvItem.state = 0;

                // The control reads the struct by pointer, so it is copied to unmanaged memory;
                // SendMessage returns only after the control has handled it, so freeing right away
                // is fine.
                IntPtr lPar = Marshal.AllocHGlobal(Marshal.SizeOf(tvItem));
                Marshal.StructureToPtr(tvItem, lPar, false);

                SendMessage(tView.Handle, TVM_SETITEM, IntPtr.Zero, lPar);
                Marshal.FreeHGlobal(lPar);
            }
        }

        /// <summary>
        /// Recursive: adds the node itself if it has children, then descends into each child, and
        /// leaf children contribute nothing. A workflow node with three transitions returns a list
        /// holding only that workflow node.
        /// </summary>
        List<TreeNode> fnGetParentTreeViewNodes(TreeNode treeNode)
        {
            List<TreeNode> nodeList = new List<TreeNode>();

            if (treeNode.Nodes.Count > 0)
            {
                nodeList.Add(treeNode);
            }

            foreach (TreeNode item in treeNode.Nodes)
            {
                if (treeNode.Nodes.Count > 0)
                {
                    nodeList.AddRange(fnGetParentTreeViewNodes(item));
                }
            }

            return nodeList;
        }

        #endregion

        #region

        /// <summary>
        /// Caches the names of the workflow and both states when it is built, so the node text and
        /// Tag need no further vault calls.
        /// </summary>
        public class Transition
        {
            public IEdmTransition9 Item { get; set; }
            public string Name { get; set; }
            public int ID { get; set; }
            public string Workflow { get; set; }
            public string FromStateName { get; set; }
            public string ToStateName { get; set; }

            public Transition(
                IEdmTransition9 item,
                string workflow,
                string fromStateName,
                string toStateName)
            {
                Item = item;
                Name = item.Name;
                ID = item.ID;
                Workflow = workflow;
                FromStateName = fromStateName;
                ToStateName = toStateName;
            }

            public override string ToString()
            {
                // ID 12, name Approve, states A and B give "(12) Approve // A -> B".
                return $"({ID}) {Name} // {FromStateName} -> {ToStateName}";
            }
        }
        /// <summary>
        /// Cleared and refilled by btnStart_Click.
        /// </summary>
        public List<Transition> watchingTransitions = new List<Transition>();
        /// <summary>
        /// Transition IDs to pre-check when the tree is built.
        /// </summary>
        List<int> curTransitionsIDs = new List<int>();

        public frmTransitions(string curTransitions)
        {
            InitializeComponent();

            // "5,,x,7" yields [5, 7]: empty pieces are skipped, text that does not parse is
            // swallowed by the empty catch, and duplicates are kept.
            if (curTransitions != string.Empty)
            {
                foreach (string transitionID in curTransitions.Split(','))
                {
                    if (transitionID != string.Empty)
                    {
                        try
                        {
                            curTransitionsIDs.Add(Convert.ToInt32(transitionID));
                        }
                        catch
                        {
                        }
                    }
                }
            }
        }

        #endregion

        #region

        private void frmTransitions_Load(object sender, EventArgs e)
        {
            try
            {
                EdmVault5 vault = new EdmVault5();
                m_rVault = (IEdmVault11)vault;

                EdmViewInfo[] views = null;
                m_rVault.GetVaultViews(out views, false);

                cmbVaults.Items.Clear();

                foreach (var view in views)
                {
                    cmbVaults.Items.Add(view.mbsVaultName);
                }

                if (cmbVaults.Items.Count > 0)
                {
                    cmbVaults.Text = (string)cmbVaults.Items[0];
                }

            }
            catch (COMException ex)
            {
                // ErrorCode is printed in hex, the usual way to read a COM HRESULT.
                MessageBox.Show("Vault read error: " + ex.ErrorCode.ToString("x") + "\r\n" + ex.Message);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Rebuilds the tree for the vault named in the combo box, logging in automatically when
        /// needed. A workflow node is created only inside the transition loop, so workflows without
        /// transitions never appear.
        /// </summary>
        void fnFillTreeView()
        {
            EdmVault5 vault = new EdmVault5();
            m_rVault = (IEdmVault11)vault;

            try
            {
                tvTransitions.Nodes.Clear();
                if (m_rVault.IsLoggedIn == false)
                    m_rVault.LoginAuto(cmbVaults.Text, this.Handle.ToInt32());

                // pWF is null at this point, so the block below always runs; the variable then
                // serves as the loop's current workflow.
                IEdmWorkflow6 pWF = null;

                if (pWF == null)
                {
                    IEdmWorkflowMgr6 workflowMgr = (IEdmWorkflowMgr6)m_rVault.CreateUtility(EdmUtility.EdmUtil_WorkflowMgr);

                    IEdmPos5 workflowPos = workflowMgr.GetFirstWorkflowPosition();
                    while (!workflowPos.IsNull)
                    {
                        pWF = workflowMgr.GetNextWorkflow(workflowPos);

                        IEdmPos5 transitionPos = pWF.GetFirstTransitionPosition();
                        while (!transitionPos.IsNull)
                        {
                            IEdmTransition6 t = pWF.GetNextTransition(transitionPos);

                            TreeNode wfNode = null;
                            // Nodes are matched by text, so two workflows with the same name share
                            // one node.
                            if (tvTransitions.Nodes.Cast<TreeNode>().Where(x => x.Text.Equals(pWF.Name)).Any())
                            {
                                wfNode = tvTransitions.Nodes.Cast<TreeNode>()
                                    .Where(x => x.Text.Equals(pWF.Name))
                                    .ToList()
                                    .First();
                            }
                            else
                            {
                                wfNode = tvTransitions.Nodes.Add(pWF.Name);
                            }

                            if (wfNode != null)
                            {
                                // A missing from-state or to-state becomes an empty string in the
                                // node text.
                                Transition newTrans = new Transition(t as IEdmTransition9, pWF.Name, t.FromState != null ? t.FromState.Name : "", t.ToState != null ? t.ToState.Name : "");
                                TreeNode tNode = wfNode.Nodes.Add(newTrans.ToString());
                                tNode.Tag = newTrans;
                                if (curTransitionsIDs.Contains(t.ID))
                                {
                                    // Raises AfterCheck, which expands the workflow node, so
                                    // pre-checked transitions are visible.
                                    tNode.Checked = true;
                                }
                            }
                        }
                    }
                }

                // Runs once the tree is fully built, because only nodes that already have children
                // lose their checkbox.
                fnHideParentCheckBoxes(tvTransitions);
            }
            catch (COMException EX)
            {
                MessageBox.Show("Vault read error: " + EX.ErrorCode.ToString("x") + "\r\n" + EX.Message);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        private void cmbVaults_SelectedIndexChanged(object sender, EventArgs e)
        {
            fnFillTreeView();
        }

        #endregion

        /// <summary>
        /// The button's DialogResult is OK, so the form reports OK as it closes.
        /// </summary>
        private void btnStart_Click(object sender, EventArgs e)
        {
            watchingTransitions.Clear();
            tvTransitions.Nodes.Cast<TreeNode>()
                .ToList()
                .ForEach(node => fnGetCheckedTreeNodes(node, ref watchingTransitions));
            Close();
        }

        /// <summary>
        /// Looks only at the direct children of node, which is enough for the two-level tree built
        /// by fnFillTreeView.
        /// </summary>
        void fnGetCheckedTreeNodes(TreeNode node, ref List<Transition> checkedTransitions)
        {
            if (node.Nodes.Count > 0)
            {
                foreach (TreeNode item in node.Nodes)
                {
                    if (item.Checked == true)
                    {
                        checkedTransitions.Add((Transition)item.Tag);
                    }
                }
            }
        }

        private void tvTransitions_AfterCheck(object sender, TreeViewEventArgs e)
        {
            // Parent is null for a top-level node, whose checkbox Mono still shows after
            // fnHideParentCheckBoxes.
            e.Node.Parent?.Expand();
        }
    }
}
