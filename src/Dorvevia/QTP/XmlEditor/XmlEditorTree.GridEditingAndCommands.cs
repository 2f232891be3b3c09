/*
 * Connects the XML editor's tree menu, attribute grid and parameter dialog to the handler
 * delegates that change the underlying XML data. Menu clicks go to UI* actions. Each action checks
 * the tree selection, wraps the selected tags in EditorNodesEventArgs, invokes the matching i_*
 * delegate and marks the editor dirty. Grid events decide which cells can be edited, then report
 * attribute and value edits to i_AddAttribute, i_EditAttribute, i_DeleteAttribute or i_EditValue.
 * Failures are turned into eEditorErrors codes and shown by HandleError. Setting a parameter
 * through the dialog raises _hasEnvVals, which FinalApply later uses to record the ENV_VARS_DIRTY
 * setting.
 */
namespace Dorvevia.QTP.XmlEditor
{
	using System;
	using System.Collections;
	using System.Runtime.InteropServices;
	using System.Windows.Forms;

	#region QuickTest Professional framework namespaces

	using ExposeInterfacesLib;
	using IXVEVO.QTP.XmlCheckpoint;
	
	using Dorvevia.QTP.NetUtils;
	
	using Infragistics.Win.UltraWinTree;
	using Infragistics.Win.UltraWinGrid;
	using XMLDataIfsLib;
	using XMLExtendedDataIfsLib;
	using XMLEditorIfsLib;

	using QTGridParamLib;
	using QTParamCtlLib;
	using MicSetObjLib;

	#endregion

	public partial class XmlEditorTree : System.Windows.Forms.UserControl, IObjectRackClient, IObjectRackProvider
	{
		/// <summary>
		/// Each menu handler only forwards to its UI action, and that action does its own selection
		/// checks and error reporting.
		/// </summary>
		void miAddChild_Click(object sender, System.EventArgs e)
		{
			UIAddChild();
		}

		void miInsertSibling_Click(object sender, System.EventArgs e)
		{
			UIInsertSibling();
		}

		void miImportXML_Click(object sender, System.EventArgs e)
		{
			UIImportXML();
		}

		void miAddValue_Click(object sender, System.EventArgs e)
		{
			UIAddValue();
		}

		void miDelete_Click(object sender, System.EventArgs e)
		{
			UIDelete();
		}

		void miExportXML_Click(object sender, System.EventArgs e)
		{
			UIExportXML();
		}

		void miEditAsText_Click(object sender, System.EventArgs e)
		{
			UIEditAsText();
		}

		void miCopy_Click(object sender, System.EventArgs e)
		{
			UICopy();
		}

		void miPaste_Click(object sender, System.EventArgs e)
		{
			UIPaste();
		}

		void miCut_Click(object sender, System.EventArgs e)
		{
			UICut();
		}

		void miDuplicate_Click(object sender, System.EventArgs e)
		{
			UIDuplicate();
		}

		/// <summary>
		/// Gives the first selected tree node, or null when the selection collection is null or
		/// empty. When several nodes are selected, only the first one is returned.
		/// </summary>
		public UltraTreeNode SelectedNode 
		{
			get 
			{
				if (XmlTreeView.SelectedNodes != null && XmlTreeView.SelectedNodes.Count > 0) 
				{
					return XmlTreeView.SelectedNodes[0];
				}
				else 
				{
					return null;
				}
			}
		}

		#region UI EVENTS

		/// <summary>
		/// Sets each cell's activation just before the cell becomes active. Check cells are left as
		/// they are. Attribute names can be edited only on the add row, so existing attributes
		/// cannot be renamed from the grid.
		/// </summary>
		protected virtual void AttributesGrid_BeforeCellActivate(object sender, Infragistics.Win.UltraWinGrid.CancelableCellEventArgs e)
		{
			if (e.Cell.Column.Key == "Check")
			{
				return;
			}

			if (e.Cell.Column.Key == "Attribute")
			{
				if (e.Cell.Row.IsAddRow)
				{
					e.Cell.Activation = Activation.AllowEdit;
				}
				else
				{
					e.Cell.Activation = Activation.Disabled;
				}


			}
			else if (e.Cell.Column.Key == "Value")
			{
                // A Value cell can be edited on the add row or when the Check column is hidden.
                // Otherwise it depends on the row's Check cell, which is cast to bool.
                Infragistics.Win.UltraWinGrid.UltraGridColumn checkColumn = e.Cell.Band.Columns["Check"];
                if (e.Cell.Row.IsAddRow || checkColumn.Hidden)
				{
					e.Cell.Activation = Activation.AllowEdit;
				}
				else
				{
					Infragistics.Win.UltraWinGrid.UltraGridCell cCell = e.Cell.Row.Cells["Check"];
					if ((bool)cCell.Value)
					{
						e.Cell.Activation = Activation.AllowEdit;
					}
					else
					{
						e.Cell.Activation = Activation.Disabled;
					}
				}

				// support parameterization
				if (e.Cell.Row.IsAddRow)
				{
					// On the add row the cell gets a plain edit style. On other rows the parameter
					// flag checked below can override the activation chosen above.
					e.Cell.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Edit;
				}
				else
				{
					e.Cell.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Default;

					string stName = e.Cell.Row.Cells["Attribute"].Value.ToString();
					// The attribute is looked up only when exactly one node is selected; with zero
					// or several, the activation set above stands.
					if (XmlTreeView.SelectedNodes.Count != 1) 
					{
						return;
					}

					IXMLTagData tag = XmlTreeView.SelectedNodes[0].Tag as IXMLTagData;
					if (tag == null) 
					{
						return;
					}
					object oAttr = null;
					tag.GetAttrByName(stName, ref oAttr);
					IXMLAttrData attr = oAttr as IXMLAttrData;
					if (attr != null) 
					{
						// A parameterized attribute becomes activate-only and takes the column's
						// disabled colours, so its value can change only through the cell button
						// dialog.
						bool bArg = (attr.Flags & GetFlag()) > 0;
						if (bArg)
						{
							e.Cell.Activation = Activation.ActivateOnly;
							e.Cell.Appearance.BackColor = e.Cell.Column.CellAppearance.BackColorDisabled;
							e.Cell.Appearance.BackColor2 = e.Cell.Column.CellAppearance.BackColorDisabled2;
						}
						else
						{
							e.Cell.Activation = Activation.AllowEdit;
							e.Cell.Appearance.BackColor = e.Cell.Column.CellAppearance.BackColor;
							e.Cell.Appearance.BackColor2 = e.Cell.Column.CellAppearance.BackColor2;
						}
					}
				}
			}
		}

		/// <summary>
		/// When a delete handler is registered, the grid's own confirmation prompt is turned off
		/// and each deleted row is reported. e.Cancel is overwritten on every reported row, so the
		/// decision for the last row with a non-empty name wins.
		/// </summary>
		private void AttributesGrid_BeforeRowsDeleted(object sender, Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs e)
		{
			if (i_DeleteAttribute != null) 
			{
				e.DisplayPromptMsg = false;
				if (XmlTreeView.ActiveNode == null) 
				{
					return;
				}

				IXMLTagData tagData = XmlTreeView.ActiveNode.Tag as IXMLTagData;
				if (tagData == null) 
				{
					return;
				}
				if (e.Rows.Length == 0)
				{
					return;
				}

				for (int n=0; n< e.Rows.Length; n++) 
				{
					int nIndex = e.Rows[n].Index;
					bool bChecked = false;
                    // With check boxes hidden, a deleted row is reported as unchecked.
                    if (ShowCheckBoxes)
                    {
                        bChecked = (bool)e.Rows[n].Cells["Check"].Value;
                    }
					
					string stAttribName = e.Rows[n].Cells["Attribute"].Value.ToString();
					string stAttribValue = e.Rows[n].Cells["Value"].Value.ToString();

					// Rows with an empty attribute name are not reported and cannot change
					// e.Cancel.
					if (stAttribName != null && stAttribName.Length > 0) 
					{
						EditorAttributeEventArgs data = new EditorAttributeEventArgs(tagData, nIndex, stAttribName, stAttribValue, bChecked);
						i_DeleteAttribute.Invoke ( data );
						e.Cancel = data.Cancel;
						if (!e.Cancel)
						{
							SetDirty(true);
						}
					}
				}
			}
		}

		/// <summary>
		/// Runs while the edit is still pending, so the row's cells hold the old content. The value
		/// being typed is read from EditorResolved and replaces only the field for the edited
		/// column. For example, while the Value column is edited, the name comes from the cell and
		/// the value from the editor.
		/// </summary>
		private void AttributesGrid_CellChange(object sender, Infragistics.Win.UltraWinGrid.CellEventArgs e)
		{
			// A Check cell holding DBNull counts as unchecked.
			bool bChecked = (ShowCheckBoxes && !(e.Cell.Row.Cells["Check"].Value is DBNull)) ? (bool)e.Cell.Row.Cells["Check"].Value : false;
			string stAttribName = e.Cell.Row.Cells["Attribute"].Value.ToString();
			string stAttribValue = e.Cell.Row.Cells["Value"].Value.ToString();
			string valueOfNode = e.Cell.Value.ToString();

			if (e.Cell.EditorResolved != null && e.Cell.EditorResolved.Value != null)
			{
				switch (e.Cell.Column.Key)
				{
					case "Check":
						bChecked = (ShowCheckBoxes) ? (bool)e.Cell.EditorResolved.Value : false;
						break;

					case "Attribute":
						stAttribName = e.Cell.EditorResolved.Value.ToString();
						break;

					case "Value":
						stAttribValue = e.Cell.EditorResolved.Value.ToString();
						break;

					case "ValueOfNode":
						{
							valueOfNode = e.Cell.EditorResolved.Value.ToString();
						}
						break;
				}
			}

			// Passing a null cell tells UpdateCheckpointCellData to use the explicit values
			// gathered here.
			UpdateCheckpointCellData(e.Cell.Row, e.Cell.Column.Key, null, bChecked, stAttribName, stAttribValue, valueOfNode);
		}

		/// <summary>
		/// Runs after the edit is committed, so the row's cells are current. The cell is passed,
		/// and UpdateCheckpointCellData reads the values from its row instead of the null
		/// arguments.
		/// </summary>
		private void AttributesGrid_AfterCellUpdate(object sender, Infragistics.Win.UltraWinGrid.CellEventArgs e)
		{
			UpdateCheckpointCellData(e.Cell.Row, e.Cell.Column.Key, e.Cell, false, null, null, null);
		}

		/// <summary>
		/// Shared by CellChange and AfterCellUpdate. The add row is skipped here because
		/// BeforeRowUpdate reports it. Edits to attribute columns go to i_EditAttribute, and
		/// ValueOfNode edits go to i_EditValue. Inner failures are rewrapped with a specific error
		/// code, and the outer catches show them, so no exception leaves the grid event.
		/// </summary>
		private void UpdateCheckpointCellData(Infragistics.Win.UltraWinGrid.UltraGridRow row, string colomnName, Infragistics.Win.UltraWinGrid.UltraGridCell cell, bool newCheckedValue, string newAttrName, string newAttrValue, string newValueOfNode)
		{
			try
			{
				if (row.IsAddRow)
				{
					return;
				}

				if (XmlTreeView.SelectedNodes.Count != 1) return;
				IXMLTagData tag = XmlTreeView.SelectedNodes[0].Tag as IXMLTagData;

				if (tag == null) return;

				if (colomnName != "ValueOfNode")
				{
					try
					{
						if (i_EditAttribute != null) 
						{
							EditorAttributeEventArgs data;
							if (cell == null)
							{
								data = new EditorAttributeEventArgs(tag, row.Index, newAttrName, newAttrValue, (ShowCheckBoxes) ? newCheckedValue : false);
							}
							else
							{
								data = new EditorAttributeEventArgs(tag, row.Index, cell.Row.Cells["Attribute"].Value.ToString(), cell.Row.Cells["Value"].Value.ToString(), (ShowCheckBoxes) ? (bool)cell.Row.Cells["Check"].Value : false);
							}
							i_EditAttribute.Invoke ( data );
							
							// The editor is marked dirty only when the handler did not cancel the
							// edit.
							if (!data.Cancel)
							{
								SetDirty(true);
							}
						}
					}
					catch
					{
						throw new XmlEditorException(eEditorErrors.FailEditAtribute);
					}
				}
				else
				{
					try
					{
						EditorNodesEventArgs data = new EditorNodesEventArgs(tag);
						// From CellChange, newValueOfNode holds the pending text. From
						// AfterCellUpdate it is null, so the committed cell value is used. Any
						// exception here is reported as FailEditNodeValue.
						i_EditValue.Invoke(data, newValueOfNode ?? cell.Value.ToString());
						// The tree label is rebuilt after the handler runs, so it shows the new
						// value or parameter name.
						UpdateValueNodeName(XmlTreeView.SelectedNodes[0], tag);
						SetDirty(true);
					}
					catch
					{
						throw new XmlEditorException(eEditorErrors.FailEditNodeValue);
					}
				}
			}
			catch (XmlEditorException ex)
			{
				HandleError(ex.Error);
			}
			catch (System.Exception)
			{
				HandleError(eEditorErrors.GeneralError);
			}
		}

		/// <summary>
		/// Reports a new attribute when the add row is committed and an add handler exists. On any
		/// exception the error is shown and the row update is cancelled, so the grid does not keep
		/// the new row.
		/// </summary>
		private void AttributesGrid_BeforeRowUpdate(object sender, Infragistics.Win.UltraWinGrid.CancelableRowEventArgs e)
		{
			try
			{
				if (e.Row.IsAddRow && i_AddAttribute != null) 
				{
					if (XmlTreeView.SelectedNodes.Count != 1) 
					{
						return;
					}
					IXMLTagData tagData = XmlTreeView.SelectedNodes[0].Tag as IXMLTagData;
					if (tagData == null) 
					{
						return;
					}

					int nIndex = e.Row.Index;
					bool bChecked = false;
                    if (ShowCheckBoxes)
                    {
                        bChecked = (bool)e.Row.Cells["Check"].Value;
                    }
					string stAttribName = e.Row.Cells["Attribute"].Value.ToString();
					string stAttribValue = e.Row.Cells["Value"].Value.ToString();

					EditorAttributeEventArgs data = new EditorAttributeEventArgs(tagData, nIndex, stAttribName, stAttribValue, bChecked);
					// An XmlEditorException thrown by the handler is shown with its own error code
					// and not the general one.
					i_AddAttribute( this , data );

					if (!data.Cancel)
					{
						SetDirty(true);
					}
				}
			}
			catch (XmlEditorException ex)
			{
				HandleError(ex.Error);
				e.Cancel = true;
			}
			catch (Exception)
			{
				HandleError(eEditorErrors.GeneralError);
				e.Cancel = true;
			}
		}

		/// <summary>
		/// Maps the code to a localized resource string through StringTable and strRes. Codes with
		/// no case, including GeneralError, use ERROR_GENERAL. The box is owned by the parent form,
		/// and nothing is shown when the control has no parent form.
		/// </summary>
		protected void HandleError(eEditorErrors err)
		{
			string stMessage = "";
			switch (err)
			{
				case eEditorErrors.FailAddChild:
					stMessage = StringTable.Get(strRes, "ERROR_ADD_CHILD");
					break;

				case eEditorErrors.FailDeleteNodes:
					stMessage = StringTable.Get(strRes, "ERROR_DELETE");
					break;

				case eEditorErrors.FailExportXML:
					stMessage = StringTable.Get(strRes, "ERROR_EXPORT");
					break;

				case eEditorErrors.FailImportXML:
					stMessage = StringTable.Get(strRes, "ERROR_IMPORT");
					break;

				case eEditorErrors.FailInsertSibling:
					stMessage = StringTable.Get(strRes, "ERROR_INSERT_SIBLING");
					break;

				case eEditorErrors.TooManyNodesSelected:
					stMessage = StringTable.Get(strRes, "ERROR_SELECTION");
					break;

				case eEditorErrors.FailAddValue:
					stMessage = StringTable.Get(strRes, "ERROR_ADD_VALUE");
					break;

				case eEditorErrors.NotValidName:
					stMessage = StringTable.Get(strRes, "ERROR_INVALID_NAME");
					break;
				case eEditorErrors.FailEditAtribute:
					stMessage = StringTable.Get(strRes, "ERROR_EDIT_ATTRIBUTE");
					break;
				case eEditorErrors.FailEditNodeValue:
					stMessage = StringTable.Get(strRes, "ERROR_EDIT_VALUE");
					break;
				case eEditorErrors.FailEditAsText:
					stMessage = StringTable.Get(strRes, "ERROR_EDIT_AS_TEXT");
					break;
				case eEditorErrors.FailAddAttribute:
					stMessage = StringTable.Get(strRes, "ERROR_ADD_ATTRIBUTE");
					break;

				default:
					stMessage = StringTable.Get(strRes, "ERROR_GENERAL");
					break;
			}
			Form parent = this.ParentForm;
			if (parent != null)
			{
				MessageBox.Show(parent, stMessage, "QuickTest Professional", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			
		}

		/// <summary>
		/// True when any row's Check cell is true. False when check boxes are hidden or the grid
		/// has no rows.
		/// </summary>
		internal bool AreAttributesChecked()
		{
            if(!ShowCheckBoxes)
                return false;
            for (int i = 0; i < AttributesGrid.Rows.Count; ++i)
            {
                if ((bool)AttributesGrid.Rows[i].Cells["Check"].Value)
                {
                    return true;
                }
            }
            return false;
		}

		/// <summary>
		/// Creates the parameter dialog launcher through COM by its ProgID on every click. If
		/// creation fails, a general error is shown and no dialog opens. Only the Value and
		/// ValueOfNode columns open a dialog.
		/// </summary>
		protected virtual void AttributesGrid_ClickCellButton(object sender, Infragistics.Win.UltraWinGrid.CellEventArgs e)
		{
			IQTParamCtl paramLauncher = null;
			try
			{
				paramLauncher = Microsoft.VisualBasic.Interaction.CreateObject("Dorvevia.QTParamDlgLauncher") as IQTParamCtl;
			}
			catch (Exception)
			{
			}
			if (paramLauncher == null)
			{
				HandleError(eEditorErrors.GeneralError);
				return;
			}

			//if clicked cell is value
			if (e.Cell.Column.Key == "Value")
			{
				ParameterizeAttribute(e.Cell, paramLauncher);
				return;
			}

			//if clicked cell is valueOfNode
			if (e.Cell.Column.Key == "ValueOfNode")
			{
				ParameterizeValue(e.Cell, paramLauncher);
			}
		}

		/// <summary>
		/// Finds the attribute named in the row's Attribute cell and returns false when the
		/// selection, tag or attribute cannot be resolved. The dialog gets the cell text, plus
		/// attr.Value when the attribute is already a parameter. The parameter name is "attribute_"
		/// plus the name, so "id" becomes "attribute_id".
		/// </summary>
		protected virtual bool ParameterizeAttribute(UltraGridCell Cell, IQTParamCtl paramLauncher)
		{
			if (XmlTreeView.SelectedNodes.Count != 1) 
			{
				return false;
			}

			IXMLTagData tag = XmlTreeView.SelectedNodes[0].Tag as IXMLTagData;
			if (tag == null) 
			{
				return false;
			}

			object oAttr = null;
			string stAttrName = Cell.Row.Cells["Attribute"].Value.ToString();
			tag.GetAttrByName(stAttrName, ref oAttr);
			IXMLAttrData attr = oAttr as IXMLAttrData;

			if (attr == null) 
			{
				return false;
			}


			bool bParameterized = (attr.Flags & GetFlag()) > 0;
			object oVal = null;
			if (bParameterized)
			{
				oVal = attr.Value;
			}
			ParamInfo param = new ParamInfo();
			uint uiExpFlag = 0;
			// Bit 4 in attr.Flags is the one written from CT_RegExp below, so the dialog opens
			// with that compare mode already set.
			if ((attr.Flags & 4) == 4)
			{
				uiExpFlag = 1;
			}
			eQTType qtType = eQTType.QT_STRING;
			param.InitCellData(Cell.Value, oVal, bParameterized, 0, qtType, uiExpFlag, "attribute_" + Cell.Row.Cells["Attribute"].Value, false, null);
			param.InitGridData(0, false, GetUsage(), GetDefaultCompareFlags(), 0, 0);
			param.SetRack(m_Rack);
			param.Usage = GetUsage();

			bool bChanged = false;

			paramLauncher.ShowParamDialog(
				param,
				new XmlEditorCellValidator(),
				ref bChanged);

			// bChanged is set by the dialog, and flags and values change only when it reports a
			// change.
			if (bChanged)
			{
				SetDirty(true);
				if ((param.CompareFlags & CT_RegExp) == CT_RegExp)
				{
					attr.Flags |= 4;
				}
				else
				{
					attr.Flags &= ~4;
				}

				// A parameter keeps its command in ParamCommand and raises _hasEnvVals for
				// FinalApply. A plain value clears the flag and writes the value to the element
				// with AddAttribute.
				if (param.IsParameter)
				{
					attr.Flags |= GetFlag();
					attr.ParamCommand = param.Value.ToString();
					_hasEnvVals = true;
				}
				else
				{
					attr.Flags &= ~GetFlag();
					attr.Value = param.Value.ToString();
					//comment added in order to save the checkpoint attributes in the script.
					IXMLElemIfs elem = tag.XMLElemIfs as IXMLElemIfs;
					elem.AddAttribute(attr.AttrName, attr.Value);
				}

				// The grid and node appearance are rebuilt so highlighting and cell activation
				// follow the new flags.
				ClearAttributesGrid();
				UpdateAppearance(XmlTreeView.SelectedNodes[0], tag);
				UpdateAttributeGrid(Controller.GetAttributesList(tag));
			}
			return bChanged;
		}

		/// <summary>
		/// Same dialog flow for the node's own value. The parameter name is "value", with "_" and
		/// the element name added when XMLElemIfs is an element, e.g. "value_price". The tree node
		/// switches directly between the ValueParam and Value appearances.
		/// </summary>
		public virtual bool ParameterizeValue(UltraGridCell Cell, IQTParamCtl paramLauncher)
		{
			if (XmlTreeView.SelectedNodes.Count != 1) 
			{
				return false;
			}

			IXMLTagData tag = XmlTreeView.SelectedNodes[0].Tag as IXMLTagData;
			if (tag == null) 
			{
				return false;
			}

			bool bParameterized = (tag.Flags & GetFlag()) > 0;
			object oVal = null;
			if (bParameterized)
			{
				oVal = tag.Value;
			}
			ParamInfo param = new ParamInfo();
			eQTType qtType = eQTType.QT_STRING;
			string stParamName = "value";

			IXMLElemIfs elemNode = tag.XMLElemIfs as IXMLElemIfs;
			if (elemNode != null)
			{
				stParamName += "_" + elemNode.ElementName();
			}

			uint uiExpFlag = 0;
			// As for attributes, bit 4 of tag.Flags carries the regular-expression compare state
			// to and from the dialog.
			if ((tag.Flags & 4) == 4)
			{
				uiExpFlag = 1;
			}
			param.InitCellData(Cell.Value, oVal, bParameterized, 0, qtType, uiExpFlag, stParamName, false, null);
			param.InitGridData(0, false, GetUsage(), GetDefaultCompareFlags(), 0, 0);
			param.SetRack(m_Rack);
			param.Usage = GetUsage();

			bool bChanged = false;

			paramLauncher.ShowParamDialog(
				param,
				new XmlEditorCellValidator(),
				ref bChanged);

			if (bChanged)
			{
				SetDirty(true);
				if ((param.CompareFlags & CT_RegExp) == CT_RegExp)
				{
					tag.Flags |= 4;
				}
				else
				{
					tag.Flags &= ~4;
				}

				if (param.IsParameter)
				{
					tag.Flags |= GetFlag();
					XmlTreeView.SelectedNodes[0].Override.NodeAppearance = XmlTreeView.Appearances["ValueParam"];
					_hasEnvVals = true;
				}
				else
				{
					tag.Flags &= ~GetFlag();
					XmlTreeView.SelectedNodes[0].Override.NodeAppearance = XmlTreeView.Appearances["Value"];
				}
				// The cell takes the dialog's result, so the grid shows the new value or command.
				Cell.Value = param.Value;			

				ClearAttributesGrid();
				UpdateAttributeGrid(tag);
			}
			return bChanged;
		}

		#endregion

		/// <summary>
		/// Meant to run when edits are applied, and does nothing unless a parameter was set in this
		/// control. It gets the test options settings object from the rack, adds ENV_VARS_DIRTY if
		/// it is missing, then sets its value. Any exception is swallowed, so a failure is silent.
		/// </summary>
		public void FinalApply()
		{
			if (!_hasEnvVals)
			{
				return;
			}

			MicSetObjLib.IScriptSetting setRun = null;
			try
			{
				Guid oid = Marshal.GenerateGuidForType(typeof(MicSetObjLib.IScriptSetting));
				setRun = m_Rack.GetObject(RACK_NAME_TEST_OPTIONS, ref oid) as IScriptSetting;
				object objInd = -1;
				object objName = ENV_VARS_DIRTY;
				if (setRun != null)
				{
					if (!setRun.Exists(ref objName))
					{
						setRun.AddSettingObj(ENV_VARS_DIRTY, (int)MicSetObjLib.eValueTypes.vtVariant);
					}

					setRun.SetValueByName("", ENV_VARS_DIRTY, ref objInd, (int)MicSetObjLib.attrbCount.attrb_xValueCountIndex, (int)MicSetObjLib.attrbDim.attrb_xValueDimensionIndex, (int)MicSetObjLib.eValueTypes.vtVariant, MicSetObjLib.tagPersistTypes.ptByValue, 0);
				}
			}
			catch (Exception)
			{
			}
			finally
			{
				if (setRun != null && Marshal.IsComObject(setRun))
				{
					// A COM reference is released in every path once it has been obtained.
					Marshal.ReleaseComObject(setRun);
				}
			}
		}
		#region Updating functions
		/// <summary>
		/// Shows the NodeParam appearance if any attribute carries the GetFlag bit, stopping at the
		/// first match, and Node otherwise. A null tagData leaves the node unchanged.
		/// </summary>
		private void UpdateAppearance(UltraTreeNode node, IXMLTagData tagData)
		{
			if (tagData == null) 
			{
				return;
			}
			int nFlag = GetFlag();
			bool bFlag = false;
			for (int i=0; i<tagData.NumOfAttrs; i++) 
			{
				object objAttr = null;
				tagData.GetAttr(i, ref objAttr);
				IXMLAttrData attr = objAttr as IXMLAttrData;
				if (attr != null && (attr.Flags & nFlag) > 0)
				{
					bFlag = true;
					break;
				}
			}

			if (bFlag) 
			{
				node.Override.NodeAppearance = XmlTreeView.Appearances["NodeParam"];
			}
			else
			{
				node.Override.NodeAppearance = XmlTreeView.Appearances["Node"];
			}
		}

		/// <summary>
		/// Builds a label of "Value" or "Value: x". A parameter shows its command up to the first
		/// "(" when that is not the first character, so Env("a") becomes Env. A plain value is cut
		/// to 10 characters plus "...", so "abcdefghijkl" becomes "abcdefghij...". An empty value
		/// leaves just "Value".
		/// </summary>
		private void UpdateValueNodeName(UltraTreeNode pValueNode, IXMLTagData pValueTag)
		{
			int nFlag = GetFlag();
			string stValue = "";

			if ((pValueTag.Flags & nFlag) > 0)
			{
				stValue = pValueTag.ParamCommand;
				int i = stValue.IndexOf("(");
				if (i > 0)
				{
					stValue = stValue.Substring(0, stValue.IndexOf("("));
				}
			}
			else
			{
				stValue = pValueTag.Value;
				if (stValue.Length > 10)
				{
					stValue = stValue.Substring(0, 10) + "..." ;
				}
			}

			string stName = "Value";
			if (stValue.Length > 0)
			{
				stName = stName + ": " + stValue; 
			}
			pValueNode.Text = stName;
		}
		#endregion

		#region Virtual functions

		/// <summary>
		/// Overridable hooks that let a derived editor choose the flag bit that marks a parameter,
		/// the dialog usage and the default compare flags.
		/// </summary>
		internal virtual int GetFlag()
		{
			return (int)eXMLFlagsCode.eFlagParam;
		}
		protected virtual tagParamUsage GetUsage()
		{
			return tagParamUsage.PU_GENERAL;
		}
		internal virtual bool FlagUnparamAttribs()
		{
			return true;
		}
		protected virtual int GetDefaultCompareFlags()
		{
			return 0;
		}
		#endregion
		#region UI actions
		/// <summary>
		/// With nothing selected, a node can be added only to an empty tree, using arguments with
		/// no parent tag. A non-empty tree with no selection is reported as TooManyNodesSelected.
		/// The selected node is expanded before the handler runs.
		/// </summary>
		private void UIAddChild()
		{
			try 
			{
				if (XmlTreeView.SelectedNodes.Count > 1)
				{
					throw new XmlEditorException(eEditorErrors.TooManyNodesSelected);
				}
                if (XmlTreeView.SelectedNodes.Count == 0)
                {
                    if (XmlTreeView.Nodes.Count != 0)
                        throw new XmlEditorException(eEditorErrors.TooManyNodesSelected);

                    EditorNodesEventArgs data = new EditorNodesEventArgs();
                    if (i_AddNode != null) i_AddNode.Invoke(data);
                    SetDirty(true);
                    return;
                }


				UltraTreeNode node = (UltraTreeNode) XmlTreeView.SelectedNodes.GetItem(0);
				IXMLTagData tagData = node.Tag as IXMLTagData;
				EditorNodesEventArgs edata = new EditorNodesEventArgs(tagData);
				//expend node
				if (node != null)
				{
					node.Expanded = true;
				}
				if (i_AddNode != null) i_AddNode.Invoke ( edata );
				SetDirty(true);
			}
			catch (XmlEditorException ex)
			{
				HandleError(ex.Error);
			}
			catch (System.Exception)
			{
				HandleError(eEditorErrors.FailAddChild);
			}
		}
		/// <summary>
		/// Needs exactly one selected node. The handler gets the position right after it, so a node
		/// at index 2 gives 3.
		/// </summary>
		private void UIInsertSibling()
		{
			try 
			{
				if (XmlTreeView.SelectedNodes.Count != 1)
				{
					throw new XmlEditorException(eEditorErrors.TooManyNodesSelected);
				}
				UltraTreeNode node = (UltraTreeNode) XmlTreeView.SelectedNodes.GetItem(0);
				IXMLTagData tagData = node.Tag as IXMLTagData;
				EditorNodesEventArgs e = new EditorNodesEventArgs(tagData);
				//expend node
				if (node != null)
				{
					node.Expanded = true;
				}
				if (i_InsertSibling != null) i_InsertSibling.Invoke ( e, node.Index+1 );
				SetDirty(true);
			}
			catch (XmlEditorException ex)
			{
				HandleError(ex.Error);
			}
			catch (System.Exception)
			{
				HandleError(eEditorErrors.FailInsertSibling);
			}
		}
		/// <summary>
		/// Follows the same empty-tree rule as adding a child. The handler gets -1 when there is no
		/// node, or else the selected node's own index. A wait cursor is shown while the handler
		/// runs.
		/// </summary>
		private void UIImportXML()
		{
			try 
			{
				if (XmlTreeView.SelectedNodes.Count > 1)
				{
					throw new XmlEditorException(eEditorErrors.TooManyNodesSelected);
				}

                if (XmlTreeView.SelectedNodes.Count == 0)
                {
                    if (XmlTreeView.Nodes.Count != 0)
                        throw new XmlEditorException(eEditorErrors.TooManyNodesSelected);
                    Cursor.Current = Cursors.WaitCursor;
                    EditorNodesEventArgs data = new EditorNodesEventArgs();
                    if (i_ImportXML != null) i_ImportXML.Invoke(data, -1);
                    Cursor.Current = Cursors.Default;
                    SetDirty(true);
                    return;
                }

				UltraTreeNode node = (UltraTreeNode) XmlTreeView.SelectedNodes.GetItem(0);
				IXMLTagData tagData = node.Tag as IXMLTagData;
				EditorNodesEventArgs e = new EditorNodesEventArgs(tagData);
				Cursor.Current = Cursors.WaitCursor;
				if (i_ImportXML != null) i_ImportXML.Invoke ( e, node.Index );
				Cursor.Current = Cursors.Default;
				SetDirty(true);
			}
			catch (XmlEditorException ex)
			{
				HandleError(ex.Error);
			}
			catch (System.Exception)
			{
				HandleError(eEditorErrors.FailImportXML);
			}
		}
		/// <summary>
		/// Needs exactly one selected node and passes its tag to the value handler.
		/// </summary>
		private void UIAddValue()
		{
			try 
			{
				if (XmlTreeView.SelectedNodes.Count != 1)
				{
					throw new XmlEditorException(eEditorErrors.TooManyNodesSelected);
				}
				UltraTreeNode node = XmlTreeView.SelectedNodes[0];
				IXMLTagData tagData = node.Tag as IXMLTagData;
				EditorNodesEventArgs e = new EditorNodesEventArgs(tagData);
				if (i_AddValue != null) i_AddValue.Invoke ( e );
				SetDirty(true);
			}
			catch (XmlEditorException ex)
			{
				HandleError(ex.Error);
			}
			catch (System.Exception)
			{
				HandleError(eEditorErrors.FailAddValue);
			}
		}
		/// <summary>
		/// Collects the Tag of every selected node. Tags that are not IXMLTagData are added as
		/// null, and an empty selection still sends an empty list.
		/// </summary>
		private void UIDelete()
		{	
			try		
			{
				ArrayList dataArray = new ArrayList(XmlTreeView.SelectedNodes.Count);
				foreach (UltraTreeNode node in XmlTreeView.SelectedNodes) 
				{
					IXMLTagData tagData = node.Tag as IXMLTagData;
					dataArray.Add (tagData);
				}
				EditorNodesEventArgs e = new EditorNodesEventArgs(dataArray);
				if (i_DeleteNodes != null) i_DeleteNodes.Invoke ( e );
				SetDirty(true);
			}
			catch (XmlEditorException ex)
			{
				HandleError(ex.Error);
			}
			catch (System.Exception)
			{
				HandleError(eEditorErrors.FailDeleteNodes);
			}
		}
		/// <summary>
		/// Export needs no selection and does not mark the editor dirty.
		/// </summary>
		private void UIExportXML()
		{
			try 
			{
				if (i_ExportXML != null) i_ExportXML.Invoke();
			}
			catch (XmlEditorException ex)
			{
				HandleError(ex.Error);
			}
			catch (System.Exception)
			{
				HandleError(eEditorErrors.FailExportXML);
			}
		}
		/// <summary>
		/// Needs exactly one selected node, and the handler sets e.Cancel to report that nothing
		/// was changed.
		/// </summary>
		private void UIEditAsText()
		{
			try 
			{
				if (XmlTreeView.SelectedNodes.Count != 1)
				{
					throw new XmlEditorException(eEditorErrors.TooManyNodesSelected);
				}
				UltraTreeNode node = XmlTreeView.SelectedNodes[0];
				IXMLTagData tagData = node.Tag as IXMLTagData;
				EditorNodesEventArgs e = new EditorNodesEventArgs(tagData);
				if (i_EditXML != null) i_EditXML.Invoke ( e );
				//SetDirty only if the user made some changes
				if (!e.Cancel)
				{
					SetDirty(true);
				}
			}
			catch (XmlEditorException ex)
			{
				HandleError(ex.Error);
			}
			catch (System.Exception)
			{
				HandleError(eEditorErrors.FailEditAsText);
			}
		}
		#endregion
	}
}
