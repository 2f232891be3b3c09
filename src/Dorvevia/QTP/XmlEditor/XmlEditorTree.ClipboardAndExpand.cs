using System;
using System.Windows.Forms;
using Dorvevia.QTP.NetUtils;
using ExposeInterfacesLib;
using Infragistics.Win;
using Infragistics.Win.UltraWinTree;
using IXVEVO.QTP.XmlCheckpoint;
using XMLEditorIfsLib;


namespace Dorvevia.QTP.XmlEditor
{
	public partial class XmlEditorTree : System.Windows.Forms.UserControl, IObjectRackClient, IObjectRackProvider
	{
		// The following events are exported to VBS via the main form
		// Before Add attribute
		internal delegate void i_AddAttributeHandler(object sender, EditorAttributeEventArgs EventData);
		// after user chose to add a node
		internal delegate void i_AddNodeHandler(EditorNodesEventArgs EventData);
		// Before Add Value
		internal delegate void i_AddValueHandler(EditorNodesEventArgs EventData);
		// Before Check Node (such as value node under a parameter node)
		internal delegate void i_BeforeCheckNodeHandler(EditorCheckEventArgs e);
		// Before Delete attribute
		internal delegate void i_DeleteAttributeHandler(EditorAttributeEventArgs EventData);
		// after user chose to delete a node
		internal delegate void i_DeleteNodesHandler(EditorNodesEventArgs EventData);
		// Before Edit attribute
		internal delegate void i_EditAttributeHandler(EditorAttributeEventArgs EventData);
		// after user chose to edit a value node
		internal delegate void i_EditValueHandler(EditorNodesEventArgs EventData, string sNewValue);
		// after user chose to edit xml
		internal delegate void i_EditXMLHandler(EditorNodesEventArgs EventData);
		// after user chose to export the xml to file
		internal delegate void i_ExportXMLHandler();
		// after user chose to import an xml file into an existing node
		internal delegate void i_ImportXMLHandler(EditorNodesEventArgs EventData, int nodeIndex);
		// after user chose to insert a sibling for a node
		internal delegate void i_InsertSiblingHandler(EditorNodesEventArgs EventData, int iIndex);
		// after node was pasted
		internal delegate void i_PasteNodeHandler(EditorNodesEventArgs EventData);
		// selected node changed (also when selection was deselected)
		internal delegate void i_SelectedNodeChangedHandler(object sender, EditorNodesEventArgs EventData);
		//after pasteNode or pasteSibling, update menus
		internal delegate void i_UpdateMenusHandler(EditorNodesEventArgs EventDate);

		#region UI Methods

		private void UICopy()
		{
			// copy by calling newly introduced method
			// cut also calls BeforeCopy
			// m_bCut holds the right value whether it was copy or cut
			XmlTreeView.CopySelectedNodes();
		}

		private void UIPaste()
		{
			// paste by calling newly introduced method
			// contained in ExecuteCommand as well
			XmlTreeView.PasteNodes();
			SetDirty(true);
		}

		private void UICut()
		{
			// cut by calling newly introduced method
			// contained in ExecuteCommand as well
			XmlTreeView.CutSelectedNodes();
		}

		private void UIDuplicate()
		{
			// copy
			UICopy();
			// The copy is pasted onto the parent, so the duplicate becomes a sibling of the
			// original. The original node is selected again afterwards.
			UltraTreeNode prevSelectedNode = XmlTreeView.ActiveNode;

			// modify selection to paste the copied node on its brother node.
			XmlTreeView.ActiveNode = this.SelectedNode.Parent;
			XmlTreeView.SelectedNodes.Clear();
			XmlTreeView.ActiveNode.Selected = true;
			
			// paste
			UIPaste();			

			// restore selection
			XmlTreeView.ActiveNode = prevSelectedNode;
			XmlTreeView.ActiveNode.Selected = true;

			SetDirty(true);
		}

		#endregion

		#region UI Events
		private void btnAddChild_Click(object sender, System.EventArgs e)
		{
			UIAddChild();
		}

		private void btnInsertSibling_Click(object sender, System.EventArgs e)
		{
			UIInsertSibling();
		}

		private void btnAddValue_Click(object sender, System.EventArgs e)
		{
			UIAddValue();
		}

		private void btnDelete_Click(object sender, System.EventArgs e)
		{
			UIDelete();
		}

		private void btnImportXML_Click(object sender, System.EventArgs e)
		{
			UIImportXML();
		}

		private void btnExportXML_Click(object sender, System.EventArgs e)
		{
			UIExportXML();
		}

		private void btnEditAsText_Click(object sender, System.EventArgs e)
		{			
			UIEditAsText();
		}

		private void btnCopy_Click(object sender, System.EventArgs e)
		{
			UICopy();
		}

		private void btnPaste_Click(object sender, System.EventArgs e)
		{
			UIPaste();
		}

		private void btnCut_Click(object sender, System.EventArgs e)
		{
			UICut();
		}

		private void XmlTreeView_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if(e.Button == MouseButtons.Right)
			{
				UltraTreeNode node = XmlTreeView.GetNodeFromPoint(e.X, e.Y);
				if( node != null)
				{
					// The node is deselected first so that selecting it again sets the selection
					// anew, even when the node was already selected.
					if (node.Selected == true)
						node.Selected = false;

					node.Selected = true;
					XmlTreeView.ActiveNode = node;
				}
				else
				{
					// A right-click on empty space still enables the menus, but only when the tree
					// has nodes.
					if (XmlTreeView.Nodes.Count > 0)
						EnableMenus(0);
				}
			}
		}


		// Create ui nodes only on request:
		private void XmlTreeView_BeforeExpand(object sender, Infragistics.Win.UltraWinTree.CancelableNodeEventArgs e)
		{
			// DataKey holds bit flags. Bit 1 means SetTreeNodeData has already run, and bit 2
			// means the children were built here. Without this check, a second expand would add
			// every child again.
			if(e.TreeNode.DataKey != null && ((int)e.TreeNode.DataKey & EXPANDED) != 0)
				return; //node was already expanded

			SetTreeNodeData(e.TreeNode);

			//321302 - change the cursor only when we run over a single node, no need for an icon when expanding the entire tree - it takes time
			if(!XmlTreeView.IsExpandAll)
			{
				// The cursor is restored in XmlTreeView_AfterExpand only when it is still the wait
				// cursor and a saved cursor exists, or below when the expand is cancelled.
				currentCursor = this.ParentForm.Cursor;
				this.ParentForm.Cursor = Cursors.WaitCursor;
			}
			
			XMLExtendedDataIfsLib.IXMLTagData pTagData = e.TreeNode.Tag as XMLExtendedDataIfsLib.IXMLTagData;

			// Building the dummy children can set the dirty flag, but expanding is not an edit.
			// The saved value is put back after the build.
			bool bIsDirtySaved = m_bIsDirty;
			if(pTagData != null && pTagData.NumOfChilds > 0)
			{
				XMLDataIfsLib.IXMLElemIfs pElemIfs = pTagData.XMLElemIfs as XMLDataIfsLib.IXMLElemIfs;
				
				if(pElemIfs == null)
				{
					// can happen if user executed the 'undo' epxand action
					// user has no way to previously add an undetached child node
					e.Cancel = true;
					// AfterExpand does not run for a cancelled expand, so the cursor is put back here.
					if(!XmlTreeView.IsExpandAll)
						this.ParentForm.Cursor = currentCursor;
					return;
				}
				XMLDataIfsLib.IXMLElemCollIfs pCollIfs = pElemIfs.ChildElements();
				if(pCollIfs != null)
				{
					int nNum = pCollIfs.Count();
					for (int i = 1; i <= nNum; i++)
					{
						object pTemp=null;
						// The collection's Item is 1-based, while GetChild is 0-based, so child i
						// of pCollIfs pairs with tag data i - 1.
						pTagData.GetChild(i - 1, ref pTemp);
						BuildDummyTree(pCollIfs.Item(i),
							pTemp as XMLExtendedDataIfsLib.IXMLTagData, 
							e.TreeNode, -1);

					}
				}
			}
			if(!e.Cancel)
			{
				// This is skipped on a cancelled expand, so a cancel leaves both the dirty flag
				// and the expanded bit unchanged.
				m_bIsDirty = bIsDirtySaved; // restore this from before dummy building
				//mark the node as expanded by marking its DataKey
				if(e.TreeNode.DataKey == null)
					e.TreeNode.DataKey = EXPANDED;
				else
					e.TreeNode.DataKey = (int) e.TreeNode.DataKey | EXPANDED;

				//after building the tree, select the first node (otherwise the root is selected)
				if (!XmlTreeView.IsExpandAll && XmlTreeView.SelectedNodes.Count != 0)
				{
					UltraTreeNode node = XmlTreeView.SelectedNodes[0];
					XmlTreeView.ActiveNode = node;
				}
			}
		}

		//321302 - del Busy cursor
		private void XmlTreeView_AfterExpand(object sender, Infragistics.Win.UltraWinTree.NodeEventArgs e)
		{
			if(!XmlTreeView.IsExpandAll && this.ParentForm.Cursor == Cursors.WaitCursor && currentCursor != null)
				this.ParentForm.Cursor = currentCursor;
		}

		private void XmlTreeView_BeforeCopy(object sender, Infragistics.Win.UltraWinTree.BeforeCopyEventArgs e)
		{
			if (btnCopy.Enabled == false)
			{
				e.Cancel = true;
				return;
			}
			// Since copy puts the nodes in the clipboard the entire subtree 
			// must be build:
			BuildAllSubTree(e.Nodes[0]);

			// The control's own copy is always cancelled. The selection is kept in m_NodesToCopy,
			// and the paste builds the new nodes from it.
			e.Cancel = true;

			// use existing SelectedNodesCollection to save the nodes to copy:
			SetNodeToCopy(e.Nodes);
			m_bCut = false;
		}

		private void XmlTreeView_BeforeCut(object sender, Infragistics.Win.UltraWinTree.BeforeCutEventArgs e)
		{
			if (btnCut.Enabled == false)
			{
				e.Cancel = true;
				return;
			}

			// Since cut puts the nodes in the clipboard the entire subtree 
			// must be build:
			BuildAllSubTree(e.Nodes[0]);

			// As with copy, the built-in cut is cancelled. The source nodes stay in the tree until
			// a paste removes m_NodesToCopy[0], and only then if m_bCut is still set.
			e.Cancel = true;

			// use existing SelectedNodesCollection to save the nodes to copy:
			SetNodeToCopy(e.Nodes);
			m_bCut = true;
			return;
			//cut will be performed at paste
		}

		private void XmlTreeView_BeforePaste(object sender, Infragistics.Win.UltraWinTree.BeforePasteEventArgs e)
		{
			if (XmlTreeView.SelectedNodes.Count == 0 || m_NodesToCopy == null || m_NodesToCopy.Count == 0 ||
				btnPaste.Enabled == false)
			{
				e.Cancel = true;
				return;
			}

			// don't allow copy/paste to the same place
			if(IsNodeInSubTree(e.ParentNode, m_NodesToCopy[0]))
			{
				// no need t check if this is the same node - also problem that Nodes[0].Parent == null
				foreach(UltraTreeNode node in e.Nodes)
				{
					node.Remove();
				}

				e.Cancel = true;
				MessageBox.Show(StringTable.Get(strRes, "XML_ERROR_INVALID_PASTE_PLACE"),
					"QuickTest Professional", MessageBoxButtons.OK, MessageBoxIcon.Hand);
				return;
			}
			// The built-in paste is cancelled here as well, and the paste is run directly.
			// XmlTreeView_AfterPaste is called with null arguments, so it must never read e.
			e.Cancel = true;

			// perform paste:
			XmlTreeView_AfterPaste(sender, null);
		}

		private void XmlTreeView_AfterPaste(object sender, Infragistics.Win.UltraWinTree.AfterPasteEventArgs e)
		{
			if (XmlTreeView.SelectedNodes.Count == 0 ||
				m_NodesToCopy == null || m_NodesToCopy.Count == 0)
			{
				return;
			}
			XMLExtendedDataIfsLib.IXMLTagData pTagData = 
				(XMLExtendedDataIfsLib.IXMLTagData)GetDataFromTreeNode(XmlTreeView.SelectedNodes.All)[0];

			UltraTreeNode node = XmlTreeView.SelectedNodes[0];
			if(node == null)
				return;

			// The copy goes under the first selected node. m_bCut is cleared before
			// PasteNodeRecursive passes it in the event data, so a cut is pasted as a copy and its
			// original is removed below only once the whole copy is in place and kept. The
			// target's own children are built first, since the paste marks it as expanded.
			node.Expanded = true;
			bool bCut = m_bCut;
			m_bCut = false;
			UltraTreeNode newNode = PasteNodeRecursive(node, m_NodesToCopy[0]);

			if (newNode == null)
				return;

			newNode.Parent.Expanded = true;
			newNode.Parent.Selected = true;
			XmlTreeView.ActiveNode = newNode.Parent;

			// Validate namespace, it can happen that the paste target had 
			// different namespace than tere was in the node to copy:
			try
			{
				// Converting the pasted element to a string throws when its namespace no longer
				// fits the target. The exception is the only sign of the clash.
				XMLExtendedDataIfsLib.IXMLTagData pTagDataCheck = GetDataFromTreeNode(newNode);
				XMLDataIfsLib.IXMLElemIfs pSampleElements = (XMLDataIfsLib.IXMLElemIfs)pTagDataCheck.XMLElemIfs;
				string tmp = pSampleElements.ToString();
			}
			catch(Exception)
			{
				// xml data fromtag data is not valid
				// namespace warning
				string strNamespaceWarning = StringTable.Get(strRes, "NAMESPACE_WARNING" );
				DialogResult result = MessageBox.Show(strNamespaceWarning, "QuickTest Professional",
					MessageBoxButtons.YesNo, MessageBoxIcon.Warning);
				if (result != DialogResult.Yes)
				{
					// If the user does not answer Yes, the pasted node is removed again (a cut
					// keeps its original) and the method returns without marking the control dirty.
					this.RemoveNode(newNode);
					return;
				}
			}

			// cut requires removing the original node:
			if (bCut == true)
			{
				// The flag was cleared above, so only the first paste after a cut moves the node.
				// Later pastes copy it. The node goes from the document, the tag data and the tree.
				UltraTreeNode cutParent = m_NodesToCopy[0].Parent;
				if (cutParent != null)
					this.RemoveNode(m_NodesToCopy[0]);
			}

			SetDirty(true);
			if (i_UpdateMenus != null)
			{
				EditorNodesEventArgs EventData = null;
				if (XmlTreeView.SelectedNodes.Count > 0)
				{
					UltraTreeNode selectedNode = XmlTreeView.SelectedNodes[0];
					if(selectedNode.Tag != null && selectedNode.Tag is XMLExtendedDataIfsLib.IXMLTagData)
					{
						EventData = new EditorNodesEventArgs((XMLExtendedDataIfsLib.IXMLTagData)selectedNode.Tag);
					}
				}
				i_UpdateMenus(EventData);
			}
		}

		private void XmlTreeView_BeforeActivate(object sender, Infragistics.Win.UltraWinTree.CancelableNodeEventArgs e)
		{
			// node may not have been expended yet - save its data before it is deleted:
			SetTreeNodeData(e.TreeNode);
		}
		#endregion UI Events

		#region IObjectRackClient interface implementation
		public void GetRack(out IObjectRack ppObjectRack)
		{
			ppObjectRack = m_Rack;
		}

		public void SetRack(IObjectRack pObjectRack)
		{
			m_Rack = pObjectRack;
		}
		#endregion

		private void btnSelectAll_Click(object sender, System.EventArgs e)
		{
			if (XmlTreeView.Nodes.Count > 0)
			{
				SetDirty(true);
				// The tree nodes and the data are both updated, so that nodes built later show the
				// new check state.
				CheckStateAllUINodes(XmlTreeView.Nodes[0], System.Windows.Forms.CheckState.Checked);

				XMLExtendedDataIfsLib.IXMLTagData xmlTagData = 
					XmlTreeView.Nodes[0].Tag as XMLExtendedDataIfsLib.IXMLTagData;
				if (xmlTagData != null)
				{
					CheckStateAllDataNodes(xmlTagData, true);
				}

				// update highlights
				if (this.SelectedNode  != null)
				{
					this.ClearAttributesGrid();
					this.UpdateAppearance(this.SelectedNode, this.SelectedNode.Tag as XMLExtendedDataIfsLib.IXMLTagData);
					UpdateAttributeGrid(Controller.GetAttributesList(this.SelectedNode.Tag as XMLExtendedDataIfsLib.IXMLTagData));
				}
			}
		}

		private void btnClearAll_Click(object sender, System.EventArgs e)
		{
			// clear UI
			if (XmlTreeView.Nodes.Count > 0)
			{
				CheckStateAllUINodes(XmlTreeView.Nodes[0], System.Windows.Forms.CheckState.Unchecked);
			}
			// clear data
			XMLExtendedDataIfsLib.IXMLTagData xmlTagData = XmlTreeView.Nodes.Count > 0 ?
				XmlTreeView.Nodes[0].Tag as XMLExtendedDataIfsLib.IXMLTagData : null;
			SetDirty(true);
			if (xmlTagData != null)
			{
				CheckStateAllDataNodes(xmlTagData, false);
			}

			// update highlights
			if (this.SelectedNode  != null)
			{
				this.ClearAttributesGrid();
				this.UpdateAppearance(this.SelectedNode, this.SelectedNode.Tag as XMLExtendedDataIfsLib.IXMLTagData);
				UpdateAttributeGrid(Controller.GetAttributesList(this.SelectedNode.Tag as XMLExtendedDataIfsLib.IXMLTagData));
			}
		}


		/// <summary>
		/// Sets Node check state recursively
		/// </summary>
		/// <param name="node">node to check</param>
		/// <param name="state">state to set for the node</param>
		private void CheckStateAllUINodes(UltraTreeNode node, System.Windows.Forms.CheckState state)
		{
			// Only UI nodes that already exist are changed. Data for nodes that have not been
			// built yet is set by CheckStateAllDataNodes.
			node.CheckedState = state;

			foreach(UltraTreeNode childNode in node.Nodes)
			{
				// recursively call
				CheckStateAllUINodes(childNode, state);
			}
		}

		/// <summary>
		/// Sets Node check state recursively (XmlIfsData notifications)
		/// </summary>
		/// <param name="tagData">tag data to operate on</param>
		/// <param name="bChecked">state to set for the node</param>
		private void CheckStateAllDataNodes(XMLExtendedDataIfsLib.IXMLTagData tagData, bool bChecked)
		{			
			// four options for a node:
			// 1 check node
			tagData.Check = (bChecked ? 1 : 0);

			int nNumOfAttrs = tagData.NumOfAttrs;
			for(int i=0; i<nNumOfAttrs; ++i)
			{
				// 2 uncheck its attributes
				object pDispatch=null;
				tagData.GetAttr(i, ref pDispatch);
				XMLExtendedDataIfsLib.IXMLAttrData attrData = pDispatch as XMLExtendedDataIfsLib.IXMLAttrData;
				if(attrData != null)
				{
					if(bChecked)
					{
						// The attribute check state is the TDF_ATTRCHECK bit in Flags, and all
						// other flag bits are kept.
						attrData.Flags = attrData.Flags | (int)eTagDataFlags.TDF_ATTRCHECK;
					}
					else
					{
						attrData.Flags = attrData.Flags & (~(int)eTagDataFlags.TDF_ATTRCHECK);
					}
				}
			}

			// 3 uncheck value nodes (both text and param types)
			object pVal=null;
			tagData.GetTagValue(ref pVal);
			// The value node is checked or cleared together with its element. Both text values and
			// parameter values go through this line.
			if(pVal!=null && pVal is XMLExtendedDataIfsLib.IXMLTagData)
				(pVal as XMLExtendedDataIfsLib.IXMLTagData).Check = (bChecked ? 1 : 0);

			// 4 uncheck its children nodes 
			int nNumOfChilds = tagData.NumOfChilds;
			for(int i=0; i<nNumOfChilds; ++i)
			{
				// recursively call
				object pDispatch=null;
				tagData.GetChild(i, ref pDispatch);
				if(pDispatch!=null && pDispatch is XMLExtendedDataIfsLib.IXMLTagData)
					this.CheckStateAllDataNodes(pDispatch as XMLExtendedDataIfsLib.IXMLTagData, bChecked);
			}
		}

		/// <summary>
		/// Sets node appearance according to node type (value / element)
		/// It also gathers Value child nodes (so they will not be shown as regular nodes)
		/// </summary>
		/// <param name="node">node to set</param>
		private void SetTreeNodeData(UltraTreeNode node)
		{
			// must build data only once
			//(adding nodes in parent tree will otherwise cause it
			//to re-build itself...)
			if (node == null)
				return;
					
			// Bit 1 guards against running this more than once. Adding the value child would
			// otherwise make the parent rebuild itself.
			if(node.DataKey != null && ((int)node.DataKey & DATA_WAS_LOADED) > 0)
				return;

			if(node.DataKey == null)
				node.DataKey = DATA_WAS_LOADED;
			else
				node.DataKey = (int) node.DataKey | DATA_WAS_LOADED;

			XMLExtendedDataIfsLib.IXMLTagData pTagData = node.Tag as XMLExtendedDataIfsLib.IXMLTagData;
			if(pTagData == null)
				return;
			this.UpdateAppearance(node, pTagData);
			if (this.ShowCheckBoxes)
				node.CheckedState = pTagData.Check == 1 ? System.Windows.Forms.CheckState.Checked : System.Windows.Forms.CheckState.Unchecked;

			object pTemp=null;
			pTagData.GetTagValue(ref pTemp);
			XMLExtendedDataIfsLib.IXMLTagData pVal = pTemp as XMLExtendedDataIfsLib.IXMLTagData;

			if(pVal != null)
			{
				// this node has values - collect these values under this node:
				UltraTreeNode valNode = node.Nodes.Add();
				this.UpdateValueNodeName(valNode, pVal);

				if (this.ShowCheckBoxes)
				{
					// The flag marks this check-state change as coming from the data, not from the
					// user.
					m_bNotUserCommand = true;
					valNode.CheckedState = pVal.Check == 1 ? System.Windows.Forms.CheckState.Checked : System.Windows.Forms.CheckState.Unchecked;
					m_bNotUserCommand = false;
				}

				valNode.Tag = pVal;

				// Value nodes that carry a parameter command get the "ValueParam" appearance, and
				// all others get "Value".
				if (pVal.ParamCommand != "")
					valNode.Override.NodeAppearance = XmlTreeView.Appearances["ValueParam"];
				else
					valNode.Override.NodeAppearance = XmlTreeView.Appearances["Value"];
			}
		}
		#region Internal functions

		internal bool HasNodesToPaste
		{
			// This is true even when the saved collection is empty.
			get { return (m_NodesToCopy != null) ? true : false; }
		}

		internal bool HasValueToCopy
		{
			get 
			{ 
				if (m_NodesToCopy != null)
				{
					// Only the first node to copy is looked at.
					XMLExtendedDataIfsLib.IXMLTagData nodeData =
						m_NodesToCopy[0].Tag as XMLExtendedDataIfsLib.IXMLTagData;
					if (nodeData != null && nodeData.type == XMLExtendedDataIfsLib.eNodeType.NT_VAL) 
						return true;
				}
				return false;
			}
		}
		#endregion

		private void SetNodeToCopy(SelectedNodesCollection nodes)
		{
			m_NodesToCopy = nodes;
			
			// The parent's DataKey is saved only for a single copied node. PasteNodeRecursive
			// later uses it for a copied root that has no parent, so a parent whose DataKey is
			// null makes this cast throw.
			if (m_NodesToCopy.Count == 1)
			{
				UltraTreeNode parent = ((UltraTreeNode)this.m_NodesToCopy.GetItem(0)).Parent;
				if (parent != null)
				{
					m_NodeToCopyParentData = (int)parent.DataKey;
				}
			}
		}

		private void XmlTreeView_Duplicate(object sender, Infragistics.Win.UltraWinTree.AfterCutEventArgs e)
		{	
			if(this.miDuplicate.Enabled == false)
				return;

			// Since duplicate puts the nodes in the clipboard the entire subtree 
			// must be build:
			BuildAllSubTree(e.Nodes[0]);
			// must notify device of xmldata change:
			SetDirty(true);
		}

		private bool IsNodeInSubTree(UltraTreeNode node, UltraTreeNode subTree)
		{
			if (node == subTree)
				return true;

			foreach(UltraTreeNode child in subTree.Nodes)
			{
				if (IsNodeInSubTree(node, child))
					return true;
			}

			return false;
		}

		// Expand all nodes on the way to provided node to display it to the user
		// (after pasting for example):
		private void BuildAllSubTree(UltraTreeNode treeNode)
		{
			// The expand handlers are called directly so the children are built without expanding
			// the node on screen. AfterExpand is passed null, so it must not read its argument.
			XmlTreeView_BeforeExpand(this, new CancelableNodeEventArgs(treeNode));
			XmlTreeView_AfterExpand(this, null);
			
			for (int i = 0; i < treeNode.Nodes.Count; i++)
			{
				try
				{
					// A failure in one child's subtree is ignored, so the remaining siblings are
					// still built.
					BuildAllSubTree(treeNode.Nodes[i]);
				}
				catch(Exception)
				{

				}
			}
		}

		private void RemoveNode(UltraTreeNode treeNode)
		{
			XMLExtendedDataIfsLib.IXMLTagData pTagData = GetDataFromTreeNode(treeNode);
			XMLExtendedDataIfsLib.IXMLTagData pParentTagData = (XMLExtendedDataIfsLib.IXMLTagData) pTagData.GetParent();
			
			// A node without parent data cannot be removed, since both the element and the
			// parent's reference to it must be deleted.
			if (pParentTagData == null)
				throw new ArgumentException();

			XMLDataIfsLib.IXMLElemIfs pElemIfs = (XMLDataIfsLib.IXMLElemIfs)pTagData.XMLElemIfs;
		
			//Delte both the node and the parent's children referece to it'
			if (pTagData.type == (XMLExtendedDataIfsLib.eNodeType)XMLEditorIfsLib.XML_Tag_Type.NT_ELEMENT)
			{
				XMLDataIfsLib.IXMLElemIfs pParentElemIfs = pElemIfs.Parent();
				pParentElemIfs.RemoveChildElement(pElemIfs);
				pParentTagData.DeleteChild(pTagData);
			}
			else // NT_VALUE
			{
				// non-node value under an element should have no document elements
				pElemIfs.SetValue("");
				// remove the value reference
				pElemIfs.Clear((int)ePositioning.POS_VAL);
				pParentTagData.PutTagValue(null);
			}
			// remove from tree
			treeNode.Remove();
		}
		private void ThrowGeneralErrorWithAssert( string message )
		{
            throw new XmlEditorException(eEditorErrors.GeneralError);
        }
		private UltraTreeNode PasteNodeRecursive(UltraTreeNode parentTreeNode, UltraTreeNode treeNodeToCopy)
		{
			XMLExtendedDataIfsLib.IXMLTagData xmlNodeToCopy = GetDataFromTreeNode(treeNodeToCopy);
			XMLExtendedDataIfsLib.IXMLTagData xmlParentNode = GetDataFromTreeNode(parentTreeNode);

			if (xmlNodeToCopy == null || xmlParentNode == null)
			{
				ThrowGeneralErrorWithAssert("Could not get xml node from tree");
			}
			UltraTreeNode newNode = null;
			try
			{
				// Any failure to add the node leaves newNode null, and the check below then raises
				// the general editor error.
				newNode = parentTreeNode.Nodes.Add("", treeNodeToCopy.Text);
			}
			catch(Exception ex)
			{
                ex.ToString();
			}
			if (newNode == null)
			{
				ThrowGeneralErrorWithAssert( "Fail to add tree node " + treeNodeToCopy.Text );
			}

			// The handler reads the event data by position: 0 is the target parent's data, 1 is
			// the copied data, 2 is the new tree node, and 3 is the cut flag.
			EditorNodesEventArgs EventData = new EditorNodesEventArgs();
			EventData.AllItems.Insert(0, xmlParentNode);
			EventData.AllItems.Insert(1, xmlNodeToCopy);
			EventData.AllItems.Insert(2, newNode);
			EventData.AllItems.Insert(3, m_bCut);						

			// call 'after paste' function that does all the handling:
			if (i_PasteNode != null)
			{
				i_PasteNode(EventData);
			}
			else
			{
				ThrowGeneralErrorWithAssert("No event for 'after paste'");
			}

			for (int i = 0; i < treeNodeToCopy.Nodes.Count; i++)
			{
				try
				{
					// If a child fails to paste, null is returned from this level and every level
					// above it, so a cut keeps its original. The children already added stay in
					// the tree.
					if (PasteNodeRecursive(newNode, treeNodeToCopy.Nodes[i]) == null)
						return null;
				}
				catch(Exception)
				{
					return null;
				}
			}

			int nParentData = m_NodeToCopyParentData;
			if (treeNodeToCopy.Parent != null)
			{
				// Bit 2 is set on both the parent and the new node, so BeforeExpand treats them as
				// already built. Otherwise it would add the children a second time on top of the
				// pasted copies.
				nParentData = (int)treeNodeToCopy.Parent.DataKey | EXPANDED;
			}
			newNode.Parent.DataKey = nParentData;
			newNode.DataKey = (int)treeNodeToCopy.DataKey | EXPANDED;
			newNode.CheckedState = treeNodeToCopy.CheckedState;
			newNode.Expanded = treeNodeToCopy.Expanded;
			newNode.Override.NodeAppearance = treeNodeToCopy.Override.NodeAppearance;
			return newNode;
		}
	}
}
