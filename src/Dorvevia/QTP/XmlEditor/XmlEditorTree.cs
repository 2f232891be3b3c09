using System;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using ExposeInterfacesLib;
using Infragistics.Win.UltraWinTree;
using Infragistics.Win.UltraWinGrid;
using Dorvevia.QTP.NetUtils;

namespace Dorvevia.QTP.XmlEditor 
{
    #region Control Steuerung Events
    
    // SelectedNodeChanged
    public delegate void SelectedNodeChangedHandler(object sender, EditorNodesEventArgs oData);
    
    // DeleteNodes
    public delegate void DeleteNodesHandler(EditorNodesEventArgs oData);
    
    // BeforeUpdateAttributes
    /// <summary>
    /// Receives the attribute list before attributes are updated; the element type is left untyped.
    /// </summary>
    public delegate void BeforeUpdateAttributesHanlder(ArrayList oAttributesArr); 
    
    #endregion Control Steuerung Argument Daten
    
    public partial class XmlEditorTree : System.Windows.Forms.UserControl, IObjectRackClient, IObjectRackProvider
    {
        #region Private-Fields
        
        internal const int AttrFlagCheck = 8;
        internal const int CT_RegExp = 1;
        internal const int DATA_WAS_LOADED = 1;
        internal const int EXPANDED = 2;
        public const string RACK_NAME_TEST_OPTIONS = "TestOptions";

    	private const string strRes = "Dorvevia.QTP.XmlEditor.Resources.Strings";
    
    	private Cursor currentCursor;
        private bool m_bIsDirty;

        //-------------------------------------
        // Daten
        //-------------------------------------

        protected System.Windows.Forms.ContextMenu contextMenu1;
        protected System.Windows.Forms.MenuItem miAddChild;
        protected System.Windows.Forms.MenuItem miInsertChild;
        protected System.Windows.Forms.MenuItem miImportXML;
        protected System.Windows.Forms.MenuItem miAddValue;
        protected System.Windows.Forms.MenuItem miDelete;
        protected System.Windows.Forms.MenuItem miExportXML;
        protected System.Windows.Forms.MenuItem miEditAsText;
        protected System.Windows.Forms.MenuItem menuItem1;
        protected System.Windows.Forms.MenuItem menuItem2;
        protected System.Windows.Forms.MenuItem miCopy;
        protected System.Windows.Forms.MenuItem miPaste;
        protected System.Windows.Forms.MenuItem miCut;
        protected System.Windows.Forms.MenuItem miDuplicate;
        protected IXVEVO.QTP.XmlCheckpoint.XmlTree XmlTreeView;
        protected Infragistics.Win.UltraWinGrid.UltraGrid AttributesGrid;

        internal XmlEditorController Controller;

        protected bool m_bShowCheckBoxes;
        
        protected System.Data.DataTable m_oAttrData;        

        //-------------------------------------
        // Controls
        //-------------------------------------

        protected System.Windows.Forms.Panel pnlTreeView;

        protected System.Windows.Forms.Panel pnlAttributes;

        protected System.Windows.Forms.ImageList imglstTreeIcons;

        protected System.Windows.Forms.Panel pnlData;

        protected System.Windows.Forms.Splitter splitTreeviewAndAttributes;

        protected System.Windows.Forms.Panel pnlActionButtons;
        protected System.Windows.Forms.Button btnAddChild;
        protected System.Windows.Forms.Button btnInsertSibling;
        protected System.Windows.Forms.Button btnEditAsText;
        protected System.Windows.Forms.Button btnCopy;
        protected System.Windows.Forms.Button btnPaste;
        protected System.Windows.Forms.Button btnCut;
        protected System.Windows.Forms.Button btnExportXML;
        protected System.Windows.Forms.Button btnImportXML;
        protected System.Windows.Forms.Button btnDelete;
        protected System.Windows.Forms.Button btnAddValue;

        protected System.Windows.Forms.Panel pnlAll;
        private System.Windows.Forms.ToolTip tipAddChild;
        private System.Windows.Forms.ToolTip tipInsertSibling;
        private System.Windows.Forms.ToolTip tipAddValue;
        private System.Windows.Forms.ToolTip tipDelete;
        private System.Windows.Forms.ToolTip tipImport;
        private System.Windows.Forms.ToolTip tipExport;
        private System.Windows.Forms.ToolTip tipEditAsText;
        private System.Windows.Forms.ToolTip tipCopy;
        private System.Windows.Forms.ToolTip tipPaste;
        private System.Windows.Forms.ToolTip tipCut;
        private System.Windows.Forms.ToolTip tipDuplicate;
        bool					m_bNotUserCommand;
		public bool				m_bReadOnly;
		private System.Windows.Forms.Label lblReadOnly;
        private System.Windows.Forms.Label lblFillHeadline;
        private System.Windows.Forms.Label lblSpace;
        protected System.Windows.Forms.Button btnSelectAll;
        protected System.Windows.Forms.Button btnClearAll;
        private System.Windows.Forms.ToolTip tipSelectAll;
        private System.Windows.Forms.ToolTip tipClearAll;
        private System.ComponentModel.IContainer components;

        private IObjectRack m_Rack;
        private SelectedNodesCollection m_NodesToCopy;
        private int m_NodeToCopyParentData;
        private bool m_bCut;

        #endregion //Private-Fields

        #region Construction
        /// <summary>
        /// A new value is stored and applied only when it differs from the current one and the tree
        /// already exists. A value set before the tree is created is dropped, and the getter keeps
        /// returning the old one.
        /// </summary>
        public bool ReadOnly
		{
			set
			{
				if (m_bReadOnly != value && XmlTreeView != null)
				{
					m_bReadOnly = value;
					UpdateUI();
				}
			}
			get 
			{
				return m_bReadOnly;
			}
		}

		/// <summary>
		/// Any exception from the tree appearance calls or from UpdatePostLoad is swallowed here. A
		/// partly applied read-only switch therefore leaves no trace.
		/// </summary>
		private void UpdateUI()
		{
            try
            {
                if (m_bReadOnly)
                {
                    XmlTreeView.Override.LabelEdit = Infragistics.Win.DefaultableBoolean.False;
                    // Read-only mode draws the nodes partly transparent. Switching back resets the
                    // alpha level to the default rather than to a stored value.
                    XmlTreeView.Override.NodeAppearance.AlphaLevel = (short)150;
                }
                else
                {
                    XmlTreeView.Override.LabelEdit = Infragistics.Win.DefaultableBoolean.True;
                    XmlTreeView.Override.NodeAppearance.ResetAlphaLevel();
                }

                UpdatePostLoad();
            }
            catch (Exception)
            {
            }
		}
        #endregion

        #region Construction

		public string ENV_VARS_DIRTY = "EnvVarsDirty";
		private bool _hasEnvVals = false;

        public XmlEditorTree()
        {
            InitializeComponent();

                // Return in a grid cell enters edit mode and opens the dropdown, but only when
                // neither Alt nor Ctrl is held.
                AttributesGrid.KeyActionMappings.Add(new Infragistics.Win.UltraWinGrid.GridKeyActionMapping(System.Windows.Forms.Keys.Return, Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditModeAndDropdown, 0, Infragistics.Win.UltraWinGrid.UltraGridState.Cell, Infragistics.Win.SpecialKeys.AltCtrl, 0));

                // The controller keeps a reference back to this control and calls into it to build
                // and change the tree.
                Controller = new XmlEditorController();
                Controller.XmlTree = this;

            // The tooltips reuse the menu captions with the '&' mnemonic markers removed, so
            // "&Delete" shows as "Delete". Renaming a menu item renames its button tooltip as
            // well.
            tipAddChild.SetToolTip(btnAddChild, miAddChild.Text.Replace("&", ""));
            tipInsertSibling.SetToolTip(btnInsertSibling, miInsertChild.Text.Replace("&", ""));
            tipAddValue.SetToolTip(btnAddValue, miAddValue.Text.Replace("&", ""));
            tipDelete.SetToolTip(btnDelete, miDelete.Text.Replace("&", ""));
            tipImport.SetToolTip(btnImportXML, miImportXML.Text.Replace("&", ""));
            tipExport.SetToolTip(btnExportXML, miExportXML.Text.Replace("&", ""));
            tipEditAsText.SetToolTip(btnEditAsText, miEditAsText.Text.Replace("&", ""));
            tipCopy.SetToolTip(btnCopy, miCopy.Text.Replace("&", ""));
            tipPaste.SetToolTip(btnPaste, miPaste.Text.Replace("&", ""));
            tipCut.SetToolTip(btnCut, miCut.Text.Replace("&", ""));
            tipSelectAll.SetToolTip(btnSelectAll, StringTable.Get(strRes, "SELECT_ALL_NODES"));
            tipClearAll.SetToolTip(btnClearAll, StringTable.Get(strRes, "CLEAR_ALL_NODES"));

            m_bIsDirty = false;
        }
        #endregion Construction
        
        /// <summary>
        /// The forced collection runs before the components are disposed, so it happens on every
        /// Dispose call, including finalizer calls where disposing is false.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Sometimes the UltraGrid control somehow holding some reference to IObjectRack in one of its
            // private members. Because of that the refcount of Rack is never zero.
            // Setting m_Rack to null will not have any effect on the refcount, but my GC.Collect will
            // release all references to the Rack.

            m_Rack = null;
            // This is a full blocking collection, so disposing several editors in a row pays its
            // cost each time.
            GC.Collect();
            if( disposing )
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose( disposing );
        }

        #region View Action
        // only call this function when you know updates have already been done to tagdata or any other data
        public void UpdateView() 
        {
            // Only the first selected node is reported. Its tag is cast with 'as', so the event
            // receives null data when the tag is not an IXMLTagData.
            if ( XmlTreeView.SelectedNodes.Count > 0)
            {
                if (i_SelectedNodeChanged != null)
                {
                    
                    XMLExtendedDataIfsLib.IXMLTagData tagData = XmlTreeView.SelectedNodes[0].Tag as XMLExtendedDataIfsLib.IXMLTagData;

                    EditorNodesEventArgs eventargs = new EditorNodesEventArgs(tagData);
                    i_SelectedNodeChanged(this, eventargs);
                }
            }
            else 
            {
                // With no selection the attribute grid is hidden instead of raising the event.
                HideAttributesGrid();
            }
        }

        #region Interface Entities

        /// <summary>
        /// A null tagData loads nothing, but the size count and the UI refresh still run against
        /// whatever the tree already holds.
        /// </summary>
        public void LoadXml(XMLExtendedDataIfsLib.IXMLTagData tagData)
        {
            try
            {
                if (tagData != null)
                {
                    Controller.LoadXml(tagData);
                }
                GetXmlSize();
                UpdatePostLoad();
            }
            catch
            {
                // On any load failure the control disposes itself before the exception propagates.
                // The caller must not use this instance afterwards.
                this.Dispose();
                throw;
            }
        }
        
        public void LoadXml(string sXml)
        {
            try
            {
                // A null or empty string skips the controller. GetXmlSize then returns at once, so
                // the node count keeps its previous value.
                if (sXml != null && sXml.Length > 0)
                {
                    Controller.LoadXml(sXml);
                }
                GetXmlSize(sXml);
                UpdatePostLoad();
            }
            catch
            {
                this.Dispose();
                throw;
            }
        }

        /// <summary>
        /// The file load has no null or empty guard here, unlike the string overload. Every failure
        /// goes through the dispose-and-rethrow path.
        /// </summary>
        public void LoadFromXML(string XmlFile)
        {
            try
            {
                Controller.LoadXmlFile(XmlFile);
                GetXmlSize();
                UpdatePostLoad();
            }
            catch
            {
                this.Dispose();
                throw;
            }
        }

		/// <summary>
		/// Virtual, so derived editors can extend the refresh. Overrides should still call this to
		/// keep the grid, the label and the select/clear buttons in step with ReadOnly.
		/// </summary>
		public virtual void UpdatePostLoad()
		{
			AttributesGrid.Enabled = !ReadOnly;
			lblReadOnly.Visible = ReadOnly;

			// Update the appearance of the control
			if (null != i_UpdateMenus)
			{
                EditorNodesEventArgs eventargs = null;
                if (this.XmlTreeView.SelectedNodes.Count > 0)
                {

                    // The first selected node is read whenever a node is selected. Its tag is
                    // passed on only when it is an IXMLTagData; otherwise (and with nothing
                    // selected) the handler receives null.
                    UltraTreeNode tn = this.XmlTreeView.SelectedNodes[0];
                    if (tn.Tag != null && tn.Tag is XMLExtendedDataIfsLib.IXMLTagData)
                    {
                        eventargs = new EditorNodesEventArgs((XMLExtendedDataIfsLib.IXMLTagData)tn.Tag);                        
                    }
                }
				i_UpdateMenus(eventargs);
			}
            // Select All and Clear All are usable only in edit mode on a non-empty tree.
            if (!ReadOnly && this.XmlTreeView.Nodes.Count > 0)
            {
                btnClearAll.Enabled = btnSelectAll.Enabled = true;
            }
            else
            {
                btnClearAll.Enabled = btnSelectAll.Enabled = false;
            }
            if (ReadOnly && this.XmlTreeView.Nodes.Count > 0)
            {
                this.EnableMenus((long)eMenuItems.mExport);
            }
		}

        #endregion //Interface Entities                

        #region Interface Service

        public void GetXmlData(out string sXml) 
        {
            Controller.GetXmlData(out sXml);
        }
        
        /// <summary>
        /// Returns the tag of the first root node, or null for an empty tree or an untagged root.
        /// The hard cast throws if the root tag has another type.
        /// </summary>
        public XMLExtendedDataIfsLib.IXMLTagData GetTagData()
        {
            if (XmlTreeView.Nodes.Count == 0)
            {
                return null;
            }
            UltraTreeNode Node = XmlTreeView.Nodes[0];
            if (Node != null && Node.Tag != null) {
                return (XMLExtendedDataIfsLib.IXMLTagData)Node.Tag;
            }
            return null;
        }
        #endregion 
        #region GetXmlSize
        /// <summary>
        /// Counts every descendant of the node, excluding the node itself. For an XmlDocument
        /// holding &lt;a&gt;&lt;b/&gt;&lt;c&gt;t&lt;/c&gt;&lt;/a&gt; this gives a (1) + b and c (2)
        /// + the text "t" (1) = 4. Text, comment and declaration nodes are counted just like
        /// elements.
        /// </summary>
        internal uint TraverseXmlNodes(System.Xml.XmlNode node)
        {
            System.Xml.XmlNodeList nodeList = node.ChildNodes;
            uint numOfChildren = (uint)nodeList.Count;
            uint myCount = numOfChildren;
            for (int i = 0; i < numOfChildren; i++)
            {
                System.Xml.XmlNode child = nodeList.Item(i);
                myCount += TraverseXmlNodes(child);
            }
            return myCount;
        }
        /// <summary>
        /// A failure while reading the data is ignored. xml_data then stays null and the count is
        /// left unchanged.
        /// </summary>
        internal void GetXmlSize()
        {
            string xml_data = null;

            try
            {
                GetXmlData(out xml_data);
            }
            catch (Exception)
            {
            }
            GetXmlSize(xml_data);
        }

        /// <summary>
        /// Markup that fails to parse is ignored and keeps the old NumberOfNodes. Only XmlException
        /// is caught; other exceptions still propagate.
        /// </summary>
        internal void GetXmlSize(string xml_data)
        {
            if (string.IsNullOrEmpty(xml_data)) return;
            try
            {
                System.Xml.XmlDocument xml_doc = new System.Xml.XmlDocument();
                xml_doc.LoadXml(xml_data);
                XmlTreeView.NumberOfNodes =TraverseXmlNodes(xml_doc);
            }
            catch (System.Xml.XmlException)
            {
            }
        }
        #endregion

        #endregion

        #region Control Events

        // ------------------
        // SelectedNodeChanged
        // ------------------

        public event SelectedNodeChangedHandler SelectedNodeChanged;

        /// <summary>
        /// The public events are raised only when a subscriber exists; with none they are silently
        /// skipped.
        /// </summary>
        internal void RaiseSelectChangedEvent(EditorNodesEventArgs EventData)
        {
            if (SelectedNodeChanged != null)
            {
                SelectedNodeChanged(this, EventData);
            }
        }

        // ------------------
        // DeleteNodes
        // ------------------

        public event DeleteNodesHandler DeleteNodes;

        internal void RaiseDeleteNodesEvent(EditorNodesEventArgs EventData)
        {
            if (DeleteNodes != null)
            {
                DeleteNodes(EventData);
            }
        }

        // ------------------
        // BeforeUpdateAttributes
        // ------------------

        public event BeforeUpdateAttributesHanlder BeforeUpdateAttributes;

        internal void RaiseBeforeUpdateAttributes(ArrayList oAttributesArr)
        {
            if (BeforeUpdateAttributes != null)
            {
                BeforeUpdateAttributes(oAttributesArr);
            }
        }
        #region IsDirty

        public bool IsDirty
        {
            get 
            {
                return m_bIsDirty;
            }
        }

        /// <summary>
        /// Nothing shown here sets the flag back to true. After construction IsDirty reports false
        /// unless this is called.
        /// </summary>
        void SetDirty(bool bDirty) 
        {
            m_bIsDirty = bDirty;    
        }
        #endregion IsDirty
        #endregion //Control Events                

        #region Private Properties

        [
        Category("Behavior"),
        Description("Gets/Sets if the control should display check boxes aside nodes and attributes."),
        Browsable(true),
        DefaultValue(false),
        ]
        public bool ShowCheckBoxes { 
            get 
            {
                return m_bShowCheckBoxes;
            }
            // The setter changes only the node style and button visibility. Check states of
            // existing nodes are set only as nodes are built.
            set
            {
                m_bShowCheckBoxes = value;

                btnSelectAll.Visible = btnClearAll.Visible = value;

                if(value)
                    XmlTreeView.Override.NodeStyle = NodeStyle.CheckBox;
                else
                    XmlTreeView.Override.NodeStyle = NodeStyle.Default;
            }
        }
        #endregion Private Properties
                
        #region Internal Functions

        #region Private Events and Event-Calls
		
		///*/////////////////////////////////////////////////////////////
		//	
		//	event selectedNodeChanged ()
		//
		//	This event is used for passing notifications from NodeParams to this control
		//	when a selected tree is changing (because of a change of a tree node selection by the user) 
		//	Raises: HandleSelectedNodeChangedEvent
		//
		///*/////////////////////////////////////////////////////////////
		//

        internal event i_SelectedNodeChangedHandler i_SelectedNodeChanged;

		///*/////////////////////////////////////////////////////////////
		//	event i_DeleteNodes()
		//	
		//	This event is used for passing DeleteNodes notification from NodeParams
		//	to this control when a tree node is about to be deleted.
		//	Raises: HandleDeleteNodesEvent
		//
		///*/////////////////////////////////////////////////////////////
		//
        internal event i_DeleteNodesHandler i_DeleteNodes;

		///*/////////////////////////////////////////////////////////////
		//	event i_BeforeCheckNode()
		//	
		//	This event is used for passing before check node notification from NodeParams
		//	to this control when a tree node is about to be checked or uncheck
		//	Raises: HandleBeforeCheckNodeEvent
		//
		///*/////////////////////////////////////////////////////////////
		//
        internal event i_BeforeCheckNodeHandler i_BeforeCheckNode;

		///*/////////////////////////////////////////////////////////////
		//	event i_AddAttribute()
		//	
		//	This event is used for passing AddAttribute notification from NodeParams
		//	to this control when a new attribute is about to be added to a tree node
		//	Raises: HandleAddAttributeEvent
		//
		///*/////////////////////////////////////////////////////////////
		//
        internal event i_AddAttributeHandler i_AddAttribute;

		///*/////////////////////////////////////////////////////////////
		//	event i_DeleteAttribute()
		//	
		//	This event is used for passing DeleteAttribute notification from NodeParams
		//	to this control when an attribute is about to be deleted from a tree node
		//	Raises: HandleDeleteAttributeEvent
		//
		///*/////////////////////////////////////////////////////////////
		//
        internal event i_DeleteAttributeHandler i_DeleteAttribute;

		///*/////////////////////////////////////////////////////////////
		//	event i_EditAttribute()
		//	
		//	This event is used for passing EditAttribute notification from NodeParams
		//	to this control when an attribute value is about to be changes in a tree node
		//	Raises: HandleEditAttributeEvent
		//
		///*/////////////////////////////////////////////////////////////
		//
        internal event i_EditAttributeHandler i_EditAttribute;

		///*/////////////////////////////////////////////////////////////
		//	event i_ImportXML()
		//	
		//	This event is used for passing ImportXML notification from NodeParams
		//	to this control when an XML file is about to be imported to a given tree node
		//	Raises: HandleImportXMLEvent
		//
		///*/////////////////////////////////////////////////////////////
		//
        internal event i_ImportXMLHandler i_ImportXML;

		///*/////////////////////////////////////////////////////////////
		//	event i_ExportXML()
		//	
		//	This event is used for passing ExportXML notification from NodeParams
		//	to this control when an XML file is about to be export from a tree node to a given file
		//	Raises: HandleExportXMLEvent
		//
		///*/////////////////////////////////////////////////////////////
		//
        internal event i_ExportXMLHandler i_ExportXML;

		///*/////////////////////////////////////////////////////////////
		//	event i_AddNode()
		//	
		//	This event is used for passing AddNode notification from NodeParams
		//	to this control when a new node is about to be added to the tree
		//	Raises: HandleAddNodeEvent
		//
		///*/////////////////////////////////////////////////////////////
		//
        internal event i_AddNodeHandler i_AddNode;


		///*/////////////////////////////////////////////////////////////
		//	event i_PasteNode()
		//	
		//	This event is used for passing PasteNode notification from NodeParams
		//	to this control when a new node is about to be added to the tree
		//	Raises: HandleAddNodeEvent
		//
		///*/////////////////////////////////////////////////////////////
		//
        internal event i_PasteNodeHandler i_PasteNode;

		///*/////////////////////////////////////////////////////////////
		//	event i_InsertSibling()
		//	
		//	This event is used for passing InsertSibling notification from NodeParams
		//	to this control when a new node is about to be added to a parent node
		//	Raises: HandleInsertSiblingEvent
		//
		///*/////////////////////////////////////////////////////////////
		//
        internal event i_InsertSiblingHandler i_InsertSibling;

		///*/////////////////////////////////////////////////////////////
		//	event addValue ()
		//
		//	This event is used for passing notifications from NodeParams to this control
		//	when a value is about to be added to a the text of a tree node
		//	Raises: HandleAddValueEvent
		//
		///*/////////////////////////////////////////////////////////////
		//
        internal event i_AddValueHandler i_AddValue;

		///*/////////////////////////////////////////////////////////////
		//	event i_EditValue()
		//	
		//	This event is used for passing EditValue notification from NodeParams
		//	to this control when a value is about to be changes in a tree node
		//	Raises: HandleEditValueEvent
		//
		///*/////////////////////////////////////////////////////////////
		//
        internal event i_EditValueHandler i_EditValue;

		///*/////////////////////////////////////////////////////////////
		//	event i_EditXML()
		//	
		//	This event is used for passing EditXML notification from NodeParams
		//	to this control when the user chooses to edit a given tree node's value as xml text
		//	Raises: HandleEditXMLEvent
		//
		///*/////////////////////////////////////////////////////////////
		//
        internal event i_EditXMLHandler i_EditXML;

		///*/////////////////////////////////////////////////////////////
		//	event i_UpdateMenus()
		//	
		//	This event is used for passing UpdateMenus notification from NodeParams
		//	to this control when the controller wants that all the menus are rechecked
		//	Raises: HandleUpdateMenusEvent
		//
		///*/////////////////////////////////////////////////////////////
		//

        internal event i_UpdateMenusHandler i_UpdateMenus;

        #endregion //Private Events

        #region Special Functions
        /// <summary>
        /// The whole tree is cleared and only the root node is built here. Painting is suspended
        /// between BeginUpdate and EndUpdate.
        /// </summary>
        internal void LoadXmlFromTag(XMLExtendedDataIfsLib.IXMLTagData tagData)
        {
            XmlTreeView.BeginUpdate();

            XmlTreeView.Nodes.Clear();
            XMLDataIfsLib.IXMLElemIfs xmlElem = (XMLDataIfsLib.IXMLElemIfs)tagData.XMLElemIfs;
            BuildTree(xmlElem, tagData, null, -1);

            XmlTreeView.EndUpdate();
        }

        /// <summary>
        /// Nodes without an IXMLTagData tag are skipped, so the result can be shorter than the
        /// input and its indexes need not match.
        /// </summary>
        ArrayList GetDataFromTreeNode(UltraTreeNode[] Nodes)
        {
            ArrayList DataArray = new ArrayList(Nodes.Length);
            for (int i = 0 ; i < Nodes.Length ; i++ )
            {
                if (Nodes[i].Tag != null && Nodes[i].Tag is XMLExtendedDataIfsLib.IXMLTagData)
                {
                    DataArray.Add(Nodes[i].Tag);
                }
            }
            return DataArray;
        }

        /// <summary>
        /// Every element must be an UltraTreeNode; any other object throws InvalidCastException in
        /// the cast.
        /// </summary>
        ArrayList GetDataFromTreeNode (object[] objNodes)
        {
            UltraTreeNode[] Nodes = new UltraTreeNode[objNodes.Length];
            for (int i = 0 ; i < objNodes.Length ; i++)
            {
                Nodes[i] = (UltraTreeNode)objNodes[i];
            }
            return GetDataFromTreeNode(Nodes);
        }
        /// <summary>
        /// Returns null when the node carries no IXMLTagData tag.
        /// </summary>
        XMLExtendedDataIfsLib.IXMLTagData GetDataFromTreeNode(UltraTreeNode Node) 
        {
            UltraTreeNode[] Nodes = new UltraTreeNode[1];
            Nodes[0] = Node;
            ArrayList DataArr= GetDataFromTreeNode(Nodes);
            if (DataArr.Count > 0)
            {
                return DataArr[0] as XMLExtendedDataIfsLib.IXMLTagData;
            }
            return null;
        }
        /// <summary>
        /// A collection without its own override receives the tree's override object before the
        /// node is added, so later style settings stay at tree level.
        /// </summary>
        internal UltraTreeNode CreateNewNode(TreeNodesCollection Nodes, int InsertAtIndex, string NodeText, XMLExtendedDataIfsLib.IXMLTagData tagData)
        {
            // prevent overrides from being inherited
            if (!Nodes.HasOverride)
                Nodes.Override = XmlTreeView.Override;
            
            UltraTreeNode Node = null;
            try
            {
                // An index of -1 appends the node at the end. Any failure in Add or Insert is
                // swallowed, and the method then returns null.
                Node = (InsertAtIndex == -1) ? Nodes.Add("",NodeText) : Nodes.Insert(InsertAtIndex, "", NodeText);
            }
            catch (Exception) // from sanity.
            {}
            if (Node != null) 
            {
                // DataKey 0 clears both the DATA_WAS_LOADED and EXPANDED bits that AddNode and
                // AddValue test.
                Node.DataKey = 0; // means didn't load from template
                Node.Tag = tagData;
            }
            return Node;
        }
        /// <summary>
        /// A null parent places the node among the tree's root nodes.
        /// </summary>
        internal UltraTreeNode CreateNewNode(UltraTreeNode parentNode, int InsertAtIndex, string NodeText, XMLExtendedDataIfsLib.IXMLTagData tagData)
        {
			TreeNodesCollection nodes = parentNode == null ? XmlTreeView.Nodes : parentNode.Nodes;
			return CreateNewNode(nodes, InsertAtIndex, NodeText, tagData);
		}
        internal void BuildTree(XMLDataIfsLib.IXMLElemIfs elemIfs, XMLExtendedDataIfsLib.IXMLTagData tagData, UltraTreeNode parentNode, int InsertAtIndex)
        {
            UltraTreeNode currentNode = CreateNewNode(parentNode, InsertAtIndex, elemIfs.ElementName(), tagData);
			UpdateAppearance(currentNode, tagData);
            // Only a Check value of exactly 1 shows as checked; every other value shows as
            // unchecked.
            if(ShowCheckBoxes)
                currentNode.CheckedState = (tagData.Check == 1) ? CheckState.Checked : CheckState.Unchecked;

            // An expansion indicator is shown when the element has child elements or a value, so
            // children can be loaded when the node is first expanded. The new node also becomes
            // the selected and active node, and the tree takes focus.
            if (! XmlTreeView.IsExpandAll) {
                XMLDataIfsLib.IXMLElemCollIfs xmlElemCollIfs = elemIfs.ChildElements();
                object vValue = null;
                tagData.GetTagValue(ref vValue);
                if (xmlElemCollIfs != null || vValue != null)
                    currentNode.Override.ShowExpansionIndicator = ShowExpansionIndicator.CheckOnExpand;
                currentNode.Selected = true;
                XmlTreeView.ActiveNode = currentNode;
                XmlTreeView.Focus();
            }
        }
 
        /// <summary>
        /// The appearance is chosen in order: element, then a value with a parameter command, then
        /// a plain value.
        /// </summary>
        internal void BuildDummyTree(XMLDataIfsLib.IXMLElemIfs elemIfs, XMLExtendedDataIfsLib.IXMLTagData tagData, UltraTreeNode parentNode, int InsertAtIndex)
        {
            UltraTreeNode currentNode = CreateNewNode(parentNode, InsertAtIndex, elemIfs.ElementName(), tagData);
            if (tagData.type == XMLExtendedDataIfsLib.eNodeType.NODE_TYPE_ELEMENT)
            {
                currentNode.Override.NodeAppearance = XmlTreeView.Appearances["Node"];
            }
            else if (tagData.ParamCommand != "")
            {
                currentNode.Override.NodeAppearance = XmlTreeView.Appearances["ValueParam"];
            }
            else
            {
                currentNode.Override.NodeAppearance = XmlTreeView.Appearances["Value"];
            }


            if (!XmlTreeView.IsExpandAll)
            {
                // Unlike BuildTree, the indicator is always shown here, whether or not children
                // exist.
                currentNode.Override.ShowExpansionIndicator = ShowExpansionIndicator.CheckOnExpand;
                // The flag marks the check-state change below as programmatic. The finally block
                // clears it again even if setting the state throws.
                m_bNotUserCommand = true;
                try
                {
                if(ShowCheckBoxes)
                    currentNode.CheckedState = (tagData.Check == 1) ? CheckState.Checked : CheckState.Unchecked;
                }
                finally
                {
                    m_bNotUserCommand = false;
                }
            }
        }

        /// <summary>
        /// A parent whose children have not been expanded yet is only expanded here; no node is
        /// created for tagNode in that branch. A DataKey of null skips that test and inserts
        /// directly.
        /// </summary>
        internal void AddNode(XMLExtendedDataIfsLib.IXMLTagData tagNode)
        {
            UltraTreeNode parentNode = XmlTreeView.SelectedNodes[0];
            if (parentNode == null)
            {
                return;
            }
            // EXPANDED is a bit flag in the integer DataKey. Other bits such as DATA_WAS_LOADED
            // may be set alongside it.
            if (parentNode.DataKey != null && ((int)parentNode.DataKey & EXPANDED) != EXPANDED)
            {
                parentNode.Expanded = true;
            }
            else
            {
                XMLDataIfsLib.IXMLElemIfs xmlElem = tagNode.XMLElemIfs as XMLDataIfsLib.IXMLElemIfs;
                if (xmlElem == null)
                {
                    throw new XmlEditorException(eEditorErrors.GeneralError);
                }

                // The new element goes last, after the value node and the other children, where the
                // document appends it.
                UltraTreeNode node = CreateNewNode(parentNode.Nodes, -1, xmlElem.ElementName(), tagNode);
                node.Override.NodeAppearance = XmlTreeView.Appearances["Node"];

                parentNode.Expanded = true;
                node.Expanded = true;
            }

            if (!XmlTreeView.IsExpandAll)
            {
                // Reselects the active node; this assumes an active node exists.
                UltraTreeNode lastnode = XmlTreeView.ActiveNode;
                lastnode.Selected = true;
            }
        }
        
        /// <summary>
        /// A root node has no parent, so inserting a sibling of a root throws FailInsertSibling.
        /// </summary>
        internal void InsertSiblingNode(XMLExtendedDataIfsLib.IXMLTagData tagNode, int iIndex)
        {
            UltraTreeNode node = XmlTreeView.SelectedNodes[0];
            if (node == null)
            {
                throw new XmlEditorException(eEditorErrors.FailInsertSibling);
            }
            UltraTreeNode parentNode = node.Parent;
            if (parentNode == null)
            {
                throw new XmlEditorException(eEditorErrors.FailInsertSibling);
            }
            XMLDataIfsLib.IXMLElemIfs xmlElem = tagNode.XMLElemIfs as XMLDataIfsLib.IXMLElemIfs;
            if (xmlElem == null)
            {
                throw new XmlEditorException(eEditorErrors.FailInsertSibling);
            }
            // iIndex is an index in the parent's child collection; -1 appends at the end.
            UltraTreeNode newNode = CreateNewNode(parentNode.Nodes, iIndex, xmlElem.ElementName(), tagNode);
            newNode.Override.NodeAppearance = XmlTreeView.Appearances["Node"];
            newNode.Expanded = true;
            UltraTreeNode lastnode = XmlTreeView.ActiveNode;
            lastnode.Selected = true;
        }

        /// <summary>
        /// The new value node is always inserted at index 0, ahead of the element children,
        /// matching the layout AddNode expects.
        /// </summary>
        internal void AddValue (XMLExtendedDataIfsLib.IXMLTagData oValueData)
        {
            UltraTreeNode parentNode = XmlTreeView.SelectedNodes[0];
            // As in AddNode, an unexpanded parent is only expanded here and no value node is
            // created.
            if (parentNode.DataKey != null && ((int)parentNode.DataKey & EXPANDED) != EXPANDED)
            {
                parentNode.Expanded = true;
            }
            else
            {                
                UltraTreeNode newNode = CreateNewNode(parentNode.Nodes, 0, "", oValueData);
                // The node is created with empty text, and its label is then set from the value
                // data.
                UpdateValueNodeName(newNode, oValueData);
                newNode.Override.NodeAppearance = XmlTreeView.Appearances["Value"];
                parentNode.Expanded = true;
            }
            UltraTreeNode lastnode = XmlTreeView.ActiveNode;
            lastnode.Selected = true;
        }


        #endregion //Special Functions

        #endregion //Internal Functions
    }
} // namespace
