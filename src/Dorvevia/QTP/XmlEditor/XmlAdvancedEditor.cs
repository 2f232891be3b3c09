using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinTree;
using Dorvevia.QTP.NetUtils;
using QTGridParamLib;
using QTParamCtlLib;
using XMLDataIfsLib;
using XMLExtendedDataIfsLib;
using ExposeInterfacesLib;
using System.Resources;

namespace Dorvevia.QTP.XmlEditor
{
    /// <summary>
    /// Editor for XML Advanced schema. the control is derived from XmlEditorTree.
    /// Advanced editor includes the standard editor functionality plus more abilities 
    /// that fit the advanced schema. For example ability to change the resolution
    ///from element to topology, check attributes and childs number etc. 
    /// </summary>
    [Designer("Dorvevia.QTP.XmlEditor.XmlEditorTree", typeof(System.ComponentModel.Design.IDesigner))]
    public class XmlAdvancedEditor : XmlEditorTree
    {
        #region Private Data Member

        private const string strRes = "Dorvevia.QTP.XmlEditor.Resources.Strings";

        // The standard name of a child will be replaced in advanced with "Any Child"
        // Since standard should be standard between the editors
        private const string m_strAnyChildHardcoded = "Any Child";

        protected System.Windows.Forms.Panel pnlExtended;

        protected System.Windows.Forms.CheckBox chkAttrNum;
        protected System.Windows.Forms.CheckBox chkChildNum;
        protected System.Windows.Forms.NumericUpDown numChildNum;
        protected System.Windows.Forms.ComboBox cmbChildType;

        private System.ComponentModel.IContainer components;

        private bool m_bIsOutput;

        /// <summary>
        /// Delegate for raising event when node values have changed
        /// </summary>
        /// <param name="tagNode">The updated node</param>
        /// <param name="bCheckAttrNum">New value for check attributes number</param>
        /// <param name="bCheckChildNum">New value for check childs number</param>
        /// <param name="iChildNum">New number of child value</param>
        /// <param name="sChildType">New child type</param>
        internal delegate void CheckFlagsChangedHandler(IXMLTagData tagNode, bool bCheckAttrNum, bool bCheckChildNum, int iChildNum, string sChildType);
        internal event CheckFlagsChangedHandler CheckFlagsChanged;

        private XmlEditorAdvancedController m_AdvCtrl;

        private bool m_bSelectedBySync;
        private XmlAdvancedEditor m_otherXmlEditor;

        #endregion

        #region Properties and consts

        /// <summary>
        /// The name of the hard coded child name 
        /// Will be used to set attribute in Data object
        /// </summary>
        public static string AnyChildStr
        {
            get
            {
                // The fixed, non-localized name stored in the data for "any child". The UI shows
                // the localized string in its place.
                return m_strAnyChildHardcoded;
            }
        }

        #endregion

        #region C'tor

        public XmlAdvancedEditor()
        {
            this.InitializeComponent();

            // Init members
            // Init advanced resolution drop down values
            ResourceManager resManager = new ResourceManager(typeof(XmlEditorTree));        

            // Add panel for extended data
            this.pnlExtended = new System.Windows.Forms.Panel();
            this.pnlExtended.SuspendLayout();
            
            // Add check attribute number checkbox
            this.chkAttrNum = new System.Windows.Forms.CheckBox();
            this.chkAttrNum.Name = "chkAttrNum";
            this.chkAttrNum.Height = 17;
            this.chkAttrNum.Width = this.AttributesGrid.Width - 16;
            this.chkAttrNum.Text = StringTable.Get(strRes, "ADV_EDITOR_ATTRIBUTES_CHECK");
            this.chkAttrNum.Location = new Point(8, 8);
            this.chkAttrNum.TextAlign = ContentAlignment.TopLeft;
            this.chkAttrNum.CheckAlign = ContentAlignment.TopLeft;
            this.chkAttrNum.Click += new System.EventHandler(this.chkAttrNum_Click);
            this.chkAttrNum.TabIndex = this.AttributesGrid.TabIndex + 1;

            // Add check child nodes checkbox
            this.chkChildNum = new System.Windows.Forms.CheckBox();
            this.chkChildNum.Name = "chkChildNum";
            this.chkChildNum.Height = 34;
            this.chkChildNum.Width = this.AttributesGrid.Width - 16;
            this.chkChildNum.Text = StringTable.Get(strRes, "ADV_EDITOR_CHILD_CHECK");
            // The check box sits 8 pixels under the first one. 8 + 17 + 8 gives Y = 33.
            this.chkChildNum.Location = new System.Drawing.Point(this.chkAttrNum.Location.X, this.chkAttrNum.Location.Y + this.chkAttrNum.Height + 8);
            this.chkChildNum.TextAlign = ContentAlignment.TopLeft;
            this.chkChildNum.CheckAlign = ContentAlignment.TopLeft;
            this.chkChildNum.Click += new System.EventHandler(this.chkChildNum_Click);
            this.chkChildNum.TabIndex = this.chkAttrNum.TabIndex + 1;

            // Add numeric text field for number of childs
            this.numChildNum = new System.Windows.Forms.NumericUpDown();
            this.numChildNum.Minimum = 0;
            // Upper limit for the child count. It grows when a loaded count does not fit.
            this.numChildNum.Maximum = 100000;
            this.numChildNum.Name = "numChildNum";
            // Left: Mono draws right-aligned text under the spin buttons, where it cannot be seen.
            this.numChildNum.TextAlign = HorizontalAlignment.Left;
            this.numChildNum.Height = 17;
            this.numChildNum.Width = 60;
            // Indented 20 pixels under the child check box. 33 + 34 + 8 gives Y = 75, X = 28.
            this.numChildNum.Location = new System.Drawing.Point(this.chkChildNum.Location.X + 20, this.chkChildNum.Location.Y + this.chkChildNum.Height + 8);
            this.numChildNum.ValueChanged += new System.EventHandler(this.numChildNum_ValueChanged);
            this.numChildNum.TabIndex = this.chkChildNum.TabIndex + 1;

            // Add combo-box for child types
            this.cmbChildType = new System.Windows.Forms.ComboBox();
            this.cmbChildType.Name = "cmbChildType";
            this.cmbChildType.Height = 21;
            // Fills the rest of the grid width after the numeric field. For a grid 300 pixels
            // wide: 300 - 60 - 28 - 16 = 196.
            this.cmbChildType.Width = this.AttributesGrid.Width - this.numChildNum.Width - this.numChildNum.Location.X - 16;
            this.cmbChildType.Items.Add(StringTable.Get(strRes, "ADV_EDITOR_ANY_CHILD"));
            this.cmbChildType.Location = new System.Drawing.Point(this.numChildNum.Location.X + this.numChildNum.Width + 8, this.numChildNum.Location.Y);
            this.cmbChildType.TextChanged += new System.EventHandler(this.cmbChildType_TextChanged);
            this.cmbChildType.TabIndex = this.numChildNum.TabIndex + 1;

            // Add all components
            this.pnlExtended.Name = "pnlExtended";
            this.pnlExtended.Dock = DockStyle.Bottom;
            // The panel just fits its controls. The combo box at Y 75 with height 21 plus an 8
            // pixel margin gives 104.
            this.pnlExtended.Height = this.cmbChildType.Location.Y + this.cmbChildType.Height + 8;
            
            this.pnlExtended.Controls.Add(this.chkAttrNum);
            this.pnlExtended.Controls.Add(this.chkChildNum);
            this.pnlExtended.Controls.Add(this.numChildNum);
            this.pnlExtended.Controls.Add(this.cmbChildType);
            
            // Hidden until an element node is selected. The selection handler controls its
            // visibility.
            this.pnlExtended.Visible = false;
            this.pnlExtended.BorderStyle = BorderStyle.FixedSingle;

            // Add panel to parent component
            this.AttributesGrid.Dock = DockStyle.Fill;
            // The grid is re-added so it fills the attributes panel, with the extended panel
            // docked under it.
            this.pnlAttributes.Controls.Clear();
            this.pnlAttributes.Controls.Add(this.AttributesGrid);
            this.pnlAttributes.Controls.Add(this.pnlExtended);

            // Check need to initialize as output?
            if (this.m_bIsOutput == true)
            {
                // Force initialized as an output
                if (this.btnClearAll != null)
                    this.btnClearAll.Visible = false;
                if (this.btnSelectAll != null)
                    this.btnSelectAll.Visible = false;
            }

            this.pnlExtended.ResumeLayout();

            // Init controller
            this.m_AdvCtrl = new XmlEditorAdvancedController(this);

            this.XmlTreeView.AfterCheck += new AfterNodeChangedEventHandler(this.XmlTreeView_AfterCheck);
            this.AttributesGrid.AfterEnterEditMode += new EventHandler(this.AttributesGrid_AfterEnterEditMode);

            this.i_SelectedNodeChanged += new i_SelectedNodeChangedHandler(this.XmlAdvancedEditor_i_SelectedNodeChanged);
        }

        #endregion

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (this.m_otherXmlEditor != null)
                {
                    // Remove the handler added in Sync, so the other editor's tree no longer keeps
                    // a reference to this disposed control.
                    this.m_otherXmlEditor.XmlTreeView.AfterSelect -= new AfterNodeSelectEventHandler(this.AfterSelectSync);
                    this.m_otherXmlEditor = null;
                }

                if (this.components != null)
                {
                    this.components.Dispose();
                }
            }

            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }

        #region Interface Implementation

        /// <summary>
        /// Get/Set the editor in output mode or not
        /// </summary>
        [DefaultValue(false)]
        [Browsable(true)]
        [Category("Behavior")]
        [Description("Gets/Sets if parameterization should operate in Output mode.")]
        public bool IsOutput
        {
            get
            {
                return this.m_bIsOutput;
            }
            set
            {
                this.m_bIsOutput = value;

                // Check need to initialize as output?
                if (this.m_bIsOutput == true)
                {
                    // Force initialized as an output
                    if (this.btnClearAll != null)
                        this.btnClearAll.Visible = false;
                    if (this.btnSelectAll != null)
                        this.btnSelectAll.Visible = false;
                }
            }
        }

        /// <summary>
        /// The "strong" usage to save in prop-bag is Input anything else is set to output,
        /// if is Output (set by us) then we save it as output, and nothing else will be saved
        /// </summary>
        /// <returns></returns>
        protected override tagParamUsage GetUsage()
        {
 	        // Only input mode is saved as input. Output mode is saved as output.
 	        if (this.IsOutput == false)
                return tagParamUsage.paramUsageInput;
            else
                return tagParamUsage.paramUsageOutput;
        }

        internal override int GetFlag()
        {
            if (this.IsOutput == false)
                return (int)eXMLFlagsCode.eFlagParam;
            else
                return (int)eXMLFlagsCode.eFlagOutput;
        }

        protected override int GetDefaultCompareFlags()
        {
            return (int)eXMLFlagsCode.eFlagTagTxt;
        }

        internal override bool FlagUnparamAttribs()
        {
            // In output mode - do not want to unparameterize attribs
            if (this.IsOutput == true)
                return false;
            else
                return true;
        }

        #endregion

        /// <summary>
        /// The before cell activate is called after DR - means it will be called automatically even
        /// if the click was not made on the cell but by other action (Navigation for example)
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected override void AttributesGrid_BeforeCellActivate(object sender, CancelableCellEventArgs e)
        {
            // Check if in output mode
            if (this.m_bIsOutput == true)
            {
                // Use can edit only the check field
                if (e.Cell.Column.Key == "Check")
                    return;

                // Use can edit everything in Add Row
                if (e.Cell.Row.IsAddRow == false)
                {
                    // In output mode, existing rows can only be changed through the Check column.
                    // The add row remains fully editable.
                    e.Cell.Activation = Activation.Disabled;
                }
                else
                {
                    e.Cell.Activation = Activation.AllowEdit;
                }
            }
            else
            {
                base.AttributesGrid_BeforeCellActivate(sender, e);
            }
        }

        /// <summary>
        /// Opens the parameterization window for the selected cell value
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected override void AttributesGrid_ClickCellButton(object sender, CellEventArgs e)
        {
            if (this.m_bIsOutput == true)
            {
                // Check if we are in the Value column of an attribute row or the ValueOfNode cell
                if (e.Cell.Column.Key == "Value")
                {
                    // Let the base operate the parameterization
                    base.AttributesGrid_ClickCellButton(sender, e);

                    // Fix the node in case it is not always Checked
                    UltraTreeNode selNode = this.SelectedNode;
                    if (selNode != null && 
                        selNode.CheckedState != CheckState.Checked)
                    {
                        // Output parameterization of an attribute value needs its node checked, so
                        // the node is checked once the dialog has run: AfterCheck keeps the check
                        // only when an attribute is now an output value.
                        selNode.CheckedState = CheckState.Checked;
                    }
                }
                else if (e.Cell.Column.Key == "ValueOfNode")
                {
                    // Check if there are more than one selected node
                    if (this.XmlTreeView.SelectedNodes.Count != 1)
                        return;

                    UltraTreeNode selNode = this.SelectedNode;
                    if (selNode != null &&
                        selNode.CheckedState != CheckState.Checked)
                    {
                        // When the node was unchecked, checking it raises AfterCheck, which in
                        // output mode runs the parameterization itself. The base is only called
                        // when the node is already checked, so the dialog is not opened twice.
                        selNode.CheckedState = CheckState.Checked;
                    }
                    else
                        base.AttributesGrid_ClickCellButton(sender, e);
                }
            }
            else
            {
                // Handle normal conditions
                base.AttributesGrid_ClickCellButton(sender, e);
            }
        }

        void XmlAdvancedEditor_i_SelectedNodeChanged(object sender, EditorNodesEventArgs EventData)
        {
            IXMLTagData data = EventData.ItemData;
            
            if (data != null && data.type == eNodeType.NODE_TAG)
            {
                // For output wizard - should not disable fields but the check will be removed from
                // parameterized tag
                this.pnlExtended.Visible = !this.m_bIsOutput;

                // Values above zero mean the check is on. The controller stores 1 for checked and
                // 0 for unchecked.
                this.chkAttrNum.Checked = (data.GetCheckNumOfAttrs() > 0);
                this.chkChildNum.Checked = (data.GetCheckChildTags() > 0);
                // The chained assignment enables or disables both the count and the type field
                // together, following the child check box.
                this.numChildNum.Enabled = (this.cmbChildType.Enabled = this.chkChildNum.Checked);

                // Get current child values
                string sChildType = null;
                int iChildNum = 0;

                // GetChildTagsInfo fills in both values. The defaults above remain if it leaves
                // them untouched.
                data.GetChildTagsInfo(ref sChildType, ref iChildNum);
                
                try
                {
                    // NumericUpDown throws ArgumentException for a value outside Minimum and
                    // Maximum. Maximum is then doubled (or raised to the count, if more) and the
                    // count set.
                    this.numChildNum.Value = iChildNum;
                }
                catch (ArgumentException)
                {
                    this.numChildNum.Maximum = Math.Max(this.numChildNum.Maximum * 2, iChildNum);
                    this.numChildNum.Value = iChildNum;
                }

                // As described at const declaration, we override hard-coding name of "Any Child" only
                if (sChildType == m_strAnyChildHardcoded)
                    this.cmbChildType.Text = StringTable.Get(strRes, "ADV_EDITOR_ANY_CHILD");
                else
                    this.cmbChildType.Text = sChildType;

                // The list is rebuilt for every selected element. It always starts with the
                // localized "Any Child" entry.
                this.cmbChildType.Items.Clear();
                this.cmbChildType.Items.Add(StringTable.Get(strRes, "ADV_EDITOR_ANY_CHILD"));

                // Add childs names to the list
                for (int i = 0, count = data.NumOfChilds; i < count; i++)
                {
                    object pSubData = null;

                    data.GetChild(i, ref pSubData);

                    IXMLTagData subNode = pSubData as IXMLTagData;
                    if (subNode != null && subNode.XMLElemIfs != null)
                    {
                        IXMLElemIfs element = subNode.XMLElemIfs as IXMLElemIfs;

                        // Each distinct child element name is listed once, even when several
                        // children share it.
                        if (this.cmbChildType.Items.IndexOf(element.ElementName()) < 0)
                            this.cmbChildType.Items.Add(element.ElementName());
                    }
                }
            }
            else
            {
                // The panel applies only to element nodes, so it is hidden for other node types
                // and when no data is attached.
                this.pnlExtended.Visible = false;
            }
        }

        private void chkAttrNum_Click(object sender, EventArgs e)
        {
            this.RaiseEvent();
        }

        private void chkChildNum_Click(object sender, EventArgs e)
        {
            this.RaiseEvent();
            // The count and type fields are only editable while the child number check is on.
            this.numChildNum.Enabled = (this.cmbChildType.Enabled = this.chkChildNum.Checked);
        }

        private void numChildNum_ValueChanged(object sender, EventArgs e)
        {
            this.RaiseEvent();
        }

        private void cmbChildType_TextChanged(object sender, EventArgs e)
        {
            this.RaiseEvent();
        }

        private void RaiseEvent()
        {
            // The check values are written to one node only, so any other selection count is
            // reported as an error and nothing is raised.
            if (this.XmlTreeView.SelectedNodes.Count != 1)
            {
                this.HandleError(eEditorErrors.TooManyNodesSelected);
                return;
            }

            IXMLTagData tagData = this.XmlTreeView.SelectedNodes[0].Tag as IXMLTagData;

            if (this.CheckFlagsChanged != null)
                this.CheckFlagsChanged(tagData, this.chkAttrNum.Checked, this.chkChildNum.Checked, (int)this.numChildNum.Value, this.cmbChildType.Text);
        }

        #region Output Wizard
        /// <summary>
        /// Handler for selecting/deselecting nodes in the tree.
        /// In output mode - making sure nodes with atleast one parameterized
        /// attribute (in output mode) or a value that is parameterized are selected.
        /// </summary>
        /// <param name="sender">the tree</param>
        /// <param name="e">the node that has changed</param>
        private void XmlTreeView_AfterCheck(object sender, NodeEventArgs e)
        {
            // We test only on output mode
            if (this.m_bIsOutput == true &&
                e.TreeNode.CheckedState == CheckState.Checked)
            {
                IXMLTagData data = e.TreeNode.Tag as IXMLTagData;
                if (data == null)
                    return;

                if (data.type == eNodeType.NODE_TAG)
                {
                    // First, let's check if any of the attributes in this node are
                    // parameterized with output flag
                    bool bCheckAttribsFlags = false;

                    for (int i = 0, attribsCount = data.NumOfAttrs; i < attribsCount; i++)
                    {
                        object sAttr = null;
                        data.GetAttr(i, ref sAttr);

                        IXMLAttrData attr = sAttr as IXMLAttrData;

                        // Flags is a bit mask. An attribute counts when it carries the bit for the
                        // current mode, which is eFlagOutput in output mode.
                        if (attr != null && (attr.Flags & this.GetFlag()) > 0)
                        {
                            bCheckAttribsFlags = true;
                            break;
                        }
                    }

                    // In output mode an element node may only stay checked when at least one
                    // attribute is output-parameterized. Otherwise the check is undone.
                    if (bCheckAttribsFlags == false)
                    {
                        // Error
                        MessageBox.Show(StringTable.Get(strRes, "OUTPUT_NODE_EDIT_ERROR"), "QuickTest Professional", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        e.TreeNode.CheckedState = CheckState.Unchecked;
                    }
                }
                else
                {
                    // Edit value, first select the node (will trigger the node's selection event)
                    e.TreeNode.Selected = true;
                    this.XmlTreeView.ActiveNode = e.TreeNode;

                    // Make sure there is one row only in the grid
                    if (this.AttributesGrid.Rows.Count != 1 || 
                        this.AttributesGrid.Rows[0].Cells["ValueOfNode"] == null)
                    {
                        return;
                    }
                    UltraGridCell nodeValueCell = this.AttributesGrid.Rows[0].Cells["ValueOfNode"];

                    IQTParamCtl ctrl = null;
                    try
                    {
                        // Creation errors are swallowed here. A null ctrl is then reported as a
                        // general error below.
                        ctrl = Microsoft.VisualBasic.Interaction.CreateObject("Dorvevia.QTParamDlgLauncher") as IQTParamCtl;
                    }
                    catch
                    {}

                    if (ctrl == null)
                    {
                        this.HandleError(eEditorErrors.GeneralError);
                        return;
                    }

                    // Do parameterize
                    if (this.ParameterizeValue(nodeValueCell, ctrl) == false)
                    {
                        // Cancel check
                        MessageBox.Show(StringTable.Get(strRes, "OUTPUT_VALUE_EDIT_ERROR"), "QuickTest Professional", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        e.TreeNode.CheckedState = CheckState.Unchecked;
                    }
                }
            }
        }

        /// <summary>
        /// Handler after cell entered edit mode. Second part of the parameterization - open parameterization window
        /// if output check-box is corssed.
        /// </summary>
        /// <param name="sender">Grid</param>
        /// <param name="e">not in use</param>
        private void AttributesGrid_AfterEnterEditMode(object sender, EventArgs e)
        {
            // We test only on output mode
            if (this.m_bIsOutput == true)
            {
                UltraGridCell activeCell = this.AttributesGrid.ActiveCell;
                if (activeCell == null)
                    return;

                // The cell has just entered edit mode, so Value still holds the state before the
                // click. False means the box is being turned on, and only then is the
                // parameterization dialog opened.
                if (activeCell.Column.Key == "Check" && (bool)activeCell.Value == false)
                {
                    // Open parameterization window
                    IQTParamCtl ctrl = null;
                    try
                    {
                        ctrl = Microsoft.VisualBasic.Interaction.CreateObject("Dorvevia.QTParamDlgLauncher") as IQTParamCtl;
                    }
                    catch
                    {}

                    if (ctrl == null)
                    {
                        this.HandleError(eEditorErrors.GeneralError);
                        return;
                    }

                    // Now - let's get the current value of the Data
                    UltraGridRow editedRow = activeCell.Row;
                    if (this.ParameterizeAttribute(editedRow.Cells["Value"], ctrl) == false)
                    {
                        // Someone canceled, abort edit commit
                        MessageBox.Show(StringTable.Get(strRes, "OUTPUT_ATTR_EDIT_ERROR"), "QuickTest Professional", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        // When parameterization fails or is cancelled, the check box edit is
                        // rolled back, so the attribute stays unchecked.
                        activeCell.CancelUpdate();
                        return;
                    }
                    
                    // Fix the node in case it is not always Checked
                    UltraTreeNode selNode = this.SelectedNode;
                    if (selNode != null && 
                        selNode.CheckedState != CheckState.Checked)
                    {
                        // An attribute that is now output-parameterized needs its node checked.
                        // This keeps the tree consistent with the grid.
                        selNode.CheckedState = CheckState.Checked;
                    }
                }
            }
        }
        #endregion

        public override void UpdatePostLoad()
        {
            base.UpdatePostLoad();

            // The extended checks follow the editor's read-only state after loading.
            this.pnlExtended.Enabled = !this.ReadOnly;
        }

        #region Syncing code

        private void SelectNodeFromSync(UltraTreeNode node)
        {
            // Following lines will trigger an event
            // To prevent infinite loop, mark the selection as changed by sync
            try
            {
                // Set the flag on the other editor, not this one. Selecting a node here raises
                // AfterSelect on this tree, and the other editor's AfterSelectSync listens to it.
                // The flag makes that handler return at once, so the selection does not bounce
                // back and forth. The finally block clears the flag even if the selection throws.
                m_otherXmlEditor.m_bSelectedBySync = true;
                node.Selected = true;
            }
            finally
            {
                m_otherXmlEditor.m_bSelectedBySync = false;
            }

            // Assure that the node is visible
            node.BringIntoView(false);
        }

        /// <summary>
        /// Runs on the tree of the editor passed to Sync, and mirrors its new selection into this
        /// editor's tree. It matches by node text and index along the path from the root.
        /// </summary>
        private void AfterSelectSync(object sender, SelectEventArgs args)
        {
            // Let's sync..
            if (m_bSelectedBySync == true)
                return;

            // With no new selection there is no path to follow. With an empty tree there is no
            // root to start from.
            if (args.NewSelections.Count < 1 ||
                this.XmlTreeView.Nodes.Count < 1)
            {
                return;
            }

            // Make sure we are syncing between two instances
            if (m_otherXmlEditor == null)
                return;

            UltraTreeNode curNode = args.NewSelections[0];
            if (curNode == null)
                return;

            // Get the whole path

            List<string> strPath = new List<string>();
            List<int> intPath = new List<int>();
            // Inserting at the front builds both lists root first. For a node three levels deep,
            // strPath is [root, child, grandchild], and intPath holds the matching sibling
            // indexes.
            while (curNode != null)
            {
                strPath.Insert(0, curNode.Text);
                intPath.Insert(0, curNode.Index);

                curNode = curNode.Parent;
            }

            // Go down all the way to the wanted node, if there is difference - go-up
            UltraTreeNode editedNode = this.XmlTreeView.Nodes[0];
            // The roots must have the same text, or nothing is selected at all.
            if(editedNode.Text == strPath[0])
            {
                if (strPath.Count == 1)
                {
                    this.SelectNodeFromSync(editedNode);
                    return;
                }
                else
                {
                    for (int i = 1; i < strPath.Count; i++)
                    {
                        bool bFound = false;
                        // Expand each level on the way down so the nodes being searched, and the
                        // node finally selected, can be shown.
                        editedNode.Expanded = true;

                        // Search for root with specified name and index
                        for (int j = 0, Count = editedNode.GetNodeCount(false); j < Count; j++)
                        {
                            // Both text and sibling index must match, so repeated elements with
                            // the same name map one to one by position.
                            if (editedNode.Nodes[j].Text == strPath[i] &&
                                editedNode.Nodes[j].Index == intPath[i])
                            {
                                // if this is the selected - select it
                                if (i == strPath.Count - 1)
                                {
                                    this.SelectNodeFromSync(editedNode.Nodes[j]);
                                    return;
                                }
                                else // Otherwise - advance one node
                                {
                                    editedNode = editedNode.Nodes[j];
                                    bFound = true;
                                    break;
                                }
                            }
                        }

                        // Not found - select the deepest matching node
                        if (bFound == false)
                        {
                            this.SelectNodeFromSync(editedNode);
                            return;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Only this editor follows the other one. For two-way sync, call Sync on both editors with
        /// each other. Dispose removes the handler added here.
        /// </summary>
        public void Sync(XmlAdvancedEditor otherXmlEditor)
        {
            this.m_otherXmlEditor = otherXmlEditor;
            otherXmlEditor.XmlTreeView.AfterSelect += new AfterNodeSelectEventHandler(this.AfterSelectSync);
        }

        #endregion
    }

    #region Editor Controller class
    /// <summary>
    /// A controller class to handler "connection" to the editor. The controller serves the "controller" 
    /// part of the M-V-C pattern
    /// </summary>
    internal class XmlEditorAdvancedController
    {
        private const string strRes = "Dorvevia.QTP.XmlEditor.Resources.Strings";
        
        private XmlAdvancedEditor m_Editor;

        #region C'tor

        /// <summary>
        /// Subscribes to the editor's check events and writes each change into the selected node's
        /// data.
        /// </summary>
        public XmlEditorAdvancedController(XmlAdvancedEditor editor)
        {
            this.m_Editor = editor;

            // Connect to events
            this.m_Editor.CheckFlagsChanged += new XmlAdvancedEditor.CheckFlagsChangedHandler(this.m_Editor_CheckFlagsChanged);
        }

        #endregion

        private void m_Editor_CheckFlagsChanged(IXMLTagData tagNode, bool bCheckAttrNum, bool bCheckChildNum, int iChildNum, string sChildType)
        {
            if (tagNode != null)
            {
                // Booleans are stored as 1 or 0, which the editor reads back as above zero or not.
                tagNode.SetCheckNumOfAttrs(bCheckAttrNum == true ? 1 : 0);
                tagNode.SetCheckChildTags(bCheckChildNum == true ? 1 : 0);

                // As described at const declaration, we override hard-coding name of "Any Child" only
                string val;

                // The localized "Any Child" text is stored as the fixed AnyChildStr, so saved data
                // does not depend on the UI language. Any other text is stored as typed.
                if (sChildType == StringTable.Get(strRes, "ADV_EDITOR_ANY_CHILD"))
                    val = XmlAdvancedEditor.AnyChildStr;
                else
                    val = sChildType;

                tagNode.SetChildTagsInfo(val, iChildNum);
            }
        }
    }
    #endregion
}
