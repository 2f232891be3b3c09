// Stand-in for the commercial UI component library's tree (namespace Infragistics.Win.UltraWinTree),
// built on the WinForms TreeView. Only the members the plug-in calls. Node data, check boxes,
// multi-selection, the active node and the tree events work for real; Sort, SelectionType and the
// Allow* flags of Override are stored (Allow* gate the Delete / Ctrl+C / Ctrl+X / Ctrl+V keys), looks
// are applied where the TreeView can show them.
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTree
{
    public enum ShowExpansionIndicator { Default, Never, CheckOnExpand }
    public enum NodeStyle { Default, CheckBox }
    public enum SelectType { None }
    public enum SortType { Descending }

    public delegate void BeforeCheckEventHandler(object sender, BeforeCheckEventArgs e);
    public delegate void AfterNodeChangedEventHandler(object sender, NodeEventArgs e);
    public delegate void AfterNodeSelectEventHandler(object sender, SelectEventArgs e);
    public delegate void BeforeNodeChangedEventHandler(object sender, CancelableNodeEventArgs e);
    public delegate void BeforeNodeDeleteChangedEventHandler(object sender, BeforeNodesDeletedEventArgs e);
    public delegate void BeforeCopyEventHandler(object sender, BeforeCopyEventArgs e);
    public delegate void BeforeCutEventHandler(object sender, BeforeCutEventArgs e);
    public delegate void BeforePasteEventHandler(object sender, BeforePasteEventArgs e);
    public delegate void AfterPasteEventHandler(object sender, AfterPasteEventArgs e);

    public class NodeEventArgs : EventArgs
    {
        public NodeEventArgs(UltraTreeNode node) { TreeNode = node; }
        public UltraTreeNode TreeNode { get; private set; }
    }

    public class CancelableNodeEventArgs : CancelEventArgs
    {
        public CancelableNodeEventArgs(UltraTreeNode node) { TreeNode = node; }
        public UltraTreeNode TreeNode { get; private set; }
    }

    public class BeforeCheckEventArgs : CancelableNodeEventArgs
    {
        public BeforeCheckEventArgs(UltraTreeNode node, CheckState newValue) : base(node) { NewValue = newValue; }
        public CheckState NewValue { get; private set; }
    }

    public class SelectEventArgs : EventArgs
    {
        public SelectEventArgs(SelectedNodesCollection newSelections) { NewSelections = newSelections; }
        public SelectedNodesCollection NewSelections { get; private set; }
    }

    public class BeforeNodesDeletedEventArgs : CancelEventArgs
    {
        public BeforeNodesDeletedEventArgs(UltraTreeNode[] nodes) { Nodes = nodes; DisplayPromptMsg = true; }
        public UltraTreeNode[] Nodes { get; private set; }
        /// <summary>When still true after the handlers, the tree asks the user before deleting.</summary>
        public bool DisplayPromptMsg { get; set; }
    }

    /// <summary>Nodes holds a copy of the collection given, so it stays as it was when the event came.</summary>
    public class BeforeCopyEventArgs : CancelEventArgs
    {
        public BeforeCopyEventArgs(SelectedNodesCollection nodes) { Nodes = new SelectedNodesCollection(nodes.Cast<UltraTreeNode>()); }
        public SelectedNodesCollection Nodes { get; private set; }
    }

    public class BeforeCutEventArgs : BeforeCopyEventArgs
    {
        public BeforeCutEventArgs(SelectedNodesCollection nodes) : base(nodes) { }
    }

    public class AfterCutEventArgs : EventArgs
    {
        public SelectedNodesCollection Nodes { get; private set; }
    }

    /// <summary>ParentNode receives the paste; Nodes, the nodes the paste has put in, stay empty:
    /// nothing is pasted but by the handlers.</summary>
    public class BeforePasteEventArgs : CancelEventArgs
    {
        public BeforePasteEventArgs(UltraTreeNode parentNode) { ParentNode = parentNode; Nodes = new UltraTreeNode[0]; }
        public UltraTreeNode ParentNode { get; private set; }
        public UltraTreeNode[] Nodes { get; private set; }
    }

    public class AfterPasteEventArgs : EventArgs
    {
        public AfterPasteEventArgs(UltraTreeNode parentNode) { }
    }

    /// <summary>Settings of a tree, a node or a node collection; Changed tells the owner to redraw.</summary>
    public class Override
    {
        Appearance m_nodeAppearance;
        NodeStyle m_nodeStyle;
        DefaultableBoolean m_labelEdit;
        ShowExpansionIndicator m_indicator;

        internal event EventHandler Changed;
        void Fire(object sender, EventArgs e) { if (Changed != null) Changed(this, EventArgs.Empty); }

        public DefaultableBoolean AllowCopy { get; set; }
        public DefaultableBoolean AllowCut { get; set; }
        public DefaultableBoolean AllowDelete { get; set; }
        public DefaultableBoolean AllowPaste { get; set; }
        public SelectType SelectionType { get; set; }
        /// <summary>
        /// Sort and SelectionType are only stored in this stub. Nodes keep the order they were
        /// added in, and selection follows UltraTree's click rules whatever SelectionType holds. In
        /// the library Sort orders sibling nodes, and SelectionType None turns selection off.
        /// </summary>
        public SortType Sort { get; set; }
        public DefaultableBoolean LabelEdit { get { return m_labelEdit; } set { m_labelEdit = value; Fire(this, null); } }
        public NodeStyle NodeStyle { get { return m_nodeStyle; } set { m_nodeStyle = value; Fire(this, null); } }
        public ShowExpansionIndicator ShowExpansionIndicator { get { return m_indicator; } set { m_indicator = value; Fire(this, null); } }

        internal bool HasNodeAppearance { get { return m_nodeAppearance != null; } }
        public Appearance NodeAppearance
        {
            get { if (m_nodeAppearance == null) NodeAppearance = new Appearance(); return m_nodeAppearance; }
            set
            {
                if (m_nodeAppearance != null) m_nodeAppearance.Changed -= Fire;
                m_nodeAppearance = value;
                if (value != null) value.Changed += Fire;
                Fire(this, null);
            }
        }
    }

    /// <summary>A tree node. Expanded, Selected and CheckedState raise the tree's events when changed.</summary>
    public class UltraTreeNode : TreeNode
    {
        TreeNodesCollection m_nodes;
        Override m_override;
        internal CheckState m_check;
        internal bool m_selected, m_expandChecked;

        /// <summary>
        /// Nodes can be created here only through TreeNodesCollection.Add or Insert, since this
        /// constructor is internal, while the library's UltraTreeNode has public constructors, so a
        /// node can be built first and added later.
        /// </summary>
        internal UltraTreeNode(string text) : base(text) { }

        internal UltraTree Tree { get { return TreeView as UltraTree; } }
        public object DataKey { get; set; }
        public new UltraTreeNode Parent { get { return base.Parent as UltraTreeNode; } }
        public new TreeNodesCollection Nodes { get { return m_nodes ?? (m_nodes = new TreeNodesCollection(base.Nodes)); } }

        public Override Override
        {
            get
            {
                if (m_override == null)
                {
                    m_override = new Override();
                    m_override.Changed += delegate { ApplyLook(); };
                }
                return m_override;
            }
        }

        public bool Expanded
        {
            get { return IsExpanded; }
            set
            {
                if (value == IsExpanded) return;
                if (Tree != null) Tree.SetExpanded(this, value);
                else if (value) Expand(); else Collapse();
            }
        }

        public bool Selected
        {
            get { return m_selected; }
            set { if (Tree != null) Tree.SetSelected(this, value, false); }
        }

        public CheckState CheckedState
        {
            get { return m_check; }
            set
            {
                if (value == m_check) return;
                if (Tree != null) Tree.ChangeCheck(this, value);
                else SetCheck(value);
            }
        }

        internal void SetCheck(CheckState state)
        {
            m_check = state;
            UltraTree tree = Tree;
            if (tree != null) tree.m_quietCheck++;
            try { base.Checked = state != CheckState.Unchecked; }
            finally { if (tree != null) tree.m_quietCheck--; }
        }

        public new void Remove()
        {
            UltraTree tree = Tree;
            if (tree == null) { base.Remove(); return; }
            tree.Forget(this);
            tree.m_quietSelect++;
            try { base.Remove(); }
            finally { tree.m_quietSelect--; }
        }

        public new int GetNodeCount(bool includeSubTrees)
        {
            int n = Nodes.Count;
            if (includeSubTrees) foreach (UltraTreeNode c in Nodes) n += c.GetNodeCount(true);
            return n;
        }

        /// <summary>
        /// includeChildren is ignored: only the node itself is scrolled into view. In the library a
        /// true value also scrolls so that the node's child nodes show.
        /// </summary>
        public void BringIntoView(bool includeChildren) { EnsureVisible(); }

        internal bool IsUnder(UltraTreeNode ancestor)
        {
            for (UltraTreeNode p = Parent; p != null; p = p.Parent) if (p == ancestor) return true;
            return false;
        }

        /// <summary>Shows the node's appearance, selection and expansion indicator.</summary>
        internal void ApplyLook()
        {
            Appearance a = m_override != null && m_override.HasNodeAppearance ? m_override.NodeAppearance : null;
            if (a != null && a.Image is int)
                ImageIndex = SelectedImageIndex = (int)a.Image;
            if (a != null && TreeView != null)
                NodeFont = a.FontData.ToFont(TreeView.Font);
            BackColor = m_selected ? SystemColors.Highlight : (a != null ? a.BackColor : Color.Empty);
            ForeColor = m_selected ? SystemColors.HighlightText : (a != null ? a.ForeColor : Color.Empty);
            // A node that may have children shows the indicator through a placeholder child until
            // its first expansion looks for them (ShowExpansionIndicator.CheckOnExpand).
            if (m_override != null && m_override.ShowExpansionIndicator == ShowExpansionIndicator.CheckOnExpand
                && !m_expandChecked && base.Nodes.Count == 0)
                base.Nodes.Add(new TreeNode());
        }

        /// <summary>Drops the placeholder child before the first expansion looks for children.</summary>
        internal void CheckOnExpand()
        {
            m_expandChecked = true;
            Nodes.DropPlaceholder();
        }
    }

    /// <summary>A node's (or the tree's) child nodes.</summary>
    public class TreeNodesCollection : IEnumerable
    {
        readonly TreeNodeCollection m_inner;
        Override m_override;

        internal TreeNodesCollection(TreeNodeCollection inner) { m_inner = inner; }

        internal void DropPlaceholder()
        {
            if (m_inner.Count == 1 && !(m_inner[0] is UltraTreeNode)) m_inner.RemoveAt(0);
        }

        public int Count { get { return m_inner.Count == 1 && !(m_inner[0] is UltraTreeNode) ? 0 : m_inner.Count; } }
        public UltraTreeNode this[int index] { get { return (UltraTreeNode)m_inner[index]; } }
        public bool HasOverride { get { return m_override != null; } }
        public Override Override { get { return m_override ?? (m_override = new Override()); } set { m_override = value; } }

        public UltraTreeNode Add() { return Add(null, ""); }
        public UltraTreeNode Add(string key, string text) { return Insert(Count, key, text); }

        /// <summary>An index past the end appends.</summary>
        public UltraTreeNode Insert(int index, string key, string text)
        {
            DropPlaceholder();
            // The key argument is dropped, so the node gets no key and a repeated key is accepted.
            // In the library the key is stored on the node, and a key already used in the tree
            // throws.
            UltraTreeNode node = new UltraTreeNode(text);
            m_inner.Insert(Math.Max(0, Math.Min(index, m_inner.Count)), node);
            node.ApplyLook();
            return node;
        }

        public void Remove(UltraTreeNode node) { if (m_inner.Contains(node)) node.Remove(); }

        public void Clear() { foreach (UltraTreeNode n in this) n.Remove(); m_inner.Clear(); }

        public IEnumerator GetEnumerator() { return m_inner.OfType<UltraTreeNode>().ToArray().GetEnumerator(); }
    }

    /// <summary>Selected nodes in the order they were selected. Enumerates over a copy, so the
    /// nodes can be removed while looping.</summary>
    public class SelectedNodesCollection : IEnumerable
    {
        readonly ArrayList m_list = new ArrayList();

        internal SelectedNodesCollection() { }
        internal SelectedNodesCollection(System.Collections.Generic.IEnumerable<UltraTreeNode> nodes) { foreach (UltraTreeNode n in nodes) m_list.Add(n); }

        public int Count { get { return m_list.Count; } }
        public UltraTreeNode this[int index] { get { return (UltraTreeNode)m_list[index]; } }
        public object GetItem(int index) { return m_list[index]; }
        public object[] All { get { return m_list.ToArray(); } }
        public IEnumerator GetEnumerator() { return m_list.ToArray().GetEnumerator(); }

        internal void AddNode(UltraTreeNode node) { m_list.Add(node); }
        internal void RemoveNode(UltraTreeNode node) { m_list.Remove(node); }

        /// <summary>Deselects every node (raising the tree's AfterSelect when the selection changes).</summary>
        public void Clear()
        {
            UltraTree tree = Count > 0 ? this[0].Tree : null;
            foreach (UltraTreeNode n in this) { n.m_selected = false; n.ApplyLook(); }
            m_list.Clear();
            if (tree != null) tree.RaiseAfterSelect();
        }
    }

    /// <summary>
    /// The tree. A click or arrow key activates and selects a node (Ctrl+click adds a sibling to
    /// the selection); code does the same through ActiveNode
    /// and node.Selected (which replaces the selection). Numpad * expands the active node's whole
    /// subtree, Delete deletes the selected nodes (BeforeDelete first), Ctrl+C / Ctrl+X / Ctrl+V raise
    /// BeforeCopy / BeforeCut / BeforePaste (+ AfterPaste), each when Override allows it.
    /// </summary>
    public class UltraTree : TreeView, ISupportInitialize
    {
        readonly TreeNodesCollection m_nodes;
        readonly SelectedNodesCollection m_selected = new SelectedNodesCollection();
        readonly AppearancesCollection m_appearances = new AppearancesCollection();
        Override m_override;
        UltraTreeNode m_active;
        internal int m_quietSelect, m_quietCheck, m_quietExpand;

        public UltraTree()
        {
            m_nodes = new TreeNodesCollection(base.Nodes);
            Override = new Override();
        }

        public new event BeforeCheckEventHandler BeforeCheck;
        public new event AfterNodeChangedEventHandler AfterCheck;
        public new event AfterNodeSelectEventHandler AfterSelect;
        public new event BeforeNodeChangedEventHandler BeforeExpand;
        public new event AfterNodeChangedEventHandler AfterExpand;
        public event BeforeNodeChangedEventHandler BeforeActivate;
        public event BeforeNodeDeleteChangedEventHandler BeforeDelete;
        public event BeforeCopyEventHandler BeforeCopy;
        public event BeforeCutEventHandler BeforeCut;
        public event BeforePasteEventHandler BeforePaste;
        public event AfterPasteEventHandler AfterPaste;

        protected virtual void OnBeforeCopy(BeforeCopyEventArgs e) { if (BeforeCopy != null) BeforeCopy(this, e); }
        protected virtual void OnBeforeCut(BeforeCutEventArgs e) { if (BeforeCut != null) BeforeCut(this, e); }
        protected virtual void OnBeforePaste(BeforePasteEventArgs e) { if (BeforePaste != null) BeforePaste(this, e); }
        protected virtual void OnAfterPaste(AfterPasteEventArgs e) { if (AfterPaste != null) AfterPaste(this, e); }

        public new TreeNodesCollection Nodes { get { return m_nodes; } }
        public SelectedNodesCollection SelectedNodes { get { return m_selected; } }
        public AppearancesCollection Appearances { get { return m_appearances; } }

        /// <summary>
        /// This hides the TreeView's BorderStyle and only stores the value, so the control's border
        /// never changes. The library draws the border in the chosen style.
        /// </summary>
        public new UIElementBorderStyle BorderStyle { get; set; }

        public Override Override
        {
            get { return m_override; }
            set
            {
                if (m_override != null) m_override.Changed -= ApplyOverride;
                m_override = value ?? new Override();
                m_override.Changed += ApplyOverride;
                ApplyOverride(this, EventArgs.Empty);
            }
        }

        void ApplyOverride(object sender, EventArgs e)
        {
            LabelEdit = m_override.LabelEdit == DefaultableBoolean.True;
            CheckBoxes = m_override.NodeStyle == NodeStyle.CheckBox;
            short alpha = m_override.HasNodeAppearance ? m_override.NodeAppearance.AlphaLevel : (short)0;
            base.ForeColor = alpha > 0 && alpha < 255 ? SystemColors.GrayText : SystemColors.WindowText;
        }

        /// <summary>The node with the focus; setting it raises BeforeActivate (cancelable).</summary>
        public UltraTreeNode ActiveNode
        {
            get { return m_active; }
            set
            {
                if (value == m_active) return;
                if (value != null)
                {
                    CancelableNodeEventArgs e = new CancelableNodeEventArgs(value);
                    BeforeActivate?.Invoke(this, e);
                    if (e.Cancel) return;
                }
                m_active = value;
                m_quietSelect++;
                try { SelectedNode = value; }
                finally { m_quietSelect--; }
            }
        }

        public UltraTreeNode GetNodeFromPoint(int x, int y) { return GetNodeAt(x, y) as UltraTreeNode; }

        public void BeginInit() { }
        public void EndInit() { }

        internal void RaiseAfterSelect() { AfterSelect?.Invoke(this, new SelectEventArgs(new SelectedNodesCollection(m_selected.Cast<UltraTreeNode>()))); }

        /// <summary>Selects or deselects a node and raises AfterSelect when the selection changed.
        /// Without extend the node replaces the selection; with it the node joins the selection when
        /// it is a sibling of the nodes already selected.</summary>
        internal void SetSelected(UltraTreeNode node, bool value, bool extend)
        {
            if (value)
            {
                if (node.m_selected && (extend || m_selected.Count == 1)) return;
                if (!extend || (m_selected.Count > 0 && m_selected[0].Parent != node.Parent))
                    foreach (UltraTreeNode n in m_selected) { m_selected.RemoveNode(n); n.m_selected = false; n.ApplyLook(); }
                if (!node.m_selected) m_selected.AddNode(node);
                // The TreeView's own selected node follows, as a click on that node raises no selection.
                if (!extend && SelectedNode != node) { m_quietSelect++; try { SelectedNode = node; } finally { m_quietSelect--; } }
            }
            else
            {
                if (!node.m_selected) return;
                m_selected.RemoveNode(node);
            }
            node.m_selected = value;
            node.ApplyLook();
            RaiseAfterSelect();
        }

        internal void ChangeCheck(UltraTreeNode node, CheckState value)
        {
            BeforeCheckEventArgs e = new BeforeCheckEventArgs(node, value);
            BeforeCheck?.Invoke(this, e);
            if (e.Cancel) return;
            node.SetCheck(value);
            AfterCheck?.Invoke(this, new NodeEventArgs(node));
        }

        internal void SetExpanded(UltraTreeNode node, bool value)
        {
            if (value)
            {
                node.CheckOnExpand();
                CancelableNodeEventArgs e = new CancelableNodeEventArgs(node);
                BeforeExpand?.Invoke(this, e);
                if (e.Cancel) return;
            }
            m_quietExpand++;
            try { if (value) node.Expand(); else node.Collapse(); }
            finally { m_quietExpand--; }
            if (value) AfterExpand?.Invoke(this, new NodeEventArgs(node));
        }

        /// <summary>Drops a node that is being removed (and its subtree) from the selection and the focus.</summary>
        internal void Forget(UltraTreeNode node)
        {
            foreach (UltraTreeNode n in m_selected)
                if (n == node || n.IsUnder(node)) { m_selected.RemoveNode(n); n.m_selected = false; n.ApplyLook(); }
            if (m_active != null && (m_active == node || m_active.IsUnder(node))) m_active = null;
        }

        void ExpandAll(UltraTreeNode node)
        {
            node.Expanded = true;
            foreach (UltraTreeNode child in node.Nodes) ExpandAll(child);
        }

        bool Allows(DefaultableBoolean flag) { return flag == DefaultableBoolean.True; }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            UltraTreeNode first = m_selected.Count > 0 ? m_selected[0] : null;
            if (e.KeyCode == Keys.Multiply && m_active != null)
                ExpandAll(m_active);
            else if (e.KeyCode == Keys.Delete && first != null && Allows(m_override.AllowDelete))
            {
                BeforeNodesDeletedEventArgs d = new BeforeNodesDeletedEventArgs(m_selected.Cast<UltraTreeNode>().ToArray());
                BeforeDelete?.Invoke(this, d);
                if (!d.Cancel && (!d.DisplayPromptMsg || MessageBox.Show(this, "Delete the selected nodes?", Text,
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes))
                    foreach (UltraTreeNode n in d.Nodes) if (n.TreeView == this) n.Remove();
            }
            else if (e.Control && e.KeyCode == Keys.C && first != null && Allows(m_override.AllowCopy))
                OnBeforeCopy(new BeforeCopyEventArgs(m_selected));
            else if (e.Control && e.KeyCode == Keys.X && first != null && Allows(m_override.AllowCut))
                OnBeforeCut(new BeforeCutEventArgs(m_selected));
            else if (e.Control && e.KeyCode == Keys.V && first != null && Allows(m_override.AllowPaste))
            {
                BeforePasteEventArgs p = new BeforePasteEventArgs(first);
                OnBeforePaste(p);
                if (!p.Cancel) OnAfterPaste(new AfterPasteEventArgs(first));
            }
            else
            {
                base.OnKeyDown(e);
                return;
            }
            e.Handled = true;
            base.OnKeyDown(e);
        }

        // The TreeView's own events, from the user's clicks and keys, become the tree's events.
        protected override void OnBeforeSelect(TreeViewCancelEventArgs e)
        {
            base.OnBeforeSelect(e);
            UltraTreeNode node = e.Node as UltraTreeNode;
            if (m_quietSelect > 0 || e.Cancel) return;
            if (node == null) { e.Cancel = true; return; }
            CancelableNodeEventArgs a = new CancelableNodeEventArgs(node);
            BeforeActivate?.Invoke(this, a);
            e.Cancel = a.Cancel;
        }

        protected override void OnAfterSelect(TreeViewEventArgs e)
        {
            base.OnAfterSelect(e);
            UltraTreeNode node = e.Node as UltraTreeNode;
            if (m_quietSelect > 0 || node == null) return;
            m_active = node;
            bool extend = (ModifierKeys & Keys.Control) != 0;
            SetSelected(node, !(extend && node.m_selected), extend);
        }

        protected override void OnBeforeExpand(TreeViewCancelEventArgs e)
        {
            base.OnBeforeExpand(e);
            UltraTreeNode node = e.Node as UltraTreeNode;
            if (m_quietExpand > 0 || e.Cancel || node == null) return;
            node.CheckOnExpand();
            CancelableNodeEventArgs a = new CancelableNodeEventArgs(node);
            BeforeExpand?.Invoke(this, a);
            e.Cancel = a.Cancel;
        }

        protected override void OnAfterExpand(TreeViewEventArgs e)
        {
            base.OnAfterExpand(e);
            if (m_quietExpand == 0 && e.Node is UltraTreeNode) AfterExpand?.Invoke(this, new NodeEventArgs((UltraTreeNode)e.Node));
        }

        protected override void OnBeforeCheck(TreeViewCancelEventArgs e)
        {
            base.OnBeforeCheck(e);
            UltraTreeNode node = e.Node as UltraTreeNode;
            if (m_quietCheck > 0 || e.Cancel || node == null) return;
            BeforeCheckEventArgs a = new BeforeCheckEventArgs(node, node.CheckedState == CheckState.Checked ? CheckState.Unchecked : CheckState.Checked);
            BeforeCheck?.Invoke(this, a);
            e.Cancel = a.Cancel;
            if (!a.Cancel) node.m_check = a.NewValue;
        }

        protected override void OnAfterCheck(TreeViewEventArgs e)
        {
            base.OnAfterCheck(e);
            if (m_quietCheck == 0 && e.Node is UltraTreeNode) AfterCheck?.Invoke(this, new NodeEventArgs((UltraTreeNode)e.Node));
        }
    }
}
