namespace XMLEditor
{
    using System;
    using System.Windows.Forms;
    using System.Xml;
    using System.Diagnostics;
    using System.IO;
    using System.Security;
    using System.Text;

    public partial class frmXmlEditor : Form
	{
		/// <summary>
		/// Starts as a detached node, not null, until the first tree click replaces it.
		/// </summary>
		System.Windows.Forms.TreeNode selectedNode = new TreeNode();
		/// <summary>
		/// Static so the static parseNode can write to it; opened anew by each save.
		/// </summary>
		private static StreamWriter sw;


		public frmXmlEditor()
		{
			InitializeComponent();
			//TOOLTIP TEXT
			this.ttTypeCombo.SetToolTip(this.cmbType, "Element: An element has pointed brackets around it. E.g. <Element>.\r\n" +
													"Value: A value is what is inside an element. E.g. <Element>Value</Element>");

			//INSTRUCTIONS FOR COMBOBOX TOOLTIP TEXT
			this.lblHoverInfo.Text = "NOTE: You can hover over the drop down list to see\r\n" +
										"explanations for the types.";
			
			//SET THE SAVE DIALOG DEFAULTS
			this.sfdSaveFile.Filter = "XML files (*.xml)|*.xml|All files (*.*)|*.*";
			// FilterIndex is 1-based, so 1 selects the XML entry.
			this.sfdSaveFile.FilterIndex = 1;
		}
		#region EVENT HANDLERS

		/// <summary>
		/// Used to run the open file dialog
		/// </summary>
		private void btnOpenFile_Click(object sender, EventArgs e)
		{
			ofdOpenFile.ShowDialog();
		}

		/// <summary>
		/// Opens the selected file, clears any currently loaded nodes and adds the XML file nodes to the tree view
		/// </summary>
		private void ofdOpenFile_FileOk(object sender, System.ComponentModel.CancelEventArgs e)
		{
			this.txtFilename.Text = this.ofdOpenFile.FileName;
			this.tvXmlDisplay.Nodes.Clear();
			XmlDocument xmlFile = new XmlDocument();
			// A null resolver stops external DTDs and entities being fetched during Load.
			xmlFile.XmlResolver = null;
			xmlFile.Load(this.txtFilename.Text);
			this.ConvertXmlNodeToTreeNode(xmlFile, tvXmlDisplay.Nodes);
			// The loader always adds one top node, so Nodes[0] exists once Load has succeeded.
			this.tvXmlDisplay.Nodes[0].ExpandAll();

			this.gbEdit.Enabled = true;
			this.txtSelectedNode.Enabled = true;
		}

		/// <summary>
		/// Deals with mouse click events.
		/// </summary>
		private void tvXmlDisplay_NodeMouseClick(object sender, TreeNodeMouseClickEventArgs e)
		{
			//ON LEFT CLICK - POPULATE THE TEXTBOXES WITH THE SELECTED NODE NAME
			if (e.Button == MouseButtons.Left)
			{
				this.selectedNode = e.Node;
				this.txtHiddenSelected.Text = e.Node.Text;							
                this.txtSelectedNode.Text = e.Node.Text;
			}
			//ON RIGHT CLICK - POPULATE THE TEXTBOXES WITH THE SELECTED NODE NAME AND DISPLAY THE RIGHT CLICK MENU.			
			else if (e.Button == MouseButtons.Right)
			{
				this.selectedNode = e.Node;
				this.txtHiddenSelected.Text = e.Node.Text;							
                this.txtSelectedNode.Text = e.Node.Text;

				// Built on the first right click and attached to the whole tree; later clicks
				// reuse it, as its items act on selectedNode.
				if (tvXmlDisplay.ContextMenuStrip == null)
				{
					ContextMenuStrip menustrip = new ContextMenuStrip();
					ToolStripMenuItem menuItemAddNode = new ToolStripMenuItem("Add Node");
					ToolStripMenuItem menuItemDeleteNode = new ToolStripMenuItem("Delete Node");
					menuItemAddNode.Click += new EventHandler(this.menuItemAddNode_Click);
					menuItemDeleteNode.Click += new EventHandler(this.menuItemDeleteNode_Click);
					menustrip.Items.AddRange(new ToolStripItem[] { menuItemAddNode, menuItemDeleteNode });
					tvXmlDisplay.ContextMenuStrip = menustrip;
				}
			}
		}

		/// <summary>
		/// Determines whether the commit changes button should be enabled
		/// </summary>
		private void txtSelectedNode_TextChanged(object sender, EventArgs e)
		{
			// txtHiddenSelected holds the text as last clicked or committed; Commit is enabled
			// only while the edit box differs from it.
			if (this.txtSelectedNode.Text != this.txtHiddenSelected.Text)
				this.btnCommitChanges.Enabled = true;
			else
				this.btnCommitChanges.Enabled = false;
		}

		/// <summary>
		/// Deals with the commit changes button clicked event.
		/// </summary>
		private void btnCommitChanges_Click(object sender, EventArgs e)
		{			
			this.selectedNode.Text = this.txtSelectedNode.Text;
			// Resync the hidden copy so the next edit compares against the committed text.
			this.txtHiddenSelected.Text = this.selectedNode.Text;
			this.btnCommitChanges.Enabled = false;
		}

		/// <summary>
		/// Deals with the add node menu click
		/// </summary>
		private void menuItemAddNode_Click(object sender, EventArgs e)
		{			
			this.gbAdd.Enabled = true;
			this.txtNewNodeAdd.Enabled = true;
			this.btnAddNewNode.Enabled = true;
			// Shows the parent the new node will go under; the add uses selectedNode, not this
			// box.
			this.txtParentNodeAdd.Text = selectedNode.Text;
		}

		/// <summary>
		/// Deals with the delete node menu click
		/// </summary>
		private void menuItemDeleteNode_Click(object sender, EventArgs e)
		{
			TreeNode nodeCurrent = selectedNode;
			// Matches the text the loader gives the document node, the top of the tree.
			if (nodeCurrent.Text != "#document")
			{
				nodeCurrent.Remove();
			}
			else
			{
				MessageBox.Show("Root element cannot be deleted.");
			}

			this.txtSelectedNode.Text = "";
			this.txtHiddenSelected.Text = "";
			this.btnCommitChanges.Enabled = false;
		}

		/// <summary>
		/// Deals with the add button click
		/// </summary>
		private void btnAddNewNode_Click(object sender, EventArgs e)
		{
			//STORE THE SELECTED NODE, FORMAT THE NODE AS PER THE TYPE SELECTED
			//AND ADD TO THE TREE ON THE PARENT
			TreeNode nodeCurrent = selectedNode;
			string newNode = txtNewNodeAdd.Text;
			// Only the Element type gets angle brackets, added where missing, e.g. Name becomes
			// <Name>; values are added as typed.
			if (this.cmbType.Text.ToLower() == "element")
			{
				if (!newNode.StartsWith("<"))
					newNode = "<" + newNode;
				if (!newNode.EndsWith(">"))
					newNode = newNode + ">";
			}
			// The new node becomes the last child of the clicked node.
			nodeCurrent.Nodes.Add(new TreeNode(newNode));
			txtNewNodeAdd.Text = "";
			txtParentNodeAdd.Text = "";
            gbAdd.Enabled = false;
		}

		/// <summary>
		/// Deals with the save button click event, opens the save dialog box
		/// </summary>
		private void btnSaveFile_Click(object sender, EventArgs e)
		{
			this.sfdSaveFile.ShowDialog();
		}

		/// <summary>
		/// Deals with the save file dialog box OK event, calls the save method which saves the file and then
		/// reloads it and populates the TreeView with the changes
		/// </summary>
		private void sfdSaveFile_FileOk(object sender, System.ComponentModel.CancelEventArgs e)
		{
			//GET THE FULL PATH AND FILENAME
			string filename = this.sfdSaveFile.FileName;
			//CALL THE CONVERT METHOD
			this.ConvertTreeNodeToXmlNode(filename);
			//SET THE FULLPATH + FILENAME IN THE TEXT BOX
			txtFilename.Text = filename;
			//CLEAR THE TREE VIEW
			tvXmlDisplay.Nodes.Clear();
			//CREATE A NEW XML DOCUMENT WITH THE NEW FILENAME
			XmlDocument xmlFile = new XmlDocument();
			xmlFile.XmlResolver = null;
			// Reloads from disk so the tree shows what was actually written, not the edited tree.
			xmlFile.Load(txtFilename.Text);
			//CALL THE CONVERTXMLNODETOTREENODE METHOD TO ADD THE NODES FILE TO THE TREE VIEW.
			this.ConvertXmlNodeToTreeNode(xmlFile, tvXmlDisplay.Nodes);
			tvXmlDisplay.Nodes[0].ExpandAll();
			this.gbEdit.Enabled = true;
			this.txtSelectedNode.Enabled = true;
			MessageBox.Show("Your new file has been saved successfully and opened in the XML Editor.");
		}

		/// <summary>
		/// Deals with the PictureBox click event.
		/// </summary>
		private void pbLogo_Click(object sender, EventArgs e)
		{
            // xdg-open hands the URL to the desktop's default browser (Mono cannot shell-execute a URL).
            System.Diagnostics.Process.Start("xdg-open", "http://www.xmltools.example");
		}

		/// <summary>
		/// Deals with the link labe for help.
		/// </summary>
		private void llHelp_Click(object sender, EventArgs e)
        {
            Form form = new Form();
            form.Size = new System.Drawing.Size(900, 500);
			form.Text = "Help";
            Label label = new Label();
            label.Size = new System.Drawing.Size(880, 480);
            label.Text = "\r\n  This app should allow you to take any valid XML file and edit, add or delete parts of it. No changes are saved until the Save File button is used. You can then\r\n" +
						"  either save the edited XML as a new file or overwrite your original file.\r\n " +
						" \r\n  When you load your XML file, it will open it in the tree view on the form. You can then choose which parts to add, edit or delete.\r\n " +
						" \r\n  TO EDIT: Select the node that you wish to edit. The selected node will be polulated in the text box in the Edit section on the right hand side.\r\n" +
						"           Change the text and click the commit changes button. You will see that the tree view now shows your edited node.\r\n" +
						"  TO ADD:  Right click on the node that will be the PARENT node for your new element. For example, if your XML looked like this:-\r\n" +
						"  <DBConfig>\r\n" +
						"   <StoredProcedure>Stored procedure name goes here</StoredProcedure>\r\n" +
						"   <Parameters>\r\n" +
						"       <Parameter> A parameter tag must be created for each parameter required for your stored procedure\r\n" +
						"           <Name>The name of the parameter here, including the @ symbol</Name>\r\n" +
						"           <Type>The type of the parameter here. See types currently coded for below</Type>\r\n" +
						"       </Parameter>\r\n" +
						"   </Parameters>\r\n" +
						"  </DBConfig>\r\n" +
						"           Then you would right click on the Parameters node in the tree view. When you have clicked Add, the parent node will be populated in the Add area\r\n" +
						"           on the right hand side and you will be provided with a text box to enter your new value and a drop down box to specify if it is an Element or a Value.\r\n" +
						"           Element: An element has pointed brackets around it. E.g. <Element>.\\r\\nValue: A value is what is inside an element. E.g. <Element>Value</Element>.\r\n" +
						"  TO DELETE: Right click on the node you wish to delete and select delete.\r\n" +
						"  \r\n  It is VERY IMPORTANT to note that should you close the app without clicking the Save File button and saving your file, all changes will be lost.\r\n" +
						"  \r\n  This app has only been lightly tested and it has room for improvement. Feel free to update this app in anyway you want, but \r\n" +
						"  modified or not, I ask that if you use this code, you ensure www.xmltools.example is referenced as the original source. If you do \r\n" + 
						"  modify and improve this app I would love to see what you have done with it. You can send me any code or source files etc \r\n" +
						"  at author@xmltools.example \r\n" +
						"  \r\n  I hope this app comes in useful for you, for learning or for using. If you have come by this app in a place other than www.xmltools.example \r\n" +
						"  and you would like to see some explanation of the code or for the source code itself, go to www.xmltools.example and look at the project listings.";
            form.Controls.Add(label);
            form.Show();
		}
		#endregion

		#region METHODS
		/// <summary>
		/// Loops through the XML file and adds the nodes to the tree view
		/// </summary>
		private void ConvertXmlNodeToTreeNode(XmlNode xmlNode, TreeNodeCollection treeNodes)
		{

			// Added under the XML name first; types the switch skips keep that name, which is how
			// the document node shows as #document.
			TreeNode newTreeNode = treeNodes.Add(xmlNode.Name);

			switch (xmlNode.NodeType)
			{
				case XmlNodeType.ProcessingInstruction:
                case XmlNodeType.XmlDeclaration:
					// E.g. <?xml version="1.0"?>; the leading < lets the writer treat it as a tag.
					newTreeNode.Text = "<?" + xmlNode.Name + " " + xmlNode.Value + "?>";
					break;
				case XmlNodeType.Element:
					newTreeNode.Text = "<" + xmlNode.Name + ">";
					break;
				case XmlNodeType.Attribute:
					newTreeNode.Text = "ATTRIBUTE: " + xmlNode.Name;
					break;
				case XmlNodeType.Text:
				case XmlNodeType.CDATA:
					newTreeNode.Text = xmlNode.Value;
					break;
				case XmlNodeType.Comment:
					newTreeNode.Text = "<!--" + xmlNode.Value + "-->";
					break;
			}

			// Attributes is null except on elements, so only elements list attributes, ahead of
			// their children.
			if (xmlNode.Attributes != null)
			{
				foreach (XmlAttribute attribute in xmlNode.Attributes)
				{
					this.ConvertXmlNodeToTreeNode(attribute, newTreeNode.Nodes);
				}
			}
			foreach (XmlNode childNode in xmlNode.ChildNodes)
			{
				this.ConvertXmlNodeToTreeNode(childNode, newTreeNode.Nodes);
			}
		}

		/// <summary>
		/// Takes the first node of the tree view and writes it with its child nodes to the given file
		/// </summary>
		private void ConvertTreeNodeToXmlNode(string filename)
        {
            string nodeText = "";
            
            // Overwrites any existing file and writes UTF-8 with a byte order mark; the static
            // writer is shared with parseNode.
            sw = new StreamWriter(filename, false, Encoding.UTF8);
            try
            {
                System.Collections.IEnumerator ie = tvXmlDisplay.Nodes.GetEnumerator();

                // Only the first top-level node is written; after a load that is the #document node.
                if (ie.MoveNext())
                {
                    TreeNode tNode = (TreeNode)ie.Current;
                
                    // Strip brackets, e.g. <DBConfig> gives DBConfig; the #document top node starts
                    // with neither, so only its children are written.
                    if (tNode.Text.StartsWith("<") || tNode.Text.StartsWith("?"))
                    {
                        nodeText = tNode.Text.Replace("<", "");
                        nodeText = nodeText.Replace(">", "");
                    }

                    if (nodeText != "")
                    {    
                        sw.WriteLine("<" + nodeText + ">");
                    }
                        parseNode(tNode);
                    
                }
            }
            finally
            {
                // Closing flushes the buffer, so the file is complete before the caller reloads it;
                // a failed write still releases the file.
                sw.Close();
            }
            

		}

		/// <summary>
		/// Called from the convert method, loops through the tree view and writes each node to the new XML file
		/// </summary>
		/// <param name="node"></param>
		private static void parseNode(TreeNode node)
		{
			//WRITE OUT THE NODES
            System.Collections.IEnumerator ie;
            ie = node.Nodes.GetEnumerator();
			string nodeText = "";
			string nodeTextCloser = "";

			// Bracket-free name for the closing tag, e.g. <Parameters> closes as </Parameters>;
			// text not starting with < or ? gets none.
			if (node.Text.StartsWith("<") || node.Text.StartsWith("?"))
			{
				nodeTextCloser = node.Text.Replace("<", "");
				nodeTextCloser = nodeTextCloser.Replace(">", "");
			}
			while (ie.MoveNext())
			{

				TreeNode tNode = (TreeNode)ie.Current;
				// Each node's own tag name; a value has none, so no sibling's name is written for it.
				nodeText = "";
				// Attributes go into their element's opening tag, below, not into its content.
				if (tNode.Text.StartsWith("ATTRIBUTE: "))
					continue;
				if (tNode.Text.StartsWith("<") || tNode.Text.StartsWith("?"))
				{
					nodeText = tNode.Text.Replace("<", "");
					nodeText = nodeText.Replace(">", "");
				}
				// A childless element is written closed, comments and declarations verbatim, each on
				// its own line; a value is written escaped with no line break, right up to its
				// element's closing tag.
				if (tNode.GetNodeCount(true) == 0)
				{
					if (tNode.Text.StartsWith("<?") || tNode.Text.StartsWith("<!"))
						sw.WriteLine(tNode.Text);
					else if (tNode.Text.StartsWith("<"))
						sw.WriteLine("<" + nodeText + "/>");
					else
						sw.Write(SecurityElement.Escape(tNode.Text));
				}
				else
				{
					// A node with children gets its opening tag here, with its ATTRIBUTE children as
					// name="value" (empty when its value node was deleted) and no line break, so a value follows it directly; the nested call
					// writes its closing tag from nodeTextCloser.
					string attributes = "";
					foreach (TreeNode attribute in tNode.Nodes)
						if (attribute.Text.StartsWith("ATTRIBUTE: "))
							attributes += " " + attribute.Text.Substring(11) + "=\"" + SecurityElement.Escape(attribute.Nodes.Count > 0 ? attribute.Nodes[0].Text : "") + "\"";
					if (nodeText != "")
						sw.Write("<" + nodeText + attributes + ">");
				}
				
				if (tNode.GetNodeCount(true) > 0)
				{
					parseNode(tNode);
				}				
			}

			if (nodeTextCloser != "")
				sw.WriteLine("</" + nodeTextCloser + ">");
		}
		#endregion

	}
}
