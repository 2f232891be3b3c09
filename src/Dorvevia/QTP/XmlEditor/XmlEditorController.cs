/*
 * Connects an editor tree control to a COM-based XML document model and to a parallel tree of
 * tag-data objects, keeping the three in step while the user edits. A text or file load builds a
 * fresh document and checks its error and read-only state. It then builds tag data with the helper
 * object and only then makes the document current, ending in the tag-data overload that fills the
 * tree. Assigning XmlTree subscribes this controller's handlers to the tree's events, so adding,
 * pasting, deleting, importing and text editing arrive here. Most edits change both the XML
 * element and its tag data before the tree is touched. After loads, selection changes and some
 * edits, EnableMenus recomputes a bitmask of enabled menu items and hands it to the tree.
 */
using System;
using System.Collections;
using System.Xml;
using System.Drawing.Imaging;
using MicXmlIfs = XMLDataIfsLib;
using XMLExData = XMLExtendedDataIfsLib;
using Dorvevia.QTP.NetUtils;
using System.Runtime.InteropServices;

namespace Dorvevia.QTP.XmlEditor
{
    /// <summary>
    /// This class holds all the logic for performing Xml Editor operations. 
    /// XmlEditorController() sets up the controller.
    /// The LoadXML() functions fill a tree with tag data and the available operations.
    /// GetXmlData() retrieves the Xml from the Xml editor.
    /// i_UpdateMenusHandler() updates the menus depending on the user selection.
    /// i_SelectedNodeChangedHandler() handles the act of selecting a new node in the tree, it updates the UI.
    /// i_DeleteNodesHandler() handles the delete operation when pressing DELETE, or using the delete menu.
    /// i_BeforeCheckNodeHandler() updates the enabled&checked flags of the check boxes.
    /// </summary>    
    class XmlEditorController
    {
        /// <summary>
        /// Resource base name passed with every key to StringTable.Get, so all message and
        /// dialog-title texts in this controller come from the same string table.
        /// </summary>
        private const string strRes = "Dorvevia.QTP.XmlEditor.Resources.Strings";
        
        /// <summary>
        /// the tree UI controlled by the controller
        /// </summary>
        protected XmlEditorTree m_oTree;

        /// <summary>
        /// the Xml object model
        /// </summary>
        protected MicXmlIfs.IXMLIfs3 m_oXmlDoc;

        /// <summary>
        /// the Tag data, provides additional we data to the underlying xml 
        /// </summary>
        protected XMLExData.IXMLTagData m_oTagData;

        /// <summary>
        /// performs helper operations, such as creating Tag data using the xml, or creating 
        /// sub texts when adding value nodes to the tree. 
        /// </summary>
        protected XMLExData.IXMLDataHelper m_oTagHelper;

        /// <summary>
        /// the root id
        /// </summary>
        protected string sRootID;

        /// <summary>
        /// Default constructor, works on its own Xml document.
        /// </summary>
        public XmlEditorController()
        {
            // There is no document or tag data until one of the LoadXml overloads or LoadXmlFile
            // runs; both fields stay null until then.
            m_oXmlDoc = null;
            m_oTagData = null;

            // The helper is created by late-bound COM activation from its ProgID. It is the only
            // object here that turns XML into tag data, so a controller that cannot create it
            // throws a COMException instead of existing without one.
            m_oTagHelper = Microsoft.VisualBasic.Interaction.CreateObject("Dorvevia.XmlDataHelper") as XMLExData.IXMLDataHelper;
            if (m_oTagHelper == null)
            {
                throw new System.Runtime.InteropServices.COMException();
            }

            // Starts empty and is overwritten by GetUniqueID each time tag data is loaded.
            sRootID = "";
        }

        /// <summary>
        /// The tree must be assigned before any load, because every load sets its ReadOnly flag and
        /// fills it.
        /// </summary>
        internal XmlEditorTree XmlTree 
        {
            get { return m_oTree; }
            set 
            {
                m_oTree = value;
                // Handlers are wired only from this setter, so the controller reacts to a tree's
                // events only once it has been assigned through this property.
                ConnectTreeEvents();
            }
        }

        /// <summary>
        /// Setting the document directly skips the error checks and the tag-data rebuild that the
        /// load methods perform, so the tree is not refreshed by it.
        /// </summary>
        internal MicXmlIfs.IXMLIfs3 XmlDoc 
        {
            get { return m_oXmlDoc; }
            set { m_oXmlDoc = value; }
        }

        /// <summary>
        /// Fills the tree from an existing tag-data tree. When the tag's element exposes
        /// IXMLElemIfs2, the controller switches to that element's document; otherwise it keeps the
        /// current one. It then checks that document: a read-only one is loaded after a warning,
        /// and a writable one that reports an error is refused with ArgumentException. The text and
        /// file loads finish by calling this overload with the tag data they built.
        /// </summary>
        public void LoadXml(XMLExData.IXMLTagData tagData)
        {
            MicXmlIfs.IXMLElemIfs2 rootXmlIfs = tagData.XMLElemIfs as MicXmlIfs.IXMLElemIfs2;
            // The document from before the switch is kept so the warning below can tell whether
            // this call changed documents.
            MicXmlIfs.IXMLIfs3 oPrevDoc = m_oXmlDoc;
            if (rootXmlIfs != null)
            {
                m_oXmlDoc = rootXmlIfs.Document as MicXmlIfs.IXMLIfs3;
            }

            int iLine = 0, iColumn = 0;
            // The code treats an empty string from GetLastError as "no error". The line and column
            // outputs are requested but not used in any message.
            string strError = m_oXmlDoc.GetLastError(ref iLine, ref iColumn);
            // A read-only document is still shown, but the tree is locked, and EnableMenus then
            // offers only the edit-as-text flag.
            m_oTree.ReadOnly = m_oXmlDoc.IsReadOnly();
            if (m_oTree.ReadOnly) 
            {
                // QCCR65925 - Handle XML with multiple root elements
                if (strError == "")
                {
                    // A read-only document with no recorded error still gets a message, with a
                    // generic text in place of the reason.
                    strError = StringTable.Get(strRes, "UNKNOWN_ERROR");
                }
                // LOAD_XML_ERROR is used as a format string whose {0} receives the error text.
                string strErrorMsg = String.Format(StringTable.Get(strRes, "LOAD_XML_ERROR"), strError);
                // The text and file loads have warned already about the document they fill the
                // tree with through here.
                if (m_oXmlDoc != oPrevDoc)
                    System.Windows.Forms.MessageBox.Show(strErrorMsg, "QuickTest Professional", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
            }
            else if (strError != "") 
            {
                // A writable document with an error is refused without any message here. The tree
                // is left unfilled, and sRootID is not updated.
                throw new ArgumentException();
            }

            // The tree is filled from the tag data, not from the XML directly. The root's unique
            // ID is fetched first into sRootID.
            if (tagData != null) 
            {
                tagData.GetUniqueID(ref sRootID);
                m_oTree.LoadXmlFromTag(tagData);
            }
        }

        /// <summary>
        /// Parses text into a brand-new COM document and reports a parse failure in an error box
        /// before rethrowing it. It then applies the same read-only and error checks as the
        /// tag-data overload, builds tag data with the helper, and hands that to the tag-data
        /// overload.
        /// </summary>
        public void LoadXml(string sXml) 
        {
            // Each text load creates a new document, so nothing from the previous document
            // survives a successful load; a failed one keeps the previous document.
            MicXmlIfs.IXMLIfs3 oXmlDoc = (MicXmlIfs.IXMLIfs3)Microsoft.VisualBasic.Interaction.CreateObject("Dorvevia.XmlDataIfsImpl");
            try
            {
                // Null or empty text skips Load and leaves the new document empty. Whether that
                // counts as an error is left to GetLastError and IsReadOnly below.
                if (sXml != null && sXml.Length > 0)
                {
                    oXmlDoc.Load(sXml);
                }
            }
            catch (XmlException exp)
            {
                // XmlException and ArgumentException show their own message inside LOAD_XML_FAIL.
                // Any other exception gets the generic LOAD_XML_FAIL_UNKNOWN text. Each handler
                // uses a bare throw, so the caller receives the original exception with its stack.
                string strFailMessage =  String.Format(StringTable.Get(strRes, "LOAD_XML_FAIL"), exp.Message);
                System.Windows.Forms.MessageBox.Show(strFailMessage, "QuickTest Professional", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                throw;
            }
            catch (ArgumentException exp)
            {
                string strFailMessage = String.Format(StringTable.Get(strRes, "LOAD_XML_FAIL"), exp.Message);
                System.Windows.Forms.MessageBox.Show(strFailMessage, "QuickTest Professional", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                throw;
            }
            catch (Exception)
            {
                // This handler must stay after the specific ones; C# rejects a catch for Exception
                // placed before catches of its subclasses.
                System.Windows.Forms.MessageBox.Show(StringTable.Get(strRes, "LOAD_XML_FAIL_UNKNOWN"), "QuickTest Professional", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                throw;
            }

            int iLine = 0, iColumn = 0;
            string strError = oXmlDoc.GetLastError(ref iLine, ref iColumn);
            // The tree's ReadOnly flag is taken from the new document before that document becomes
            // current. A load that fails later at the tag-data step therefore still leaves the
            // flag set from the rejected document.
            m_oTree.ReadOnly = oXmlDoc.IsReadOnly();
            if (m_oTree.ReadOnly)
            {
                // QCCR65925 - Handle XML with multiple root elements
                if (strError == "")
                {
                    strError = StringTable.Get(strRes, "UNKNOWN_ERROR");
                }
                string strErrorMsg = String.Format(StringTable.Get(strRes, "LOAD_XML_ERROR"), strError);
                // This is the only warning for a text load; the tag-data overload called at the
                // end finds this same document already current.
                System.Windows.Forms.MessageBox.Show(strErrorMsg, "QuickTest Professional", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
            }
            else if (strError != "")
            {
                // A writable document with errors is refused with no message, and m_oXmlDoc still
                // refers to the previous document.
                throw new ArgumentException();
            }

            // The helper walks the whole document and returns the root of a matching tag-data
            // tree. The result is stored in m_oTagData before it is tested, and a null or
            // non-IXMLTagData result aborts the load.
            m_oTagData = m_oTagHelper.BuildTagDataTree(oXmlDoc) as XMLExData.IXMLTagData;
            if (m_oTagData == null) 
            {
                throw new ArgumentException();
            }
            // The document is made current before the tag-data overload runs, so that overload
            // sees no document change for this load.
            m_oXmlDoc = oXmlDoc;
            LoadXml(m_oTagData);
        }

        /// <summary>
        /// Follows the same sequence as LoadXml(string) with a file path instead of text. Here
        /// every failure shows an error box before throwing, including a writable document with
        /// errors and a failed tag-data build.
        /// </summary>
        public void LoadXmlFile(string sFileName)
        {
            // As with text loading, a file load always starts from a new document, which replaces
            // the previous one only once it is loaded and checked.
            MicXmlIfs.IXMLIfs3 oXmlDoc = (MicXmlIfs.IXMLIfs3)Microsoft.VisualBasic.Interaction.CreateObject("Dorvevia.XmlDataIfsImpl");

            try
            {
                // The path is not checked first. An ArgumentException raised by LoadFile falls to
                // the generic handler, so it shows LOAD_XML_FAIL_UNKNOWN instead of its own
                // message as the text load would.
                oXmlDoc.LoadFile(sFileName);
            }
            catch (XmlException exp)
            {
                string strFailMessage = String.Format(StringTable.Get(strRes, "LOAD_XML_FAIL"), exp.Message);
                System.Windows.Forms.MessageBox.Show(strFailMessage, "QuickTest Professional", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                throw;
            }
            catch (Exception)
            {
                System.Windows.Forms.MessageBox.Show(StringTable.Get(strRes, "LOAD_XML_FAIL_UNKNOWN"), "QuickTest Professional", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                throw;
            }            

            int iLine = 0, iColumn = 0;
            string strError = oXmlDoc.GetLastError(ref iLine, ref iColumn);
            // As in the text load, the tree's ReadOnly flag follows the new document even if a
            // later step rejects it.
            m_oTree.ReadOnly = oXmlDoc.IsReadOnly();
            if (m_oTree.ReadOnly) {

                // QCCR65925 - Handle XML with multiple root elements
                if (strError == "")
                {
                    strError = StringTable.Get(strRes, "UNKNOWN_ERROR");
                }
                string strErrorMsg = String.Format(StringTable.Get(strRes, "LOAD_XML_ERROR"), strError);
                // This is the only warning for a file load; the nested tag-data load finds the
                // document unchanged and stays silent.
                System.Windows.Forms.MessageBox.Show(strErrorMsg, "QuickTest Professional", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
            }
            else if (strError != "") 
            {
                // As with a parse failure, the user is told before the load fails, since the root
                // import drops the exception.
                System.Windows.Forms.MessageBox.Show(String.Format(StringTable.Get(strRes, "LOAD_XML_FAIL"), strError), "QuickTest Professional", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                throw new ArgumentException();
            }
        

            // The helper result is stored before the check, as in the text load. On failure the
            // generic message is shown, and the previous document stays in m_oXmlDoc.
            m_oTagData = m_oTagHelper.BuildTagDataTree(oXmlDoc) as XMLExData.IXMLTagData;
            if (m_oTagData == null) 
            {
                System.Windows.Forms.MessageBox.Show(StringTable.Get(strRes, "LOAD_XML_FAIL_UNKNOWN"), "QuickTest Professional", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                throw new ArgumentException();
            }
            m_oXmlDoc = oXmlDoc;
            LoadXml(m_oTagData);
        }

        public void GetXmlData(out string sXml) 
        {
            // Serializes the whole current document, not just the selected node, through the COM
            // object's ToString.
            sXml = m_oXmlDoc.ToString();
        }

        /// <summary>
        /// Null event data is passed on as a null list. EnableMenus treats that as no selection and
        /// applies its no-selection mask.
        /// </summary>
        public void i_UpdateMenusHandler(EditorNodesEventArgs SelectedNodes)
        {
            if (SelectedNodes != null)
            {
                EnableMenus(SelectedNodes.AllItems);
            }
            else
            {
                EnableMenus(null);
            }
        }

        /// <summary>
        /// Called by the tree after a node selection has changed, updates the grid and enables the menus.
        /// </summary>
        /// <param name="SelectedNodes"></param>
        public void i_SelectedNodeChangedHandler(object sender, EditorNodesEventArgs SelectedNodes)
        {
            // An empty selection changes nothing: the grid keeps its contents, no event is raised
            // and menus are not recomputed.
            if (SelectedNodes.Count == 0)
            {
                return;
            }

            // The tree's selection event is raised before the attribute grid is cleared and
            // refilled.
            m_oTree.RaiseSelectChangedEvent(SelectedNodes);
            m_oTree.ClearAttributesGrid();

            // Only the first selected item drives the grid, whatever the size of the selection.
            // EnableMenus below still receives the whole list.
            XMLExData.IXMLTagData selctedItemData = SelectedNodes.AllItems[0] as XMLExData.IXMLTagData;
            if (selctedItemData != null)
            {
                // An attribute item is shown on its own in the grid. For any other item, the grid
                // shows the list from GetAttributesList, which is empty for anything but an
                // element.
                if (selctedItemData.type == XMLExData.eNodeType.itNT_ATTR)
                {
                    // QCCR123437 - Editing attribute item from mutliple selections keeps the previous selection highlighted.
                    m_oTree.UpdateAttributeGrid(selctedItemData);
                }
                else
                {
                    ArrayList alAttributes = GetAttributesList(selctedItemData);
                    if (alAttributes != null)
                    {
                        // Listeners receive the same ArrayList instance that the grid is then
                        // filled from.
                        m_oTree.RaiseBeforeUpdateAttributes(alAttributes);
                        m_oTree.UpdateAttributeGrid(alAttributes);
                    }
                }
            }

            // EnableMenus sets item flags only for a single selection. For two or more items in a
            // writable document, it passes a zero mask.
            EnableMenus(SelectedNodes.AllItems);
        }

        /// <summary>
        /// Handles the operation of deleting selected items.
        /// Raises the delete event for the model to perform the operation, and then deletes from the UI.
        /// </summary>
        /// <param name="EventData"></param>
        public void i_DeleteNodesHandler(EditorNodesEventArgs EventData)
        {
            // The tree's delete event is raised first, so listeners can cancel before the root
            // check and the confirmation dialog run.
            m_oTree.RaiseDeleteNodesEvent(EventData);
            if (EventData.Cancel)
            {
                return;
            }

            // An item without a parent is the root; a selection holding it is not deleted, and the
            // delete is cancelled silently before anything is removed.
            for (int iLoop = 0; iLoop < EventData.Count; ++iLoop)
            {
                // The root element cannot be deleted
                XMLExData.IXMLTagData tagData = (XMLExData.IXMLTagData)EventData.AllItems[iLoop];
                if (((XMLExData.IXMLTagData)tagData.GetParent()) == null)
                {
                    EventData.Cancel = true;
                    return;
                }
            }

			// Get user confirmation first:
			string strQuestionMsg = StringTable.Get(strRes, "DELETE_WARNING");
			// The question comes after the root check, so the user is never asked about a delete
			// that will then be refused.
			System.Windows.Forms.DialogResult mbResult = System.Windows.Forms.MessageBox.Show(strQuestionMsg, "QuickTest Professional", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Warning);
			if (mbResult != System.Windows.Forms.DialogResult.Yes)
			{
				// Answering No cancels through the event data, before either the XML or the tag
				// data is touched.
				EventData.Cancel = true;
				return;
			}

	        // Parentless items were refused above, so the throw below is not reached from a
	        // selection.
	        for (int iLoop = 0; iLoop < EventData.Count; ++iLoop)
            {
                // Items are removed in the order the selection lists them. Each item is taken out
                // of both models before the tree nodes go.
                XMLExData.IXMLTagData tagData = (XMLExData.IXMLTagData)EventData.AllItems[iLoop];
                XMLExData.IXMLTagData parent = (XMLExData.IXMLTagData)tagData.GetParent();
                if (parent == null)
                {
                    throw new ArgumentException();
                }
                MicXmlIfs.IXMLElemIfs xmlData = (MicXmlIfs.IXMLElemIfs)tagData.XMLElemIfs;
                // An element item is removed from its XML parent and from its parent tag. For any
                // other item type, its element's text is emptied, the value position is cleared
                // and the parent tag's value becomes null, so the element itself stays.
                if ( tagData.type == XMLExData.eNodeType.itNT_ELEM )
                {
                    // The XML parent is taken from the element itself rather than through the
                    // parent tag. It has to be fetched while the element is still attached.
                    MicXmlIfs.IXMLElemIfs xmlParent = xmlData.Parent();
                    xmlParent.RemoveChildElement(xmlData);
                    parent.DeleteChild(tagData);
                }
                else
                {
                    xmlData.SetValue("");
                    xmlData.Clear((int)XMLEditorIfsLib.ePositioning.POS_VAL);
                    parent.PutTagValue(null);
                }
            }
            // The tree removes whatever nodes it has selected, so this step relies on the tree's
            // selection matching the items in the event.
            m_oTree.RemoveSelectedNodes();
        }

        /// <summary>
        /// Event handler for changes in the check boxes, updates the state (enabled and checked flags)
        /// of each checked item.
        /// </summary>
        /// <param name="e"></param>
        public void i_BeforeCheckNodeHandler(EditorCheckEventArgs e)
        {
            // Both the numeric Check field (1 for checked, 0 for unchecked) and the check-state
            // enum are written, so the two forms of the same choice stay equal.
            e.ItemData.Check = e.NewState == true ? 1 : 0;
            e.ItemData.SetCheckState(e.NewState == true ? XMLExData.eCheckState.itCS_CHECKED : XMLExData.eCheckState.itCS_UNCHECKED);
        }

        /// <summary>
        /// Override this method to connect any other UI methods that should be handled.
        /// </summary>
        protected virtual void ConnectTreeEvents()
        {
            // A null tree leaves nothing to subscribe to, since the XmlTree setter accepts null.
            if (m_oTree == null)
            {
                return;
            }

            // Each += adds a separate subscription. Assigning the same tree to XmlTree twice makes
            // every handler run twice per event.
            m_oTree.i_AddNode += new XmlEditorTree.i_AddNodeHandler(m_oTree_i_AddNode);
            m_oTree.i_PasteNode += new XmlEditorTree.i_PasteNodeHandler(m_oTree_i_PasteNode);
            m_oTree.i_InsertSibling += new XmlEditorTree.i_InsertSiblingHandler(m_oTree_i_InsertSibling);
            m_oTree.i_AddValue += new XmlEditorTree.i_AddValueHandler(m_oTree_i_AddValue);
            m_oTree.i_SelectedNodeChanged += new XmlEditorTree.i_SelectedNodeChangedHandler(i_SelectedNodeChangedHandler);
            m_oTree.i_DeleteNodes += new XmlEditorTree.i_DeleteNodesHandler(i_DeleteNodesHandler);
            m_oTree.i_BeforeCheckNode += new XmlEditorTree.i_BeforeCheckNodeHandler(i_BeforeCheckNodeHandler);
            m_oTree.i_AddAttribute += new XmlEditorTree.i_AddAttributeHandler(m_oTree_i_AddAttribute);
            m_oTree.i_DeleteAttribute += new XmlEditorTree.i_DeleteAttributeHandler(m_oTree_i_DeleteAttribute);
            m_oTree.i_EditAttribute += new XmlEditorTree.i_EditAttributeHandler(m_oTree_i_EditAttribute);
            m_oTree.i_EditValue +=new XmlEditorTree.i_EditValueHandler(m_oTree_i_EditValue);
            m_oTree.i_ImportXML +=new XmlEditorTree.i_ImportXMLHandler(m_oTree_i_ImportXML);
            m_oTree.i_ExportXML +=new XmlEditorTree.i_ExportXMLHandler(m_oTree_i_ExportXML);
            m_oTree.i_EditXML +=new XmlEditorTree.i_EditXMLHandler(m_oTree_i_EditXML);
            m_oTree.i_UpdateMenus +=new XmlEditorTree.i_UpdateMenusHandler(i_UpdateMenusHandler);
        }

        /// <summary>
        /// Returns the tag data of an element tag's attributes, in the XML element's attribute
        /// order. A null or non-element tag gives an empty list, and an XML attribute whose name
        /// has no tag-data entry is skipped.
        /// </summary>
        internal ArrayList GetAttributesList(XMLExData.IXMLTagData pTagData)
        {
            if (pTagData != null && pTagData.type == XMLExData.eNodeType.itNT_ELEM) //QCCR56170 - do not display the attributes of an attribute tag 
            {
                MicXmlIfs.IXMLElemIfs xmlElem = pTagData.XMLElemIfs as MicXmlIfs.IXMLElemIfs;
                MicXmlIfs.IXMLAttrCollIfs xmlAttributes = xmlElem.Attributes();  //Get all the attributes.
                // The list is presized to the XML attribute count, but it can end up shorter when
                // lookups fail.
                int count = xmlAttributes.Count();

                ArrayList alTagData = new ArrayList(count);
                object objAttrData = null;
                MicXmlIfs.IXMLAttrIfs xmlAttrNode = null;
                for (int iLoop = 0; iLoop < count; iLoop++)
                {
                    //get the IXMLAttrIfs in the IXMLAttrCollIfs
                    xmlAttrNode = xmlAttributes.Item(iLoop+1);//We set it as low base but in fact is high base , the first one is 1
                    // The lookup goes by name from the XML side. Tag-data attributes with no XML
                    // counterpart therefore never appear in the result.
                    pTagData.GetAttrByName(xmlAttrNode.Name(), ref objAttrData);
                    if( objAttrData != null)
                    {
                        alTagData.Add(objAttrData);
                    }
                    // The variable is reset each pass, so a lookup that returns nothing cannot
                    // leave the previous attribute in place and add it a second time.
                    objAttrData = null;
                }
                return alTagData;//Return all the attributes the pTagData has.
            }
            return new ArrayList();
        }

        /// <summary>
        /// Builds the menu bitmask from the document's read-only state and the current selection,
        /// then passes it to the tree. The literal numbers are combinations of menu bits and are
        /// used as they stand. The order of the tests matters: read-only overrides any selection,
        /// then comes a null list, then exactly one item. Any other selection leaves the mask at
        /// zero.
        /// </summary>
        private void EnableMenus(ArrayList oSelectItemsList)
        {
            long menuFlag = 0;

            if (m_oTree.ReadOnly) 
            {
                // For a read-only document the selection is ignored, and only the edit-as-text bit
                // is set.
                menuFlag = (long)eMenuItems.mEditAsTex;
            } 
            else if (oSelectItemsList == null) 
            {
                menuFlag = 65;
            } 
            else if (oSelectItemsList != null && oSelectItemsList.Count == 1) 
            {
                XMLExData.IXMLTagData itemData = (XMLExData.IXMLTagData) oSelectItemsList[0];

                if (itemData.type == XMLExData.eNodeType.itNT_ATTR) 
                {
                    // A single attribute item gets one fixed mask and skips the value and paste
                    // tests below.
                    menuFlag = 1296;
                } 
                else 
                {
                    // A non-root element and the root start from different masks; the root starts
                    // from mExport alone. Both then go through the same value and paste tests.
                    if (itemData.GetParent() != null) 
                    {
                        menuFlag = 3346;
                    } 
                    else 
                    {
                        menuFlag = (long)eMenuItems.mExport;
                    }

                    object vartmp = null;
                    // A null value means the element has no value child yet, so adding one is
                    // offered.
                    itemData.GetTagValue(ref vartmp);

                    if (vartmp == null) 
                    {
                        menuFlag |= (long)eMenuItems.mAddValue;
                    }

                    menuFlag |= 193;
                    // Paste is offered only when the tree holds nodes to paste. It is then enabled
                    // when the target has no value, or when it has one but the tree reports no
                    // value to copy. For example, a target with a value while the tree holds a
                    // copied value gets no paste bit.
                    if (m_oTree.HasNodesToPaste) 
                    {
                        object data = null;
                        itemData.GetTagValue(ref data);

                        if (data == null) 
                        {
                            menuFlag |= (long)eMenuItems.mPaste;
                        } 
                        else if (!m_oTree.HasValueToCopy) 
                        {
                            menuFlag |= (long)eMenuItems.mPaste;
                        }
                    }
                }
            }
            // The tree receives the mask even when it is zero.
            m_oTree.EnableMenus(menuFlag);
        }
        
        #region attributes handlers

        /// <summary>
        /// Adds an attribute to the item's XML element, builds its tag data, and then sets the
        /// attribute's check flag and the element's checked-attributes state. An empty name or an
        /// existing name throws FailAddAttribute before anything changes. An item without an
        /// element, or a failed lookup or build after the add, ends silently.
        /// </summary>
        protected void m_oTree_i_AddAttribute(object sender, EditorAttributeEventArgs EventData)
        {
            XMLExData.IXMLTagData newItemData = EventData.ItemData;

            MicXmlIfs.IXMLElemIfs xmlItem = newItemData.XMLElemIfs as MicXmlIfs.IXMLElemIfs ;

            if (xmlItem == null)
            {
                return;
            }

            if (EventData.AttributeName == "") 
            {
                throw new XmlEditorException(eEditorErrors.FailAddAttribute);
            }
            // A non-null result from ItemByName means the name is already present. The add is
            // refused rather than letting it overwrite the existing attribute.
            if (xmlItem.Attributes().ItemByName(EventData.AttributeName) != null) 
            {
                throw new XmlEditorException(eEditorErrors.FailAddAttribute);
            }
            
            // Create a new IXMLAttrIfs
            xmlItem.AddAttribute(EventData.AttributeName, EventData.AttributeValue);
            // The new attribute is fetched back by name to get the IXMLAttrIfs2 form that the
            // helper takes.
            MicXmlIfs.IXMLAttrIfs2 newAttr = xmlItem.Attributes().ItemByName(EventData.AttributeName) as MicXmlIfs.IXMLAttrIfs2;
            if (newAttr == null) 
            {
                return;
            }

            //Create a new tag data for the attribute
            XMLExData.IXMLAttrData attributeTag = m_oTagHelper.AddAttributeData(newItemData, newAttr) as XMLExData.IXMLAttrData;

            if (attributeTag == null)
                return;

            if (EventData.IsAttributeChecked) 
            {
                // When checked, the check bit is set on the attribute, and the element is marked
                // as having checked attributes.
                attributeTag.Flags = attributeTag.Flags | XmlEditorTree.AttrFlagCheck;
                newItemData.SetCheckAttrs(1);
            } 
            else 
            {
                // When unchecked, the bit is cleared. The element's mark is cleared only when the
                // tree reports no other checked attribute, so one unchecked attribute does not
                // uncheck the rest.
                attributeTag.Flags = attributeTag.Flags & ~XmlEditorTree.AttrFlagCheck;
                if ( !m_oTree.AreAttributesChecked() )
                {
                    newItemData.SetCheckAttrs(0);
                }
            }
        }

        /// <summary>
        /// Handles the Delete Attribute, from UI event
        /// </summary>
        /// <param name="EventData"></param>
        private void m_oTree_i_DeleteAttribute(EditorAttributeEventArgs EventData) 
        {
            // Confirm attribute deletion with the user

            string strQuestionMsg = StringTable.Get(strRes, "DELETE_ATTR_WARNING");
            // Confirmation comes first. Answering No cancels the event before either model is
            // touched.
            System.Windows.Forms.DialogResult mbResult = System.Windows.Forms.MessageBox.Show(strQuestionMsg, "QuickTest Professional", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Warning);
            if (mbResult != System.Windows.Forms.DialogResult.Yes)
            {
                EventData.Cancel = true;
                return;
            }
            
            XMLExData.IXMLTagData itemData = EventData.ItemData;

            MicXmlIfs.IXMLElemIfs xmlElem = itemData.XMLElemIfs as MicXmlIfs.IXMLElemIfs ;
            if (xmlElem == null) 
            {
                return;
            }

            // The XML attribute is removed before the tag-data entry, and both removals use the
            // name from the event.
            xmlElem.RemoveAttribute(EventData.AttributeName);
            itemData.DeleteAttrByName(EventData.AttributeName);
        }
        
        /// <summary>
        /// Handles the Save Attribute, from UI event
        /// </summary>
        /// <param name="EventData"></param>
        private void m_oTree_i_EditAttribute(EditorAttributeEventArgs EventData) 
        {
            // The attribute's tag data is found by name. An unknown name ends the edit with
            // nothing changed.
            XMLExData.IXMLTagData itemData = EventData.ItemData;
            
            //Get the attributeData
            object objVariant = null;
            itemData.GetAttrByName(EventData.AttributeName, ref objVariant);      
            XMLExData.IXMLAttrData attrTag = objVariant as XMLExData.IXMLAttrData;

            if (attrTag == null) 
            {
                return;
            }

            //Update the flags and the Xml according to user checks/values.
            if (EventData.IsAttributeChecked) 
            {
                // When checked, the flag bit is set only if the tree's FlagUnparamAttribs agrees,
                // but the element is marked as having checked attributes either way.
                if (m_oTree.FlagUnparamAttribs()) 
                {
                    attrTag.Flags = attrTag.Flags | XmlEditorTree.AttrFlagCheck;
                }
                itemData.SetCheckAttrs(1);
            } 
            else 
            {
                attrTag.Flags = attrTag.Flags & ~XmlEditorTree.AttrFlagCheck;
                if ( !m_oTree.AreAttributesChecked() )
                {
                    itemData.SetCheckAttrs(0);
                }
            }

            // The tree's filter flag decides where the typed text goes. An attribute sharing any
            // bit with the filter keeps the text as ParamCommand and leaves the XML untouched;
            // otherwise the text becomes the value and is written into the XML. For example,
            // filter 4 with flags 6 gives 6 & 4 = 4, so the text goes to ParamCommand.
            int nFilterFlag = m_oTree.GetFlag();
            if ((attrTag.Flags & nFilterFlag) > 0)
            {
                attrTag.ParamCommand = EventData.AttributeValue;
            } 
            else 
            {
                attrTag.Value = EventData.AttributeValue;
                MicXmlIfs.IXMLElemIfs xmlElemIfs = (itemData.XMLElemIfs as MicXmlIfs.IXMLElemIfs);
                // AddAttribute is called here with a name that already exists on the element, the
                // same call used to create attributes.
                xmlElemIfs.AddAttribute(attrTag.AttrName, attrTag.Value);
            }

            if (EventData.IsAttributeChecked) 
            {
                // Checking an attribute also marks the selected tree node as checked. Unchecking
                // leaves the node's state as it is.
                m_oTree.SelectedNode.CheckedState = System.Windows.Forms.CheckState.Checked;
            }
        }

        #endregion

        #region Tags handlers
        /// <summary>
        /// Asks for a name first; cancelling the dialog changes nothing. With no item the name
        /// becomes a whole new document. Otherwise a child element is appended to the item's
        /// element, and its tag is built and added to the tree.
        /// </summary>
        private void m_oTree_i_AddNode(EditorNodesEventArgs EventData) 
        {
            // Create new node dialog , display for its name.

            AddNewNodeForm newNodForm = new AddNewNodeForm();
            newNodForm.ShowType = false;
            
            if (newNodForm.ShowDialog() == System.Windows.Forms.DialogResult.Cancel)
            {
                return;
            }
            
            XMLExData.IXMLTagData parentTag = EventData.ItemData;

            // Check if root
            if(parentTag == null)
            {
                // A null item means there is no root yet, so the name is wrapped as an empty
                // element and loaded as a new document. For example, the name root gives <root/>.
                string xmlStr = "<" + newNodForm.NewNodeName + "/>";
                try
                {
                    // LoadXml(string) shows a message for parse failures, but every exception,
                    // including its silent ArgumentException cases, is swallowed here, and the
                    // menus are left unchanged.
                    this.LoadXml(xmlStr);
                    ArrayList list = new ArrayList(1);
                    // After a successful load, the new root is treated as the only selected item
                    // when menus are recomputed.
                    list.Add(m_oTagData);
                    EnableMenus(list);
                }
                catch
                {
                }
            }
            else
            {
                MicXmlIfs.IXMLElemIfs2 parentXmlElem = parentTag.XMLElemIfs as MicXmlIfs.IXMLElemIfs2;
                if (parentXmlElem == null) 
                {
                    throw new XmlEditorException(eEditorErrors.GeneralError);
                }

                //Get NewNode name from the dialog
                string strNewNodeName = newNodForm.NewNodeName; 

                //Create a new XMLElemIfs given the new node name and parent , insert child element will insert it to the parent node
                MicXmlIfs.IXMLElemIfs newNode = null;
                // The insert-sibling handler makes the same call with an explicit index; here -1
                // is passed.
                newNode = parentXmlElem.InsertChildElement(strNewNodeName, -1);

                XMLExData.IXMLTagData newTag = m_oTagHelper.CreateTagNode(parentTag, newNode, 0) as XMLExData.IXMLTagData;
                if (newTag == null) 
                {
                    throw new XmlEditorException(eEditorErrors.GeneralError);
                }

                //Add the new ItemData to the tree.
                m_oTree.AddNode(newTag);
            }
            
        }

        private void m_oTree_i_DuplicateNode(EditorNodesEventArgs EventData)
        {
        }

        /// <summary>
        /// Recreates a cut or copied item under the destination item. Besides the destination in
        /// ItemData, AllItems carries the source tag at position 1, the tree node to attach the
        /// result to at position 2, and the cut flag at position 3.
        /// </summary>
        private void m_oTree_i_PasteNode(EditorNodesEventArgs EventData)
        {
            XMLExData.IXMLTagData destItemData = EventData.ItemData;
            XMLExData.IXMLTagData srcItemData = (XMLExData.IXMLTagData)EventData.AllItems[1];
            Infragistics.Win.UltraWinTree.UltraTreeNode utn = (Infragistics.Win.UltraWinTree.UltraTreeNode)EventData.AllItems[2];
            bool bCut = (bool) EventData.AllItems[3];

            MicXmlIfs.IXMLElemIfs2 srcXmlIfs = (srcItemData.XMLElemIfs as MicXmlIfs.IXMLElemIfs2);
          
            // A null destination ends the paste before any XML or tag data changes.
            if (destItemData == null) 
            {
                return;
            }

            MicXmlIfs.IXMLElemIfs2 destXmlIfs = (destItemData.XMLElemIfs as MicXmlIfs.IXMLElemIfs2);
            if (destXmlIfs == null) 
            {
                throw new XmlEditorException(eEditorErrors.GeneralError);
            }

            // Call the helper to create the same node again, this will add attributes as they've been set
            MicXmlIfs.IXMLElemIfs newXmlNode = null;
            XMLExData.IXMLTagData newTag = null;
            // An element is pasted as a new child element with the source's name. Any other item
            // copies the source's value into the destination element and creates a value tag under
            // the destination.
            if (srcItemData.type == XMLExData.eNodeType.itNT_ELEM) 
            {
                newXmlNode = destXmlIfs.InsertChildElement(srcXmlIfs.ElementName(), -1);
                newTag = m_oTagHelper.CreateTagNode(destItemData, newXmlNode, 0) as XMLExData.IXMLTagData;
            }
            else 
            {
                destXmlIfs.SetValue(srcXmlIfs.Value());
                newTag = m_oTagHelper.CreateTagValue(destItemData, srcItemData.Value, 0) as XMLExData.IXMLTagData;
            }

            if (newTag == null) 
            {
                throw new XmlEditorException(eEditorErrors.GeneralError);
            }

            if (newXmlNode != null) 
            {
                // For an element paste, the new tag is pointed at the new XML node explicitly.
                newTag.XMLElemIfs = newXmlNode;
            }

            //Copy data from the source tag:
            string strAttrName = null;
            int nNumOfAttrs = 0;
            // The source tag's settings are then copied one by one onto the new tag, overwriting
            // what the helper set. These include the child-tag info, the check states, Value,
            // Flags, ParamCommand, display and typed values, type and check results.
            srcItemData.GetChildTagsInfo(ref strAttrName, ref nNumOfAttrs);
            newTag.SetChildTagsInfo(strAttrName, nNumOfAttrs);
            newTag.SetCheckAttrs(srcItemData.GetCheckAttrs());
            newTag.SetCheckNumOfAttrs(srcItemData.GetCheckNumOfAttrs());
            newTag.SetCheckChildTags(srcItemData.GetCheckChildTags());

            newTag.Check = srcItemData.Check;
            newTag.Value = srcItemData.Value;
            newTag.Flags = srcItemData.Flags;
            newTag.ParamCommand = srcItemData.ParamCommand;
            newTag.DisplayValue = srcItemData.DisplayValue;
            newTag.TypedValue = srcItemData.TypedValue;
            newTag.type = srcItemData.type;
            newTag.ChecksResults = srcItemData.ChecksResults;

            // Add Attributes data from the source tag: 
            for (int iLoop = 0; iLoop < srcItemData.NumOfAttrs; ++iLoop) 
            {
                object objAttr = null;
                srcItemData.GetAttr(iLoop, ref objAttr);
                XMLExData.IXMLAttrData attrData = objAttr as XMLExData.IXMLAttrData;

                //Add the name and value to the new Xml element
                newXmlNode.AddAttribute(attrData.AttrName, attrData.Value);

                //Update the new tag
                MicXmlIfs.IXMLAttrCollIfs attrCol = newXmlNode.Attributes();
                m_oTagHelper.AddAttributeData(newTag, attrCol.Item(iLoop+1));

                newTag.GetAttr(iLoop, ref objAttr);
                XMLExData.IXMLAttrData newAttrData = objAttr as XMLExData.IXMLAttrData;
                newAttrData.Flags = attrData.Flags;
                newAttrData.ParamCommand = attrData.ParamCommand;
            }

            //Attach the new tag to the UI node.
            utn.Tag = newTag;
            
            // QCCR101650 - support CUT
            if (bCut) 
            {
                // A cut removes the source only when it has a parent tag. A root source is
                // therefore copied but stays.
                XMLExData.IXMLTagData parentTag = srcItemData.GetParent() as XMLExData.IXMLTagData;
                if (parentTag != null) 
                {
                    MicXmlIfs.IXMLElemIfs itemIfs = (MicXmlIfs.IXMLElemIfs)srcItemData.XMLElemIfs;
                    if (srcItemData.type == XMLExData.eNodeType.itNT_ELEM) 
                    {
                        MicXmlIfs.IXMLElemIfs xmlParent = itemIfs.Parent();
                        bool bResult = false;
                        // If the XML removal throws, the exception is discarded and the tag is
                        // kept too, so the two models still match.
                        try
                        {
                            xmlParent.RemoveChildElement(itemIfs);
                            bResult = true;
                        }
                        catch
                        {
                        }

                        if (bResult == true)
                        {
                            parentTag.DeleteChild(srcItemData);
                        }
                    }
                    else 
                    {
                        // A cut value item clears its element's text and child elements, and the
                        // parent tag's value becomes null.
                        itemIfs.SetValue("");
                        itemIfs.Clear((int)MicXmlIfs.CleanOptionsFlags.CLEAN_CHILDELEMENTS);
                        parentTag.PutTagValue(null);
                    }
                }
            }
        }

        /// <summary>
        /// Handles the Insert Sibling to the UI event
        /// </summary>
        /// <param name="EventData"></param>
        /// <param name="iIndex"></param>
        private void m_oTree_i_InsertSibling(EditorNodesEventArgs EventData, int iIndex)
        {
            // Inserts a new element at iIndex among the selected item's parent's children, builds
            // its tag at the same index and places it in the tree. The item must have a parent
            // tag; for the root this throws FailInsertSibling.
            AddNewNodeForm newNodForm = new AddNewNodeForm();
            newNodForm.ShowType = false;

            if (newNodForm.ShowDialog() == System.Windows.Forms.DialogResult.Cancel)
            {
                return;
            }

            //Get the tag data from the tree
            XMLExData.IXMLTagData itemData = EventData.ItemData;

            //Get the parent and check if it's null, (it shouldn't happen!)
            XMLExData.IXMLTagData parentTag = itemData.GetParent() as XMLExData.IXMLTagData;
            if (parentTag == null) 
            {
                throw new XmlEditorException(eEditorErrors.FailInsertSibling);                
            }

            MicXmlIfs.IXMLElemIfs2 parentXmlElem = parentTag.XMLElemIfs as MicXmlIfs.IXMLElemIfs2;
            if (parentXmlElem == null) 
            {
                throw new XmlEditorException(eEditorErrors.GeneralError);
            }

            //Insert a new child which will be the sibling of the selected tag.
            string strNewNodeName = newNodForm.NewNodeName; 
            MicXmlIfs.IXMLElemIfs newNode = parentXmlElem.InsertChildElement(strNewNodeName, iIndex);

            //Create a tag for the new node.
            XMLExData.IXMLTagData newTag = m_oTagHelper.CreateTagNode(parentTag, newNode, iIndex) as XMLExData.IXMLTagData;
            if (newTag == null) 
            {
                throw new XmlEditorException(eEditorErrors.GeneralError);
            }
            // The XML and tag data use iIndex as given. Only the tree position shifts by one when
            // the parent has a value, because that value takes the first place in the tree. For
            // example, an insert at 0 under a parent with a value goes to tree index 1.
            if (iIndex == 0) 
            {
                //this means that the first element has a value in it, insert after the value.
                object getTagValue = null;
                parentTag.GetTagValue(ref getTagValue);
                if (getTagValue != null) 
                {
                    iIndex++;
                }
            }

            m_oTree.InsertSiblingNode(newTag, iIndex);
 
        }

        /// <summary>
        /// Handles the Add Value to the UI event
        /// </summary>
        /// <param name="EventData"></param>
        private void m_oTree_i_AddValue(EditorNodesEventArgs EventData)
        {
            XMLExData.IXMLTagData itemData = EventData.ItemData;

            // Add the text node to the XmlDocument
            XMLExData.IXMLTagData newValueTag = null;
            // The new value tag starts with the NEW_VALUE_NAME text. Menus are recomputed
            // afterwards, so the add-value bit reflects the value now present.
            newValueTag = m_oTagHelper.CreateTagValue(itemData, StringTable.Get(strRes, "NEW_VALUE_NAME"), 0) as XMLExData.IXMLTagData;
            if (newValueTag == null) 
            {
                throw new XmlEditorException(eEditorErrors.GeneralError);
            }

            // Add the text node to the UI
            m_oTree.AddValue(newValueTag);
            EnableMenus(EventData.AllItems);
        }

        /// <summary>
        /// Imports a file as a whole new document when no item is given. With an item, the file
        /// replaces that element's contents after a confirmation. Without an item, nodeIndex must
        /// be -1, or GeneralError is thrown before any dialog opens.
        /// </summary>
        private void m_oTree_i_ImportXML(EditorNodesEventArgs EventData, int nodeIndex) 
        {
            XMLExData.IXMLTagData tagData = EventData.ItemData;

            string strQuestionMsg;
            System.Windows.Forms.DialogResult mbResult;
            if (tagData != null) 
            {
                strQuestionMsg = StringTable.Get(strRes, "IMPORT_WARNING");
                mbResult = System.Windows.Forms.MessageBox.Show(strQuestionMsg, "QuickTest Professional", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Warning);
                if (mbResult == System.Windows.Forms.DialogResult.No)
                {
                    return;
                }
            } 
            else if (nodeIndex != -1) 
            {
                throw new XmlEditorException(eEditorErrors.GeneralError);
            } 

            //Display the load-dialog
            //Get file name for importing
            
            System.Windows.Forms.OpenFileDialog openXmlFileDialog = new System.Windows.Forms.OpenFileDialog();
            // Each pair in the filter is a label and a pattern. The dialog offers XML files first
            // and all files second.
            openXmlFileDialog.Filter = "XML files (*.xml)|*.xml|All files (*.*)|*.*";
            openXmlFileDialog.Title = StringTable.Get(strRes, "IMPORT_TITLE");

            if (openXmlFileDialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                //In case of XML root, reload the whole document.
                if (tagData == null) 
                {
                    try 
                    {
                        // LoadXmlFile reports its own failures. Any exception is swallowed here,
                        // so the previous document stays current and menus are not recomputed.
                        LoadXmlFile(openXmlFileDialog.FileName);
                        if (m_oTagData != null) 
                        {
                            System.Collections.ArrayList allItems = new System.Collections.ArrayList(1);
                            allItems.Add(m_oTagData);
                            EnableMenus(allItems);
                        }
                    }
                    catch 
                    {
                    }
                }
                else //Subtree replacement.
                {
                    // Parse the XML document
                    XmlDocument xmlDocToBeAdded = new XmlDocument();
                    // A null XmlResolver stops XmlDocument from fetching external resources, such
                    // as a DTD, referenced by the file.
                    xmlDocToBeAdded.XmlResolver = null;
                    MicXmlIfs.IXMLElemIfs xmlNode = tagData.XMLElemIfs as MicXmlIfs.IXMLElemIfs;

                    // The file is parsed before the element is cleared. A file that fails to load
                    // throws here, uncaught in this handler, and leaves the element intact.
                    xmlDocToBeAdded.Load(openXmlFileDialog.FileName);
                    XmlElement rootElement = xmlDocToBeAdded.DocumentElement;

                    //Clean the node
                    xmlNode.Clear(
                        (int) MicXmlIfs.CleanOptionsFlags.CLEAN_CHILDELEMENTS |
                        (int) MicXmlIfs.CleanOptionsFlags.CLEAN_COMMENTS |
                        (int) MicXmlIfs.CleanOptionsFlags.CLEAN_CDATASECTIONS |
                        (int) MicXmlIfs.CleanOptionsFlags.CLEAN_ATTRIBUTES);
                    // Copies the attributes, comments, CDATA, text and elements of the file's root
                    // into the cleared element. The file root's own name is not copied, so the
                    // element keeps its name.
                    CreateSubTreeFromXml(rootElement, xmlNode);
                        
                    // Rebuild sub-tag from scratch - this is easiest for keeping track of all the changes
                    RebuildTagDataAndUI(xmlNode, tagData);
                }
            }
        }

        /// <summary>
        /// Handles the export XML to the UI event
        /// </summary>
        private void m_oTree_i_ExportXML()
        {
            //Get file name for exporting
            System.Windows.Forms.SaveFileDialog saveXmlFileDialog = new System.Windows.Forms.SaveFileDialog();
            saveXmlFileDialog.Filter = "XML files (*.xml)|*.xml|All files (*.*)|*.*";
            saveXmlFileDialog.Title = StringTable.Get(strRes, "EXPORT_TITLE");

            if (saveXmlFileDialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                string fileName = saveXmlFileDialog.FileName;
                // Saves the whole current document regardless of the selection. Cancelling the
                // dialog writes nothing.
                m_oXmlDoc.SaveFile(fileName);
            }
        }

        /// <summary>
        /// Recursively copies a System.Xml element's content into a COM element: attributes first,
        /// then child nodes in document order. Whitespace nodes and processing instructions match
        /// none of the cases and are dropped.
        /// </summary>
        private void CreateSubTreeFromXml(XmlElement rootElement, MicXmlIfs.IXMLElemIfs rootXmlIfs) 
        {
            XmlAttributeCollection attrCol = rootElement.Attributes;
            foreach (XmlAttribute localAttr in attrCol) 
            {
                rootXmlIfs.AddAttribute(localAttr.Name, localAttr.Value);
            }

            MicXmlIfs.IXMLElemCollIfs childElements;
            MicXmlIfs.IXMLElemIfs childIfs;
            int iIndex = 0;
            foreach (XmlNode childNode in rootElement.ChildNodes) 
            {
                // XmlCDataSection derives from XmlText, so this test must come before the XmlText
                // one, or CDATA content would be treated as plain text.
                if (childNode is XmlCDataSection) 
                {
                    rootXmlIfs.AddCDATASection(childNode.Value);
                }
                else if (childNode is XmlComment) 
                {
                    rootXmlIfs.AddComment(childNode.Value);
                }
                else if (childNode is XmlText)
                {
                    // Each text node is passed to SetValue in turn, so several text runs separated
                    // by elements are not joined.
                    rootXmlIfs.SetValue(childNode.Value);
                }
                else if (childNode is XmlElement) 
                {
                    // Each child element is created by name with an empty value and then fetched
                    // back by a running 1-based count. This relies on the target having no child
                    // elements beforehand, which the import handler's clear ensures. For
                    // <a><b/><c/></a>, b is Item(1) and c is Item(2).
                    iIndex++;
                    rootXmlIfs.AddChildElementByName(childNode.Name, "");
                    childElements = rootXmlIfs.ChildElements();
                    childIfs = childElements.Item(iIndex);
                    CreateSubTreeFromXml(childNode as XmlElement, childIfs);
                }
            }
        }
        
        /// <summary>
        /// Uses the same filter rule as attribute editing. An item whose flags share a bit with the
        /// tree's filter gets the text only as ParamCommand; otherwise both the tag value and the
        /// XML element's value change. A null item is ignored.
        /// </summary>
        private void m_oTree_i_EditValue(EditorNodesEventArgs EventData, string sNewValue) 
        {
            XMLExData.IXMLTagData itemData = EventData.ItemData;

            //Set the value 
            if (itemData != null) 
            {
                int nFilterFlag = m_oTree.GetFlag();
                if ((itemData.Flags  & nFilterFlag) > 0) 
                {
                    itemData.ParamCommand = sNewValue;
                } 
                else 
                {
                    itemData.Value = sNewValue;
                    MicXmlIfs.IXMLElemIfs xmlElemIfs = (itemData.XMLElemIfs as MicXmlIfs.IXMLElemIfs);
                    xmlElemIfs.SetValue(sNewValue);
                }
            }
        }

        /// <summary>
        /// Opens the text editor on the item's element. On OK, the edited content is copied into
        /// the existing element in place, then the tag data and the tree node are rebuilt.
        /// </summary>
        private void m_oTree_i_EditXML(EditorNodesEventArgs EventData)
        {
            XMLExData.IXMLTagData itemData = EventData.ItemData;
            if(itemData == null)
            {
                return;
            }

            MicXmlIfs.IXMLElemIfs2 xmlNode = (itemData.XMLElemIfs as MicXmlIfs.IXMLElemIfs2);
            if (xmlNode == null)
            {
                throw new ArgumentNullException("xmlNode", "Does not support the IXMLElemIfs2 interface, needed for editing the XML");
            }

            //Create-Display the editing-text Form form and load the xml into it.
            EditAsText form = new EditAsText();
            form.Icon = m_oTree.ParentForm.Icon;

            // An element with no XML parent is the document element. The form is told so, and on
            // OK the document-level content is copied as well.
            bool isRoot = (xmlNode.Parent() == null);
            form.IsRoot = isRoot;
            form.XMLElement = xmlNode;

            // Cancel is set beforehand and reset only after the copy and rebuild finish. Closing
            // without OK, or an exception on the way, therefore leaves the edit reported as
            // cancelled.
            EventData.Cancel = true;

            if (form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                // Copy new node to the existing one - otherwise nothing will update (caller is using existing tag)
                MicXmlIfs.IXMLElemIfs2 newNodeBase = form.XMLElement as MicXmlIfs.IXMLElemIfs2;
                if (isRoot) 
                {
                    // CopyDocumentLevel fixes copy bug
                    MicXmlIfs.IXMLIfs3 dstDoc = xmlNode.Document as MicXmlIfs.IXMLIfs3;
                    MicXmlIfs.IXMLIfs3 srcDoc = newNodeBase.Document as MicXmlIfs.IXMLIfs3;

                    if (dstDoc != null && srcDoc != null)
                    {
                        // For the root, the document-level content of the edited document is
                        // copied into the current one before the element itself is refilled.
                        dstDoc.CopyDocumentLevel(srcDoc);
                    }
                }

                //Clear the tag
                xmlNode.Clear((int)(MicXmlIfs.CleanOptionsFlags.CLEAN_ATTRIBUTES |
                    MicXmlIfs.CleanOptionsFlags.CLEAN_CHILDELEMENTS |
                    MicXmlIfs.CleanOptionsFlags.CLEAN_COMMENTS |
                    MicXmlIfs.CleanOptionsFlags.CLEAN_CDATASECTIONS));
                MicXmlIfs.IXMLAttrCollIfs attrs = newNodeBase.Attributes();
                int count = attrs.Count();
                // The attributes are copied in two passes: those with the xmlns prefix go first,
                // then all others. Namespace declarations are therefore added before the
                // attributes that follow. Collections here are 1-based, so the loops run from 1 to
                // Count.
                for (int iLoop = 1; iLoop <= count; ++iLoop)
                {
                    MicXmlIfs.IXMLAttrIfs2 curAttr = attrs.Item(iLoop) as MicXmlIfs.IXMLAttrIfs2;
                    if (curAttr != null && curAttr.Prefix == "xmlns")
                    {
                        xmlNode.AddAttribute(curAttr.Name(), curAttr.Value());
                    }
                }
                for (int iLoop = 1; iLoop <= count; ++iLoop)
                {
                    MicXmlIfs.IXMLAttrIfs2 curAttr = attrs.Item(iLoop) as MicXmlIfs.IXMLAttrIfs2;
                    if (curAttr != null && curAttr.Prefix != "xmlns")
                    {
                        xmlNode.AddAttribute(curAttr.Name(), curAttr.Value());
                    }
                }

                //Add the child elements to it
                MicXmlIfs.IXMLElemCollIfs childElements = newNodeBase.ChildElements();
                int nchildNum = childElements.Count();
                for (int iLoop = 1; iLoop <= nchildNum; ++iLoop)
                {
                    // The edited node's child elements are attached as objects, not recreated by
                    // name as CreateSubTreeFromXml does.
                    xmlNode.AddChildElement(childElements.Item(iLoop));
                }

                MicXmlIfs.IXMLItemCollIfs comments = newNodeBase.Comments();
                int nCommentsNum = comments.Count();
                for (int iLoop = 1; iLoop <= nCommentsNum; ++iLoop)
                {
                    xmlNode.AddComment(comments.Item(iLoop));
                }

                //Add text
                xmlNode.SetValue(newNodeBase.Value());

                MicXmlIfs.IXMLItemCollIfs cdataSections = newNodeBase.CDATASections();
                int cdataNum = cdataSections.Count();
                for (int iLoop = 1; iLoop <= cdataNum; ++iLoop)
                {
                    xmlNode.AddCDATASection(cdataSections.Item(iLoop));
                }

                // Rebuild sub-tag from scratch - this is easiest for keeping track of all the changes
                RebuildTagDataAndUI(xmlNode, itemData);

                EventData.Cancel = false;
            }
        }

        /// <summary>
        /// Discards the tag's attributes and children and rebuilds them from the XML element: a
        /// value tag if there is text, one helper-built subtree per child element, then the
        /// attribute data. It then replaces the tree's selected node with a freshly built one, so
        /// it assumes the node being rebuilt is the current selection.
        /// </summary>
        private void RebuildTagDataAndUI(MicXmlIfs.IXMLElemIfs xmlNode, XMLExData.IXMLTagData tagData)
        {
            // Delete all tags in the tag data
            tagData.DeleteAllAttrs();
            tagData.DeleteAllChilds();

            //Rebuild the tag data tree recursively
            string nodeValue = xmlNode.Value();
            // Empty text counts as no value, so the tag value is set to null, and EnableMenus will
            // offer add-value for it.
            if (nodeValue != "")
            {
                m_oTagHelper.CreateTagValue(tagData, nodeValue, 0);
            }
            else    // put null in tags that doesn't have a value
            {
                tagData.PutTagValue(null);
            }

            MicXmlIfs.IXMLElemCollIfs childElements = xmlNode.ChildElements();
            int count = childElements.Count();
            XMLExData.IXMLTagData tempTag;
            for(int iLoop = 1; iLoop <= count; ++iLoop)
            {
                // Each child subtree is built from its element alone and attached with AddChild in
                // XML order.
                tempTag = m_oTagHelper.BuildTagDataTree(childElements.Item(iLoop)) as XMLExData.IXMLTagData;
                tagData.AddChild(tempTag);
            }

            MicXmlIfs.IXMLAttrCollIfs attributes = xmlNode.Attributes();
            count = attributes.Count();
            for(int iLoop = 1; iLoop <= count; ++iLoop)
            {
                m_oTagHelper.AddAttributeData(tagData, attributes.Item(iLoop));
            }

            //Update the UI element
            Infragistics.Win.UltraWinTree.UltraTreeNode parentNode = m_oTree.SelectedNode.Parent;
            // A selected node without a tree parent is rebuilt at the top level at index 0.
            // Otherwise its index is read before removal, so the new node goes back to the same
            // place.
            if (parentNode == null)
            {
                m_oTree.SelectedNode.Remove();
                m_oTree.BuildTree(xmlNode, tagData, null, 0);
            }
            else
            {
                int iIndex = m_oTree.SelectedNode.Index;
                
                m_oTree.SelectedNode.Remove();
                m_oTree.BuildTree(xmlNode, tagData, parentNode, iIndex);
            }
        }

        #endregion

        /// <summary>
        /// Virtual, with a default of true, so a subclass can return a different answer.
        /// </summary>
        virtual protected bool FlagUnparamAttribs() 
        { 
            return true; 
        }
    }
}
