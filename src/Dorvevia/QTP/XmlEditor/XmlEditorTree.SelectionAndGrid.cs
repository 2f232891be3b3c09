/*
 * Connects the XML tree control to its listeners and to a side grid of attributes. Tree selection,
 * delete and check events become EditorNodesEventArgs or EditorCheckEventArgs that carry the
 * nodes' IXMLTagData tags. For delete and check, the listener's Cancel decides whether the tree
 * change goes ahead, and when it does, SetDirty(true) marks the editor as modified. EnableMenus
 * maps a bit mask onto paired toolbar buttons and menu items. The grid methods share one
 * DataTable, m_oAttrData, which InitDataTable creates on first use and binds as the grid's data
 * source. It holds either a list of attribute rows or a single node-value row, and column
 * visibility is switched to match.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;

using Infragistics.Win;
using Infragistics.Win.UltraWinTree;
using Infragistics.Win.UltraWinGrid;

using XMLDataIfsLib;
using IXVEVO.QTP.XmlCheckpoint;
using XMLExtendedDataIfsLib;
using XMLEditorIfsLib;
using ExposeInterfacesLib;

namespace Dorvevia.QTP.XmlEditor
{
    public partial class XmlEditorTree : System.Windows.Forms.UserControl, ExposeInterfacesLib.IObjectRackClient, ExposeInterfacesLib.IObjectRackProvider
    {
        #region Control Implementation Section ....

        // Remove the selected nodes
        internal void RemoveSelectedNodes()
        {
            // Only the parent of the last node visited in the loop is kept. After a multi-node
            // delete, that parent gets the selection and becomes the active node, and the parents
            // of the other removed nodes are left as they were.
            UltraTreeNode oParentNode = null;

            // The loop runs over a copy of the selection, since removing a node takes it out of
            // the selection.
            foreach (UltraTreeNode node in XmlTreeView.SelectedNodes.All)			
            {
                oParentNode = node.Parent;
                node.Remove();
            }

            // When the selection was empty or the last removed node had no parent, no node is
            // reselected.
            if( oParentNode != null)
            {
                oParentNode.Selected = true;
                XmlTreeView.ActiveNode = oParentNode;
            }
        }

        /// <summary>
        /// Each bit of lMenus enables or disables one command, setting its button and menu item
        /// together: bit 0 add child, bit 1 btnInsertSibling with miInsertChild, 3 add value, 4
        /// delete, 5 export, 6 import, 7 edit as text, 8 copy, 9 paste, 10 cut, 11 duplicate (menu
        /// item only). Bit 2 and bits above 11 are not read. For example, 0x21 sets bits 0 and 5,
        /// so only add child and export end up enabled and every other command is turned off.
        /// </summary>
        internal void EnableMenus(System.Int64 lMenus)
        {
            if( ( lMenus & (1<<4) ) > 0)
            {
                this.btnDelete.Enabled = true;
                this.miDelete.Enabled = true;
            }
            else 
            {
                this.btnDelete.Enabled = false;
                this.miDelete.Enabled = false;
            }				
            if( ( lMenus & (1<<0) ) > 0)
            {
                this.btnAddChild.Enabled =  true;
                this.miAddChild.Enabled =  true;
            }
            else 
            {
                this.btnAddChild.Enabled = false;
                this.miAddChild.Enabled = false;
            }
            if( ( lMenus & (1<<1) ) > 0)
            {
                this.btnInsertSibling.Enabled =  true;
                this.miInsertChild.Enabled =  true;
            }
            else 
            {
                this.btnInsertSibling.Enabled = false;
                this.miInsertChild.Enabled = false;
            }
            if( ( lMenus & (1<<3) ) > 0)
            {
                this.btnAddValue.Enabled =  true;
                this.miAddValue.Enabled =  true;
            }
            else 
            {
                this.btnAddValue.Enabled = false;
                this.miAddValue.Enabled = false;
            }				
            if( ( lMenus & (1<<6) ) > 0)
            {
                this.btnImportXML.Enabled = true;
                this.miImportXML.Enabled =  true;
            }
            else 
            {
                this.btnImportXML.Enabled = false;
                this.miImportXML.Enabled = false;
            }
            if( ( lMenus & (1<<5) ) > 0)
            {
                this.btnExportXML.Enabled = true;
                this.miExportXML.Enabled =  true;
            }
            else 
            {
                this.btnExportXML.Enabled = false;
                this.miExportXML.Enabled = false;
            }
            if( ( lMenus & (1<<7) ) > 0)
            {
                this.btnEditAsText.Enabled = true;
                this.miEditAsText.Enabled =  true;
            }
            else 
            {
                this.btnEditAsText.Enabled = false;
                this.miEditAsText.Enabled = false;
            }
            if( ( lMenus & (1<<8) ) > 0)
            {
                this.btnCopy.Enabled = true;
                this.miCopy.Enabled = true;
            }
            else 
            {
                this.btnCopy.Enabled = false;
                this.miCopy.Enabled = false;
            }
            if( ( lMenus & (1<<9) ) > 0)
            {
                this.btnPaste.Enabled = true;
                this.miPaste.Enabled = true;
            }
            else 
            {
                this.btnPaste.Enabled = false;
                this.miPaste.Enabled = false;
            }

            if( ( lMenus & (1<<10) ) > 0)
            {
                this.btnCut.Enabled = true;
                this.miCut.Enabled = true;
            }
            else 
            {
                this.btnCut.Enabled = false;
                this.miCut.Enabled = false;
            }
            if( ( lMenus & (1<<11) ) > 0)
            {
                this.miDuplicate.Enabled = true;
            }
            else
            {
                miDuplicate.Enabled = false;
            }
        }

        #endregion 

        #region Event Propagation Section ....

        #region External Platform Event handling.

        #region TreeView events 

        #region AfterSelect 
        /// <summary>
        /// Without a listener on i_SelectedNodeChanged the handler returns before the read-only menu reset below, so in
        /// that case the menus are not restricted here.
        /// </summary>
        private void XmlTreeView_AfterSelect(object sender, SelectEventArgs e)
        {
            if (this.i_SelectedNodeChanged == null)
                return;

            System.Collections.ArrayList selectedNodes = new System.Collections.ArrayList(e.NewSelections.Count) ;
            
            // Only nodes whose Tag is an IXMLTagData are forwarded, so the list handed to the
            // listener can be shorter than the selection, or empty.
            for (int i = 0; i < e.NewSelections.Count; i++)
            {                
                if (e.NewSelections[i].Tag != null && 
                    e.NewSelections[i].Tag is XMLExtendedDataIfsLib.IXMLTagData
                    )
                    selectedNodes.Add(e.NewSelections[i].Tag);
            }

            EditorNodesEventArgs args = new EditorNodesEventArgs(selectedNodes);
            this.i_SelectedNodeChanged(this, args);            

            //In read-only mode only the export command stays enabled.
            if( ReadOnly && XmlTreeView.Nodes.Count > 0 )
            {
                // This runs after the listener is raised, so any button or menu state set during
                // that call is replaced.
                EnableMenus( 1<<5 );
            }
        }
        #endregion 

        #region BeforeDelete

        /// <summary>
        /// The control's own confirmation prompt is always suppressed; the decision to delete comes
        /// from the listener on i_DeleteNodes through args.Cancel. Without a listener the delete goes ahead and
        /// the dirty flag is not set.
        /// </summary>
        private void XmlTreeView_BeforeDelete(object sender,BeforeNodesDeletedEventArgs e)
        {
            e.DisplayPromptMsg = false;

            if(i_DeleteNodes != null)
            {
                // GetDataFromTreeNode turns the nodes about to be deleted into the list the
                // listener receives.
                ArrayList alSelectedNodes = GetDataFromTreeNode( e.Nodes );
                EditorNodesEventArgs args = new EditorNodesEventArgs( alSelectedNodes);
                this.i_DeleteNodes(args);
                e.Cancel = args.Cancel;
                if(!e.Cancel)
                    SetDirty(true);
            }
        }
        #endregion 

        #region AfterCheck 

        private void XmlTreeView_AfterCheck(object sender, Infragistics.Win.UltraWinTree.NodeEventArgs e)
        {
            
        }

		#endregion 

		#region BeforeCheck 

		private void XmlTreeView_BeforeCheck(object sender, Infragistics.Win.UltraWinTree.BeforeCheckEventArgs e)
		{
            EditorCheckEventArgs checkArgs = null;
			// In read-only mode every check change is cancelled unless m_bNotUserCommand is set.
			if (ReadOnly && !m_bNotUserCommand)
			{
				e.Cancel = true;
                return;
			}
            if (e.TreeNode.Tag != null && e.TreeNode.Tag is XMLExtendedDataIfsLib.IXMLTagData)
            {
                bool bIsChecked = true;
                // An indeterminate new state matches neither case and is reported to the listener
                // as checked.
                switch (e.NewValue)
                {
                    case System.Windows.Forms.CheckState.Checked:
                        bIsChecked = true;
                        break;
                    case System.Windows.Forms.CheckState.Unchecked:
                        bIsChecked = false;
                        break;
                }

                checkArgs = new EditorCheckEventArgs((XMLExtendedDataIfsLib.IXMLTagData)e.TreeNode.Tag, bIsChecked);
            }

            // With no listener, or when the node's Tag is not an IXMLTagData, the check change
            // goes ahead and the dirty flag is not set.
            if (this.i_BeforeCheckNode != null && checkArgs != null )
            {
                //Throw custom event.
                this.i_BeforeCheckNode(checkArgs);
                e.Cancel = checkArgs.Cancel;
                if (!e.Cancel)
                    SetDirty(true);
            }
		}
        #endregion 
        #endregion 

        #region Void methods for grid 
        internal virtual void HideAttributesGrid()
        {
            AttributesGrid.Visible = false;
            // The panel takes the grid's background colour, so the area left by the hidden grid
            // looks the same as the grid did.
            this.pnlAttributes.BackColor = AttributesGrid.DisplayLayout.Appearance.BackColor ;
        }

        internal virtual void ClearAttributesGrid()        
        {
            // The table is created on first use, so clearing works even before any Update call has
            // run.
            if(m_oAttrData == null)
            {
                InitDataTable();
            }
            m_oAttrData.Rows.Clear();
            AttributesGrid.DataBind();

            // Clearing unhides the band and makes the Check column follow m_bShowCheckBoxes. The
            // other columns keep whatever visibility the last Update call gave them.
            AttributesGrid.DisplayLayout.Bands[0].Hidden = false;
            AttributesGrid.DisplayLayout.Bands[0].Columns["Check"].Hidden = !this.m_bShowCheckBoxes;
        }

        internal virtual void UpdateAttributeGrid(ArrayList oAttributes)
        {
            AttributesGrid.Visible = true;
            if(m_oAttrData == null)
            {
                InitDataTable();
            }

            // Rows are appended to whatever the table already holds, so ClearAttributesGrid must
            // run first for the grid to show one node's attributes alone. BeginLoadData holds back
            // notifications, index upkeep and constraints until EndLoadData.
            this.m_oAttrData.BeginLoadData();
            for(int i=0;i<oAttributes.Count;i++)
            {                
                XMLExtendedDataIfsLib.IXMLAttrData oData = (XMLExtendedDataIfsLib.IXMLAttrData)oAttributes[i];
                DataRow row = m_oAttrData.NewRow();

                if (ShowCheckBoxes)
                {
                    // Bit 3 of the attribute's Flags sets the Check cell. For example, Flags 0x08
                    // or 0x0C gives true, and 0x04 gives false.
                    row["Check"] = ( (oData.Flags & (1<<3)) > 0 );
                }
                
                row["Attribute"] = oData.AttrName;

                bool bIsParameterizable = false;
                // When Flags shares any bit with the mask from GetFlag, the cell shows
                // ParamCommand instead of the literal Value.
                int kMask  = this.GetFlag() ;
                bIsParameterizable = ((oData.Flags & kMask) > 0);

                if( bIsParameterizable )
                    row["Value"] = oData.ParamCommand;
                else
                    row["Value"] = oData.Value;

                this.m_oAttrData.Rows.Add(row);
            }
            this.m_oAttrData.EndLoadData();
            AttributesGrid.DataBind();

            UltraGridBand oBand = AttributesGrid.DisplayLayout.Bands[0];
            oBand.Columns["Check"].Hidden = !this.ShowCheckBoxes;
            oBand.Columns["Attribute"].Hidden = false;
            oBand.Columns["Value"].Hidden = false;
            oBand.Columns["ValueOfNode"].Hidden = true;
            oBand.Override.AllowAddNew = AllowAddNew.Default;
            oBand.Override.CellMultiLine = DefaultableBoolean.False;
            oBand.Override.AllowUpdate = DefaultableBoolean.Default;
            // The ascending sort by attribute name is added only when the band has no sort column,
            // so a sort already on the band is kept across refreshes.
            if (oBand.SortedColumns.Count == 0)
            {
                oBand.SortedColumns.Add("Attribute", true);
            }            
        }        

		internal virtual void UpdateAttributeGrid(XMLExtendedDataIfsLib.IXMLTagData valueData)
		{
            AttributesGrid.Visible = true;
			if(m_oAttrData == null)
			{
				InitDataTable();
			}

            this.m_oAttrData.BeginLoadData();
			
			// A node's own value uses a single row with only ValueOfNode filled. Check, Attribute
			// and Value stay empty and are hidden below.
			DataRow row = m_oAttrData.NewRow();

            bool bIsParameterizable = false;
            int kMask = this.GetFlag();
            bIsParameterizable = ((valueData.Flags & kMask) > 0);

            if( bIsParameterizable )
                row["ValueOfNode"] = valueData.ParamCommand;
            else
			    row["ValueOfNode"] = valueData.Value ;

			m_oAttrData.Rows.Add(row);

            this.m_oAttrData.EndLoadData();
			AttributesGrid.DataBind();

			UltraGridBand oBand = AttributesGrid.DisplayLayout.Bands[0];
            oBand.Columns["Check"].Hidden = true;
            oBand.Columns["Attribute"].Hidden = true;
            oBand.Columns["Value"].Hidden = true;
            oBand.Columns["ValueOfNode"].Hidden = false;
            oBand.Override.AllowAddNew = AllowAddNew.No;
            // Adding rows is blocked in this view, and a parameterized value is shown but cannot
            // be edited in the grid.
            oBand.Override.AllowUpdate = bIsParameterizable ? DefaultableBoolean.False : DefaultableBoolean.Default ;

            // Row 0 is the row just added. Its height becomes half the grid's height, for example
            // 120 for a 240-pixel grid.
            AttributesGrid.Rows[0].Height = AttributesGrid.Height/2;
		}

		internal virtual void InitDataTable()
		{
			// Each call replaces the table, dropping any existing rows, and rebinds the grid to
			// the new one.
			m_oAttrData = new DataTable();
            
            // IMP NOTE: Be careful in changing these column names since
			// the grid code refers to them by name.
            m_oAttrData.Columns.Add("Check",System.Type.GetType("System.Boolean"));
			// Columns added without a type hold strings. Only Check is typed Boolean, matching the
			// bool that UpdateAttributeGrid stores there.
			m_oAttrData.Columns.Add("Attribute");
			m_oAttrData.Columns.Add("Value");
			m_oAttrData.Columns.Add("ValueOfNode");

            AttributesGrid.DataSource =m_oAttrData;
		}
        #endregion 
        #endregion 

        #endregion 
    }
}
