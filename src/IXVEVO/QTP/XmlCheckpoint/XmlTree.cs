/*
 * Extends UltraTree with copy, cut and paste methods that raise the control's own Before/After
 * events, and wraps the base handling of the Multiply key in an expand-all mode. For that key it
 * may first ask for confirmation on a large tree. It then stops painting, shows a wait cursor on
 * the host's parent form, hides the expansion indicators and sets IsExpandAll, and restores each
 * of these afterwards. NumberOfNodes is only read here.
 */
using System;
using System.Windows.Forms;

using Infragistics.Win.UltraWinTree;

using Dorvevia.QTP.NetUtils;

using Infragistics.Win;

namespace IXVEVO.QTP.XmlCheckpoint
{
    public class XmlTree : UltraTree
    {
        private bool m_is_expand_all;
        /// <summary>
        /// Holds the indicator setting saved before expand-all so it can be restored afterwards.
        /// </summary>
        protected ShowExpansionIndicator m_expansion_indicator;
        protected Cursor m_current_cursor;
        protected UserControl m_host_control;
        private UInt32 m_number_of_nodes;
        /// <summary>
        /// Loaded on the first confirmation and shared by every instance.
        /// </summary>
        static private string s_warning = null;
        static private string s_caption = null;
        static private readonly string s_string_res = "Dorvevia.QTP.XmlEditor.Resources.Strings";

        /// <summary>
        /// The host's ParentForm must be non-null whenever Multiply is handled, since its cursor is
        /// swapped.
        /// </summary>
        public XmlTree(UserControl host_control)
            :
            base()
        {

            m_host_control = host_control;
            m_expansion_indicator = ShowExpansionIndicator.Default;
        }



        internal bool IsExpandAll
        {
            get { return m_is_expand_all; }
            set { m_is_expand_all = value; }
        }

        internal UInt32 NumberOfNodes
        {
            get { return m_number_of_nodes; }
            set { m_number_of_nodes = value; }
        }

        /// <summary>
        /// Copy, cut and paste for the editor's buttons and menu items, as the keys do them: copy
        /// and cut raise BeforeCopy / BeforeCut with the selected nodes; paste raises BeforePaste
        /// into the first selected node and, when no handler cancelled it, AfterPaste.
        /// </summary>
        public void CopySelectedNodes()
        {
            // With nothing selected, no event is raised.
            if (SelectedNodes.Count > 0)
                OnBeforeCopy(new BeforeCopyEventArgs(SelectedNodes));
        }

        public void CutSelectedNodes()
        {
            if (SelectedNodes.Count > 0)
                OnBeforeCut(new BeforeCutEventArgs(SelectedNodes));
        }

        public void PasteNodes()
        {
            if (SelectedNodes.Count == 0)
                return;
            // Only the first selected node is the paste target.
            BeforePasteEventArgs e = new BeforePasteEventArgs(SelectedNodes[0]);
            OnBeforePaste(e);
            // A BeforePaste handler that sets Cancel suppresses AfterPaste.
            if (!e.Cancel)
                OnAfterPaste(new AfterPasteEventArgs(SelectedNodes[0]));
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Multiply)
            {
                UltraTreeNode active_node = this.ActiveNode;
                // These early returns also keep the key from the base handler, so Multiply does
                // nothing here.
                if (active_node == null)
                {
                    return;
                }
                if (active_node.Expanded)
                {
                    return;
                }

                // warning dialog   
                int node_level = active_node.Level;
                // For example, with 1500 nodes and the active node at level 2 the prompt appears;
                // with exactly 1000 nodes, or at level 4, it does not.
                if (NumberOfNodes > 1000u && node_level >= 0 && node_level < 4)
                {
                    // Both strings are reloaded if either is empty.
                    if (string.IsNullOrEmpty(s_warning) || string.IsNullOrEmpty(s_caption))
                    {
                        s_warning = StringTable.Get(s_string_res, "WARNING_TREE_EXPAND");
                        s_caption = StringTable.Get(s_string_res, "CAPTION_CONFIRM");
                    }

                    System.Windows.Forms.DialogResult res = System.Windows.Forms.MessageBox.Show(s_warning, s_caption, System.Windows.Forms.MessageBoxButtons.OKCancel, System.Windows.Forms.MessageBoxIcon.Warning);
                    if (res != System.Windows.Forms.DialogResult.OK)
                    {
                        // Returning here changes no state and skips the base handler.
                        return;
                    }
                }
                
                // Each setting is saved before it is changed, so the block below can restore it.
                this.BeginUpdate();
                m_current_cursor = m_host_control.ParentForm.Cursor;
                m_host_control.ParentForm.Cursor = Cursors.WaitCursor;
                m_expansion_indicator = this.Nodes.Override.ShowExpansionIndicator;
                this.Nodes.Override.ShowExpansionIndicator = ShowExpansionIndicator.Never;
                IsExpandAll = true;
            }
            // Exceptions are swallowed so the restore below still runs.
            try
            {
                base.OnKeyDown(e);
            }
            catch (Exception)
            {
            }
            
            // Only the Multiply path that got past the early returns reaches this point, so the
            // restore matches the setup.
            if (e.KeyCode == Keys.Multiply)
            {
                IsExpandAll = false;
                this.Nodes.Override.ShowExpansionIndicator = m_expansion_indicator;
                m_host_control.ParentForm.Cursor = m_current_cursor;
                this.EndUpdate();
            }


        }

    }
}
