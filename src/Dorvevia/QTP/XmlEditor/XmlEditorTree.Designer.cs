using System;
using ExposeInterfacesLib;
using Dorvevia.QTP.XmlEditor;

namespace Dorvevia.QTP.XmlEditor
{
	using System.ComponentModel;
	using System.Windows.Forms;
	using System.Data;
	using System.Drawing;
	using IXVEVO.QTP.XmlCheckpoint;

	/// <summary>

	/// Summary description for XmlEditorTree.

	/// </summary>

	public partial class XmlEditorTree : System.Windows.Forms.UserControl, IObjectRackClient, IObjectRackProvider
	{
		#region components created by design view
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(XmlEditorTree));
			Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance("Value", 6199547);
			Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance("Node", 6329313);
			Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance("ValueParam", 6338235);
			Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance("DisplayNode", 22850907);
			Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance("NodeParam", 115397547);
			Infragistics.Win.UltraWinTree.Override override1 = new Infragistics.Win.UltraWinTree.Override();
			Infragistics.Win.Appearance appearance9 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand1 = new Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1);
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn1 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Attribute");
			Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn2 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Value");
			Infragistics.Win.Appearance appearance11 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance12 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn3 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Check", 0);
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn4 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("ValueOfNode", 1);
			Infragistics.Win.Appearance appearance13 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance14 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance15 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance16 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance17 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance18 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance19 = new Infragistics.Win.Appearance();
			this.contextMenu1 = new System.Windows.Forms.ContextMenu();
			this.miAddChild = new System.Windows.Forms.MenuItem();
			this.miInsertChild = new System.Windows.Forms.MenuItem();
			this.miAddValue = new System.Windows.Forms.MenuItem();
			this.miDelete = new System.Windows.Forms.MenuItem();
			this.miExportXML = new System.Windows.Forms.MenuItem();
			this.miImportXML = new System.Windows.Forms.MenuItem();
			this.miCopy = new System.Windows.Forms.MenuItem();
			this.menuItem1 = new System.Windows.Forms.MenuItem();
			this.menuItem2 = new System.Windows.Forms.MenuItem();
			this.miPaste = new System.Windows.Forms.MenuItem();
			this.miCut = new System.Windows.Forms.MenuItem();
			this.miDuplicate = new System.Windows.Forms.MenuItem();
			this.miEditAsText = new System.Windows.Forms.MenuItem();
			this.XmlTreeView = new IXVEVO.QTP.XmlCheckpoint.XmlTree(this);
			this.imglstTreeIcons = new System.Windows.Forms.ImageList(this.components);
			this.pnlTreeView = new System.Windows.Forms.Panel();
			this.splitTreeviewAndAttributes = new System.Windows.Forms.Splitter();
			this.AttributesGrid = new Infragistics.Win.UltraWinGrid.UltraGrid();
			this.pnlAttributes = new System.Windows.Forms.Panel();
			this.pnlData = new System.Windows.Forms.Panel();
			this.pnlActionButtons = new System.Windows.Forms.Panel();
			this.btnClearAll = new System.Windows.Forms.Button();
			this.btnSelectAll = new System.Windows.Forms.Button();
			this.lblSpace = new System.Windows.Forms.Label();
			this.lblFillHeadline = new System.Windows.Forms.Label();
			this.lblReadOnly = new System.Windows.Forms.Label();
			this.btnEditAsText = new System.Windows.Forms.Button();
			this.btnCopy = new System.Windows.Forms.Button();
			this.btnPaste = new System.Windows.Forms.Button();
			this.btnCut = new System.Windows.Forms.Button();
			this.btnExportXML = new System.Windows.Forms.Button();
			this.btnImportXML = new System.Windows.Forms.Button();
			this.btnDelete = new System.Windows.Forms.Button();
			this.btnAddValue = new System.Windows.Forms.Button();
			this.btnInsertSibling = new System.Windows.Forms.Button();
			this.btnAddChild = new System.Windows.Forms.Button();
			this.pnlAll = new System.Windows.Forms.Panel();
			this.tipAddChild = new System.Windows.Forms.ToolTip(this.components);
			this.tipInsertSibling = new System.Windows.Forms.ToolTip(this.components);
			this.tipAddValue = new System.Windows.Forms.ToolTip(this.components);
			this.tipDelete = new System.Windows.Forms.ToolTip(this.components);
			this.tipImport = new System.Windows.Forms.ToolTip(this.components);
			this.tipExport = new System.Windows.Forms.ToolTip(this.components);
			this.tipEditAsText = new System.Windows.Forms.ToolTip(this.components);
			this.tipCopy = new System.Windows.Forms.ToolTip(this.components);
			this.tipPaste = new System.Windows.Forms.ToolTip(this.components);
			this.tipCut = new System.Windows.Forms.ToolTip(this.components);
			this.tipDuplicate = new System.Windows.Forms.ToolTip(this.components);
			this.tipSelectAll = new System.Windows.Forms.ToolTip(this.components);
			this.tipClearAll = new System.Windows.Forms.ToolTip(this.components);
			((System.ComponentModel.ISupportInitialize)(this.XmlTreeView)).BeginInit();
			this.pnlTreeView.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.AttributesGrid)).BeginInit();
			this.pnlAttributes.SuspendLayout();
			this.pnlData.SuspendLayout();
			this.pnlActionButtons.SuspendLayout();
			this.pnlAll.SuspendLayout();
			this.SuspendLayout();
			// 
			// contextMenu1
			// 
			this.contextMenu1.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] 
				{
					this.miAddChild,
					this.miInsertChild,
					this.miAddValue,
					this.miDuplicate,
					this.menuItem1,
					this.miCut,
					this.miCopy,
					this.miPaste,
					this.miDelete,
					this.menuItem2,
					this.miExportXML,
					this.miImportXML,
					this.miEditAsText});
			this.contextMenu1.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("contextMenu1.RightToLeft")));
			// 
			// miAddChild
			// 
			this.miAddChild.Enabled = ((bool)(resources.GetObject("miAddChild.Enabled")));
			this.miAddChild.Index = 0;
			this.miAddChild.Shortcut = ((System.Windows.Forms.Shortcut)(resources.GetObject("miAddChild.Shortcut")));
			this.miAddChild.ShowShortcut = ((bool)(resources.GetObject("miAddChild.ShowShortcut")));
			this.miAddChild.Text = resources.GetString("miAddChild.Text");
			this.miAddChild.Visible = ((bool)(resources.GetObject("miAddChild.Visible")));
			this.miAddChild.Click += new System.EventHandler(this.miAddChild_Click);
			// 
			// miInsertChild
			// 
			this.miInsertChild.Enabled = ((bool)(resources.GetObject("miInsertChild.Enabled")));
			this.miInsertChild.Index = 1;
			this.miInsertChild.Shortcut = ((System.Windows.Forms.Shortcut)(resources.GetObject("miInsertChild.Shortcut")));
			this.miInsertChild.ShowShortcut = ((bool)(resources.GetObject("miInsertChild.ShowShortcut")));
			this.miInsertChild.Text = resources.GetString("miInsertChild.Text");
			this.miInsertChild.Visible = ((bool)(resources.GetObject("miInsertChild.Visible")));
			this.miInsertChild.Click += new System.EventHandler(this.miInsertSibling_Click);
			// 
			// miAddValue
			// 
			this.miAddValue.Enabled = ((bool)(resources.GetObject("miAddValue.Enabled")));
			this.miAddValue.Index = 2;
			this.miAddValue.Shortcut = ((System.Windows.Forms.Shortcut)(resources.GetObject("miAddValue.Shortcut")));
			this.miAddValue.ShowShortcut = ((bool)(resources.GetObject("miAddValue.ShowShortcut")));
			this.miAddValue.Text = resources.GetString("miAddValue.Text");
			this.miAddValue.Visible = ((bool)(resources.GetObject("miAddValue.Visible")));
			this.miAddValue.Click += new System.EventHandler(this.miAddValue_Click);
			// 
			// miDuplicate
			// 
			this.miDuplicate.Enabled = ((bool)(resources.GetObject("miDuplicate.Enabled")));
			this.miDuplicate.Index = 3;
			this.miDuplicate.Shortcut = ((System.Windows.Forms.Shortcut)(resources.GetObject("miDuplicate.Shortcut")));
			this.miDuplicate.ShowShortcut = ((bool)(resources.GetObject("miDuplicate.ShowShortcut")));
			this.miDuplicate.Text = resources.GetString("miDuplicate.Text");
			this.miDuplicate.Visible = ((bool)(resources.GetObject("miDuplicate.Visible")));
			this.miDuplicate.Click += new System.EventHandler(this.miDuplicate_Click);
			// 
			// menuItem1
			// 
			this.menuItem1.Enabled = ((bool)(resources.GetObject("menuItem1.Enabled")));
			this.menuItem1.Index = 4;
			this.menuItem1.Shortcut = ((System.Windows.Forms.Shortcut)(resources.GetObject("menuItem1.Shortcut")));
			this.menuItem1.ShowShortcut = ((bool)(resources.GetObject("menuItem1.ShowShortcut")));
			this.menuItem1.Text = resources.GetString("menuItem1.Text");
			this.menuItem1.Visible = ((bool)(resources.GetObject("menuItem1.Visible")));
			// 
			// miCut
			// 
			this.miCut.Enabled = ((bool)(resources.GetObject("miCut.Enabled")));
			this.miCut.Index = 5;
			this.miCut.Shortcut = ((System.Windows.Forms.Shortcut)(resources.GetObject("miCut.Shortcut")));
			this.miCut.ShowShortcut = ((bool)(resources.GetObject("miCut.ShowShortcut")));
			this.miCut.Text = resources.GetString("miCut.Text");
			this.miCut.Visible = ((bool)(resources.GetObject("miCut.Visible")));
			this.miCut.Click += new System.EventHandler(this.miCut_Click);
			// 
			// miCopy
			// 
			this.miCopy.Enabled = ((bool)(resources.GetObject("miCopy.Enabled")));
			this.miCopy.Index = 6;
			this.miCopy.Shortcut = ((System.Windows.Forms.Shortcut)(resources.GetObject("miCopy.Shortcut")));
			this.miCopy.ShowShortcut = ((bool)(resources.GetObject("miCopy.ShowShortcut")));
			this.miCopy.Text = resources.GetString("miCopy.Text");
			this.miCopy.Visible = ((bool)(resources.GetObject("miCopy.Visible")));
			this.miCopy.Click += new System.EventHandler(this.miCopy_Click);
			// 
			// miPaste
			// 
			this.miPaste.Enabled = ((bool)(resources.GetObject("miPaste.Enabled")));
			this.miPaste.Index = 7;
			this.miPaste.Shortcut = ((System.Windows.Forms.Shortcut)(resources.GetObject("miPaste.Shortcut")));
			this.miPaste.ShowShortcut = ((bool)(resources.GetObject("miPaste.ShowShortcut")));
			this.miPaste.Text = resources.GetString("miPaste.Text");
			this.miPaste.Visible = ((bool)(resources.GetObject("miPaste.Visible")));
			this.miPaste.Click += new System.EventHandler(this.miPaste_Click);
			// 
			// miDelete
			// 
			this.miDelete.Enabled = ((bool)(resources.GetObject("miDelete.Enabled")));
			this.miDelete.Index = 8;
			this.miDelete.Shortcut = ((System.Windows.Forms.Shortcut)(resources.GetObject("miDelete.Shortcut")));
			this.miDelete.ShowShortcut = ((bool)(resources.GetObject("miDelete.ShowShortcut")));
			this.miDelete.Text = resources.GetString("miDelete.Text");
			this.miDelete.Visible = ((bool)(resources.GetObject("miDelete.Visible")));
			this.miDelete.Click += new System.EventHandler(this.miDelete_Click);
			// 
			// menuItem2
			// 
			this.menuItem2.Enabled = ((bool)(resources.GetObject("menuItem1.Enabled")));
			this.menuItem2.Index = 9;
			this.menuItem2.Shortcut = ((System.Windows.Forms.Shortcut)(resources.GetObject("menuItem1.Shortcut")));
			this.menuItem2.ShowShortcut = ((bool)(resources.GetObject("menuItem1.ShowShortcut")));
			this.menuItem2.Text = resources.GetString("menuItem1.Text");
			this.menuItem2.Visible = ((bool)(resources.GetObject("menuItem1.Visible")));
			// 
			// miExportXML
			// 
			this.miExportXML.Enabled = ((bool)(resources.GetObject("miExportXML.Enabled")));
			this.miExportXML.Index = 10;
			this.miExportXML.Shortcut = ((System.Windows.Forms.Shortcut)(resources.GetObject("miExportXML.Shortcut")));
			this.miExportXML.ShowShortcut = ((bool)(resources.GetObject("miExportXML.ShowShortcut")));
			this.miExportXML.Text = resources.GetString("miExportXML.Text");
			this.miExportXML.Visible = ((bool)(resources.GetObject("miExportXML.Visible")));
			this.miExportXML.Click += new System.EventHandler(this.miExportXML_Click);
			// 
			// miImportXML
			// 
			this.miImportXML.Enabled = ((bool)(resources.GetObject("miImportXML.Enabled")));
			this.miImportXML.Index = 11;
			this.miImportXML.Shortcut = ((System.Windows.Forms.Shortcut)(resources.GetObject("miImportXML.Shortcut")));
			this.miImportXML.ShowShortcut = ((bool)(resources.GetObject("miImportXML.ShowShortcut")));
			this.miImportXML.Text = resources.GetString("miImportXML.Text");
			this.miImportXML.Visible = ((bool)(resources.GetObject("miImportXML.Visible")));
			this.miImportXML.Click += new System.EventHandler(this.miImportXML_Click);
			// 
			// miEditAsText
			// 
			this.miEditAsText.Enabled = ((bool)(resources.GetObject("miEditAsText.Enabled")));
			this.miEditAsText.Index = 12;
			this.miEditAsText.Shortcut = ((System.Windows.Forms.Shortcut)(resources.GetObject("miEditAsText.Shortcut")));
			this.miEditAsText.ShowShortcut = ((bool)(resources.GetObject("miEditAsText.ShowShortcut")));
			this.miEditAsText.Text = resources.GetString("miEditAsText.Text");
			this.miEditAsText.Visible = ((bool)(resources.GetObject("miEditAsText.Visible")));
			this.miEditAsText.Click += new System.EventHandler(this.miEditAsText_Click);
			// 
			// XmlTreeView
			// 
			this.XmlTreeView.AccessibleDescription = resources.GetString("XmlTreeView.AccessibleDescription");
			this.XmlTreeView.AccessibleName = resources.GetString("XmlTreeView.AccessibleName");
			this.XmlTreeView.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("XmlTreeView.Anchor")));
			appearance1.FontData.BoldAsString = resources.GetString("resource.BoldAsString");
			appearance1.FontData.ItalicAsString = resources.GetString("resource.ItalicAsString");
			appearance1.FontData.Name = resources.GetString("resource.Name");
			appearance1.FontData.SizeInPoints = ((float)(resources.GetObject("resource.SizeInPoints")));
			appearance1.FontData.StrikeoutAsString = resources.GetString("resource.StrikeoutAsString");
			appearance1.FontData.UnderlineAsString = resources.GetString("resource.UnderlineAsString");
			appearance1.Image = 1;
			appearance1.TextTrimming = Infragistics.Win.TextTrimming.EllipsisWord;
			appearance2.Image = 0;
			appearance3.FontData.BoldAsString = resources.GetString("resource.BoldAsString1");
			appearance3.FontData.ItalicAsString = resources.GetString("resource.ItalicAsString1");
			appearance3.FontData.Name = resources.GetString("resource.Name1");
			appearance3.FontData.SizeInPoints = ((float)(resources.GetObject("resource.SizeInPoints1")));
			appearance3.FontData.StrikeoutAsString = resources.GetString("resource.StrikeoutAsString1");
			appearance3.FontData.UnderlineAsString = resources.GetString("resource.UnderlineAsString1");
			appearance3.Image = 2;
			appearance4.AlphaLevel = 155;
			appearance4.Image = 0;
			appearance5.Image = 3;
			this.XmlTreeView.Appearances.Add(appearance1);
			this.XmlTreeView.Appearances.Add(appearance2);
			this.XmlTreeView.Appearances.Add(appearance3);
			this.XmlTreeView.Appearances.Add(appearance4);
			this.XmlTreeView.Appearances.Add(appearance5);
			this.XmlTreeView.BorderStyle = Infragistics.Win.UIElementBorderStyle.RaisedSoft;
			this.XmlTreeView.ContextMenu = this.contextMenu1;
			this.XmlTreeView.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("XmlTreeView.Dock")));
			this.XmlTreeView.Enabled = ((bool)(resources.GetObject("XmlTreeView.Enabled")));
			this.XmlTreeView.Font = ((System.Drawing.Font)(resources.GetObject("XmlTreeView.Font")));
			this.XmlTreeView.HideSelection = false;
			this.XmlTreeView.ImageList = this.imglstTreeIcons;
			this.XmlTreeView.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("XmlTreeView.ImeMode")));
			this.XmlTreeView.Location = ((System.Drawing.Point)(resources.GetObject("XmlTreeView.Location")));
			this.XmlTreeView.Name = "XmlTreeView";
			override1.AllowCopy = Infragistics.Win.DefaultableBoolean.True;
			override1.AllowDelete = Infragistics.Win.DefaultableBoolean.True;
			override1.AllowPaste = Infragistics.Win.DefaultableBoolean.True;
			override1.AllowCut = Infragistics.Win.DefaultableBoolean.True;
			override1.LabelEdit = Infragistics.Win.DefaultableBoolean.False;
			override1.SelectionType = Infragistics.Win.UltraWinTree.SelectType.None;
			override1.Sort = Infragistics.Win.UltraWinTree.SortType.Descending;
			this.XmlTreeView.Override = override1;
			this.XmlTreeView.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("XmlTreeView.RightToLeft")));
			this.XmlTreeView.Size = ((System.Drawing.Size)(resources.GetObject("XmlTreeView.Size")));
			this.XmlTreeView.TabIndex = ((int)(resources.GetObject("XmlTreeView.TabIndex")));
			this.tipEditAsText.SetToolTip(this.XmlTreeView, resources.GetString("XmlTreeView.ToolTip"));
			this.tipDelete.SetToolTip(this.XmlTreeView, resources.GetString("XmlTreeView.ToolTip1"));
			this.tipAddChild.SetToolTip(this.XmlTreeView, resources.GetString("XmlTreeView.ToolTip2"));
			this.tipCopy.SetToolTip(this.XmlTreeView, resources.GetString("XmlTreeView.ToolTip3"));
			this.tipPaste.SetToolTip(this.XmlTreeView, resources.GetString("XmlTreeView.ToolTip4"));
			this.tipExport.SetToolTip(this.XmlTreeView, resources.GetString("XmlTreeView.ToolTip5"));
			this.tipAddValue.SetToolTip(this.XmlTreeView, resources.GetString("XmlTreeView.ToolTip6"));
			this.tipClearAll.SetToolTip(this.XmlTreeView, resources.GetString("XmlTreeView.ToolTip7"));
			this.tipInsertSibling.SetToolTip(this.XmlTreeView, resources.GetString("XmlTreeView.ToolTip8"));
			this.tipSelectAll.SetToolTip(this.XmlTreeView, resources.GetString("XmlTreeView.ToolTip9"));
			this.tipImport.SetToolTip(this.XmlTreeView, resources.GetString("XmlTreeView.ToolTip10"));
			this.tipCut.SetToolTip(this.XmlTreeView, resources.GetString("XmlTreeView.ToolTip11"));
			this.tipDuplicate.SetToolTip(this.XmlTreeView, resources.GetString("XmlTreeView.ToolTip12"));
			this.XmlTreeView.Visible = ((bool)(resources.GetObject("XmlTreeView.Visible")));
			this.XmlTreeView.BeforeCheck += new Infragistics.Win.UltraWinTree.BeforeCheckEventHandler(this.XmlTreeView_BeforeCheck);
			this.XmlTreeView.AfterPaste += new Infragistics.Win.UltraWinTree.AfterPasteEventHandler(this.XmlTreeView_AfterPaste);
			this.XmlTreeView.BeforeCut += new Infragistics.Win.UltraWinTree.BeforeCutEventHandler(this.XmlTreeView_BeforeCut);
			this.XmlTreeView.AfterSelect += new Infragistics.Win.UltraWinTree.AfterNodeSelectEventHandler(this.XmlTreeView_AfterSelect);
			this.XmlTreeView.BeforeExpand += new Infragistics.Win.UltraWinTree.BeforeNodeChangedEventHandler(this.XmlTreeView_BeforeExpand);
			this.XmlTreeView.AfterExpand += new Infragistics.Win.UltraWinTree.AfterNodeChangedEventHandler(this.XmlTreeView_AfterExpand);
			this.XmlTreeView.BeforeDelete += new Infragistics.Win.UltraWinTree.BeforeNodeDeleteChangedEventHandler(this.XmlTreeView_BeforeDelete);
			this.XmlTreeView.BeforeCopy += new Infragistics.Win.UltraWinTree.BeforeCopyEventHandler(this.XmlTreeView_BeforeCopy);
			this.XmlTreeView.MouseDown += new System.Windows.Forms.MouseEventHandler(this.XmlTreeView_MouseDown);
			this.XmlTreeView.AfterCheck += new Infragistics.Win.UltraWinTree.AfterNodeChangedEventHandler(this.XmlTreeView_AfterCheck);
			this.XmlTreeView.BeforePaste += new Infragistics.Win.UltraWinTree.BeforePasteEventHandler(this.XmlTreeView_BeforePaste);
			this.XmlTreeView.BeforeActivate += new Infragistics.Win.UltraWinTree.BeforeNodeChangedEventHandler(this.XmlTreeView_BeforeActivate);
			// 
			// imglstTreeIcons
			// 
			this.imglstTreeIcons.ImageSize = ((System.Drawing.Size)(resources.GetObject("imglstTreeIcons.ImageSize")));
			this.imglstTreeIcons.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imglstTreeIcons.ImageStream")));
			this.imglstTreeIcons.TransparentColor = System.Drawing.Color.Transparent;
			// 
			// pnlTreeView
			// 
			this.pnlTreeView.AccessibleDescription = resources.GetString("pnlTreeView.AccessibleDescription");
			this.pnlTreeView.AccessibleName = resources.GetString("pnlTreeView.AccessibleName");
			this.pnlTreeView.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("pnlTreeView.Anchor")));
			this.pnlTreeView.AutoScroll = ((bool)(resources.GetObject("pnlTreeView.AutoScroll")));
			this.pnlTreeView.AutoScrollMargin = ((System.Drawing.Size)(resources.GetObject("pnlTreeView.AutoScrollMargin")));
			this.pnlTreeView.AutoScrollMinSize = ((System.Drawing.Size)(resources.GetObject("pnlTreeView.AutoScrollMinSize")));
			this.pnlTreeView.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("pnlTreeView.BackgroundImage")));
			this.pnlTreeView.Controls.Add(this.XmlTreeView);
			this.pnlTreeView.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("pnlTreeView.Dock")));
			this.pnlTreeView.Enabled = ((bool)(resources.GetObject("pnlTreeView.Enabled")));
			this.pnlTreeView.Font = ((System.Drawing.Font)(resources.GetObject("pnlTreeView.Font")));
			this.pnlTreeView.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("pnlTreeView.ImeMode")));
			this.pnlTreeView.Location = ((System.Drawing.Point)(resources.GetObject("pnlTreeView.Location")));
			this.pnlTreeView.Name = "pnlTreeView";
			this.pnlTreeView.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("pnlTreeView.RightToLeft")));
			this.pnlTreeView.Size = ((System.Drawing.Size)(resources.GetObject("pnlTreeView.Size")));
			this.pnlTreeView.TabIndex = ((int)(resources.GetObject("pnlTreeView.TabIndex")));
			this.pnlTreeView.Text = resources.GetString("pnlTreeView.Text");
			this.tipPaste.SetToolTip(this.pnlTreeView, resources.GetString("pnlTreeView.ToolTip"));
			this.tipDelete.SetToolTip(this.pnlTreeView, resources.GetString("pnlTreeView.ToolTip1"));
			this.tipCopy.SetToolTip(this.pnlTreeView, resources.GetString("pnlTreeView.ToolTip2"));
			this.tipAddValue.SetToolTip(this.pnlTreeView, resources.GetString("pnlTreeView.ToolTip3"));
			this.tipSelectAll.SetToolTip(this.pnlTreeView, resources.GetString("pnlTreeView.ToolTip4"));
			this.tipAddChild.SetToolTip(this.pnlTreeView, resources.GetString("pnlTreeView.ToolTip5"));
			this.tipEditAsText.SetToolTip(this.pnlTreeView, resources.GetString("pnlTreeView.ToolTip6"));
			this.tipExport.SetToolTip(this.pnlTreeView, resources.GetString("pnlTreeView.ToolTip7"));
			this.tipInsertSibling.SetToolTip(this.pnlTreeView, resources.GetString("pnlTreeView.ToolTip8"));
			this.tipImport.SetToolTip(this.pnlTreeView, resources.GetString("pnlTreeView.ToolTip9"));
			this.tipClearAll.SetToolTip(this.pnlTreeView, resources.GetString("pnlTreeView.ToolTip10"));
			this.pnlTreeView.Visible = ((bool)(resources.GetObject("pnlTreeView.Visible")));
			// 
			// splitTreeviewAndAttributes
			// 
			this.splitTreeviewAndAttributes.AccessibleDescription = resources.GetString("splitTreeviewAndAttributes.AccessibleDescription");
			this.splitTreeviewAndAttributes.AccessibleName = resources.GetString("splitTreeviewAndAttributes.AccessibleName");
			this.splitTreeviewAndAttributes.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("splitTreeviewAndAttributes.Anchor")));
			this.splitTreeviewAndAttributes.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("splitTreeviewAndAttributes.BackgroundImage")));
			this.splitTreeviewAndAttributes.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("splitTreeviewAndAttributes.Dock")));
			this.splitTreeviewAndAttributes.Enabled = ((bool)(resources.GetObject("splitTreeviewAndAttributes.Enabled")));
			this.splitTreeviewAndAttributes.Font = ((System.Drawing.Font)(resources.GetObject("splitTreeviewAndAttributes.Font")));
			this.splitTreeviewAndAttributes.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("splitTreeviewAndAttributes.ImeMode")));
			this.splitTreeviewAndAttributes.Location = ((System.Drawing.Point)(resources.GetObject("splitTreeviewAndAttributes.Location")));
			this.splitTreeviewAndAttributes.MinExtra = ((int)(resources.GetObject("splitTreeviewAndAttributes.MinExtra")));
			this.splitTreeviewAndAttributes.MinSize = ((int)(resources.GetObject("splitTreeviewAndAttributes.MinSize")));
			this.splitTreeviewAndAttributes.Name = "splitTreeviewAndAttributes";
			this.splitTreeviewAndAttributes.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("splitTreeviewAndAttributes.RightToLeft")));
			this.splitTreeviewAndAttributes.Size = ((System.Drawing.Size)(resources.GetObject("splitTreeviewAndAttributes.Size")));
			this.splitTreeviewAndAttributes.TabIndex = ((int)(resources.GetObject("splitTreeviewAndAttributes.TabIndex")));
			this.splitTreeviewAndAttributes.TabStop = false;
			this.tipCopy.SetToolTip(this.splitTreeviewAndAttributes, resources.GetString("splitTreeviewAndAttributes.ToolTip"));
			this.tipExport.SetToolTip(this.splitTreeviewAndAttributes, resources.GetString("splitTreeviewAndAttributes.ToolTip1"));
			this.tipAddChild.SetToolTip(this.splitTreeviewAndAttributes, resources.GetString("splitTreeviewAndAttributes.ToolTip2"));
			this.tipSelectAll.SetToolTip(this.splitTreeviewAndAttributes, resources.GetString("splitTreeviewAndAttributes.ToolTip3"));
			this.tipImport.SetToolTip(this.splitTreeviewAndAttributes, resources.GetString("splitTreeviewAndAttributes.ToolTip4"));
			this.tipAddValue.SetToolTip(this.splitTreeviewAndAttributes, resources.GetString("splitTreeviewAndAttributes.ToolTip5"));
			this.tipInsertSibling.SetToolTip(this.splitTreeviewAndAttributes, resources.GetString("splitTreeviewAndAttributes.ToolTip6"));
			this.tipClearAll.SetToolTip(this.splitTreeviewAndAttributes, resources.GetString("splitTreeviewAndAttributes.ToolTip7"));
			this.tipDelete.SetToolTip(this.splitTreeviewAndAttributes, resources.GetString("splitTreeviewAndAttributes.ToolTip8"));
			this.tipPaste.SetToolTip(this.splitTreeviewAndAttributes, resources.GetString("splitTreeviewAndAttributes.ToolTip9"));
			this.tipEditAsText.SetToolTip(this.splitTreeviewAndAttributes, resources.GetString("splitTreeviewAndAttributes.ToolTip10"));
			this.splitTreeviewAndAttributes.Visible = ((bool)(resources.GetObject("splitTreeviewAndAttributes.Visible")));
			// 
			// AttributesGrid
			// 
			this.AttributesGrid.AccessibleDescription = resources.GetString("AttributesGrid.AccessibleDescription");
			this.AttributesGrid.AccessibleName = resources.GetString("AttributesGrid.AccessibleName");
			this.AttributesGrid.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("AttributesGrid.Anchor")));
			this.AttributesGrid.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("AttributesGrid.BackgroundImage")));
			this.AttributesGrid.Cursor = System.Windows.Forms.Cursors.Hand;
			this.AttributesGrid.DisplayLayout.AddNewBox.Prompt = resources.GetString("AttributesGrid.DisplayLayout.AddNewBox.Prompt");
			appearance9.BackColor = System.Drawing.Color.White;
			this.AttributesGrid.DisplayLayout.Appearance = appearance9;
			this.AttributesGrid.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns;
			ultraGridBand1.AddButtonCaption = resources.GetString("ultraGridBand1.AddButtonCaption");
			ultraGridBand1.AddButtonToolTipText = resources.GetString("ultraGridBand1.AddButtonToolTipText");
			ultraGridColumn1.Format = resources.GetString("ultraGridColumn1.Format");
			appearance10.TextHAlign = Infragistics.Win.HAlign.Left;
			appearance10.TextVAlign = Infragistics.Win.VAlign.Middle;
			ultraGridColumn1.Header.Appearance = appearance10;
			ultraGridColumn1.Header.Caption = resources.GetString("resource.Caption");
			ultraGridColumn1.Header.VisiblePosition = 1;
			ultraGridColumn1.MaskInput = resources.GetString("ultraGridColumn1.MaskInput");
			ultraGridColumn1.NullText = resources.GetString("ultraGridColumn1.NullText");
			ultraGridColumn1.ProportionalResize = true;
			ultraGridColumn1.Width = 123;
			ultraGridColumn2.ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.OnCellActivate;
			appearance11.Image = resources.GetObject("appearance8.Image");
			appearance11.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Centered;
			appearance11.ImageHAlign = Infragistics.Win.HAlign.Center;
			appearance11.ImageVAlign = Infragistics.Win.VAlign.Middle;
			appearance11.TextHAlign = Infragistics.Win.HAlign.Left;
			appearance11.TextVAlign = Infragistics.Win.VAlign.Middle;
			ultraGridColumn2.CellButtonAppearance = appearance11;
			ultraGridColumn2.Format = resources.GetString("ultraGridColumn2.Format");
			appearance12.TextHAlign = Infragistics.Win.HAlign.Left;
			appearance12.TextVAlign = Infragistics.Win.VAlign.Middle;
			ultraGridColumn2.Header.Appearance = appearance12;
			ultraGridColumn2.Header.Caption = resources.GetString("resource.Caption1");
			ultraGridColumn2.Header.VisiblePosition = 2;
			ultraGridColumn2.MaskInput = resources.GetString("ultraGridColumn2.MaskInput");
			ultraGridColumn2.NullText = resources.GetString("ultraGridColumn2.NullText");
			ultraGridColumn2.ProportionalResize = true;
			ultraGridColumn2.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton;
			ultraGridColumn2.Width = 118;
			ultraGridColumn3.DataType = typeof(bool);
			ultraGridColumn3.DefaultCellValue = false;
			ultraGridColumn3.Format = resources.GetString("ultraGridColumn3.Format");
			ultraGridColumn3.Header.Caption = resources.GetString("resource.Caption2");
			ultraGridColumn3.Header.VisiblePosition = 0;
			ultraGridColumn3.LockedWidth = true;
			ultraGridColumn3.MaskInput = resources.GetString("ultraGridColumn3.MaskInput");
			ultraGridColumn3.MaxWidth = 25;
			ultraGridColumn3.NullText = resources.GetString("ultraGridColumn3.NullText");
			ultraGridColumn3.Width = 25;
			ultraGridColumn4.ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.OnCellActivate;
			appearance13.Image = resources.GetObject("appearance10.Image");
			ultraGridColumn4.CellButtonAppearance = appearance13;
			ultraGridColumn4.Format = resources.GetString("ultraGridColumn4.Format");
			appearance14.TextHAlign = Infragistics.Win.HAlign.Left;
			appearance14.TextVAlign = Infragistics.Win.VAlign.Middle;
			ultraGridColumn4.Header.Appearance = appearance14;
			ultraGridColumn4.Header.Caption = resources.GetString("resource.Caption3");
			ultraGridColumn4.Header.VisiblePosition = 3;
			ultraGridColumn4.Hidden = true;
			ultraGridColumn4.LockedWidth = true;
			ultraGridColumn4.MaskInput = resources.GetString("ultraGridColumn4.MaskInput");
			ultraGridColumn4.NullText = resources.GetString("ultraGridColumn4.NullText");
			ultraGridColumn4.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton;
			ultraGridBand1.Columns.AddRange(new object[] 
				{
					ultraGridColumn1,
					ultraGridColumn2,
					ultraGridColumn3,
					ultraGridColumn4});
			ultraGridBand1.GroupHeadersVisible = false;
			appearance15.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Centered;
			appearance15.ImageHAlign = Infragistics.Win.HAlign.Center;
			appearance15.ImageVAlign = Infragistics.Win.VAlign.Middle;
			appearance15.TextHAlign = Infragistics.Win.HAlign.Left;
			appearance15.TextVAlign = Infragistics.Win.VAlign.Middle;
			ultraGridBand1.Header.Appearance = appearance15;
			ultraGridBand1.Header.Caption = resources.GetString("resource.Caption4");
			ultraGridBand1.Hidden = true;
			ultraGridBand1.Override.AllowColSizing = Infragistics.Win.UltraWinGrid.AllowColSizing.Free;
			ultraGridBand1.Override.GroupByRowDescriptionMask = resources.GetString("resource.GroupByRowDescriptionMask");
			ultraGridBand1.Override.NullText = resources.GetString("resource.NullText");
			ultraGridBand1.SummaryFooterCaption = resources.GetString("ultraGridBand1.SummaryFooterCaption");
			ultraGridBand1.UseRowLayout = true;
			this.AttributesGrid.DisplayLayout.BandsSerializer.Add(ultraGridBand1);
			this.AttributesGrid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.FixedAddRowOnTop;
			this.AttributesGrid.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed;
			this.AttributesGrid.DisplayLayout.Override.AllowColSizing = Infragistics.Win.UltraWinGrid.AllowColSizing.None;
			this.AttributesGrid.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed;
			this.AttributesGrid.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True;
			this.AttributesGrid.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False;
			appearance16.BackColor = System.Drawing.Color.Transparent;
			this.AttributesGrid.DisplayLayout.Override.CardAreaAppearance = appearance16;
			this.AttributesGrid.DisplayLayout.Override.GroupByRowDescriptionMask = resources.GetString("resource.GroupByRowDescriptionMask1");
			appearance17.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(89)))), ((int)(((byte)(135)))), ((int)(((byte)(214)))));
			appearance17.BackColor2 = System.Drawing.Color.FromArgb(((int)(((byte)(7)))), ((int)(((byte)(59)))), ((int)(((byte)(150)))));
			appearance17.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
			appearance17.FontData.BoldAsString = resources.GetString("resource.BoldAsString2");
			appearance17.FontData.ItalicAsString = resources.GetString("resource.ItalicAsString2");
			appearance17.FontData.Name = resources.GetString("resource.Name2");
			appearance17.FontData.SizeInPoints = ((float)(resources.GetObject("resource.SizeInPoints2")));
			appearance17.FontData.StrikeoutAsString = resources.GetString("resource.StrikeoutAsString2");
			appearance17.FontData.UnderlineAsString = resources.GetString("resource.UnderlineAsString2");
			appearance17.ForeColor = System.Drawing.Color.White;
			appearance17.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent;
			this.AttributesGrid.DisplayLayout.Override.HeaderAppearance = appearance17;
			this.AttributesGrid.DisplayLayout.Override.NullText = resources.GetString("resource.NullText1");
			appearance18.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(89)))), ((int)(((byte)(135)))), ((int)(((byte)(214)))));
			appearance18.BackColor2 = System.Drawing.Color.FromArgb(((int)(((byte)(7)))), ((int)(((byte)(59)))), ((int)(((byte)(150)))));
			appearance18.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
			this.AttributesGrid.DisplayLayout.Override.RowSelectorAppearance = appearance18;
			this.AttributesGrid.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.Fixed;
			appearance19.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(251)))), ((int)(((byte)(230)))), ((int)(((byte)(148)))));
			appearance19.BackColor2 = System.Drawing.Color.FromArgb(((int)(((byte)(238)))), ((int)(((byte)(149)))), ((int)(((byte)(21)))));
			appearance19.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
			this.AttributesGrid.DisplayLayout.Override.SelectedRowAppearance = appearance19;
			this.AttributesGrid.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Single;
			this.AttributesGrid.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None;
			this.AttributesGrid.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single;
			this.AttributesGrid.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("AttributesGrid.Dock")));
			this.AttributesGrid.Enabled = ((bool)(resources.GetObject("AttributesGrid.Enabled")));
			this.AttributesGrid.Font = ((System.Drawing.Font)(resources.GetObject("AttributesGrid.Font")));
			this.AttributesGrid.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("AttributesGrid.ImeMode")));
			this.AttributesGrid.Location = ((System.Drawing.Point)(resources.GetObject("AttributesGrid.Location")));
			this.AttributesGrid.Name = "AttributesGrid";
			this.AttributesGrid.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("AttributesGrid.RightToLeft")));
			this.AttributesGrid.Size = ((System.Drawing.Size)(resources.GetObject("AttributesGrid.Size")));
			this.AttributesGrid.TabIndex = ((int)(resources.GetObject("AttributesGrid.TabIndex")));
			this.AttributesGrid.Text = resources.GetString("AttributesGrid.Text");
			this.tipClearAll.SetToolTip(this.AttributesGrid, resources.GetString("AttributesGrid.ToolTip"));
			this.tipEditAsText.SetToolTip(this.AttributesGrid, resources.GetString("AttributesGrid.ToolTip1"));
			this.tipSelectAll.SetToolTip(this.AttributesGrid, resources.GetString("AttributesGrid.ToolTip2"));
			this.tipAddValue.SetToolTip(this.AttributesGrid, resources.GetString("AttributesGrid.ToolTip3"));
			this.tipAddChild.SetToolTip(this.AttributesGrid, resources.GetString("AttributesGrid.ToolTip4"));
			this.tipImport.SetToolTip(this.AttributesGrid, resources.GetString("AttributesGrid.ToolTip5"));
			this.tipDelete.SetToolTip(this.AttributesGrid, resources.GetString("AttributesGrid.ToolTip6"));
			this.tipExport.SetToolTip(this.AttributesGrid, resources.GetString("AttributesGrid.ToolTip7"));
			this.tipInsertSibling.SetToolTip(this.AttributesGrid, resources.GetString("AttributesGrid.ToolTip8"));
			this.AttributesGrid.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnRowChange;
			this.AttributesGrid.Visible = ((bool)(resources.GetObject("AttributesGrid.Visible")));
			this.AttributesGrid.BeforeCellActivate += new Infragistics.Win.UltraWinGrid.CancelableCellEventHandler(this.AttributesGrid_BeforeCellActivate);
			this.AttributesGrid.BeforeRowUpdate += new Infragistics.Win.UltraWinGrid.CancelableRowEventHandler(this.AttributesGrid_BeforeRowUpdate);
			this.AttributesGrid.BeforeRowsDeleted += new Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventHandler(this.AttributesGrid_BeforeRowsDeleted);
			this.AttributesGrid.ClickCellButton += new Infragistics.Win.UltraWinGrid.CellEventHandler(this.AttributesGrid_ClickCellButton);
			this.AttributesGrid.AfterCellUpdate += new Infragistics.Win.UltraWinGrid.CellEventHandler(this.AttributesGrid_AfterCellUpdate);
			this.AttributesGrid.CellChange += new Infragistics.Win.UltraWinGrid.CellEventHandler(this.AttributesGrid_CellChange);
			// 
			// pnlAttributes
			// 
			this.pnlAttributes.AccessibleDescription = resources.GetString("pnlAttributes.AccessibleDescription");
			this.pnlAttributes.AccessibleName = resources.GetString("pnlAttributes.AccessibleName");
			this.pnlAttributes.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("pnlAttributes.Anchor")));
			this.pnlAttributes.AutoScroll = ((bool)(resources.GetObject("pnlAttributes.AutoScroll")));
			this.pnlAttributes.AutoScrollMargin = ((System.Drawing.Size)(resources.GetObject("pnlAttributes.AutoScrollMargin")));
			this.pnlAttributes.AutoScrollMinSize = ((System.Drawing.Size)(resources.GetObject("pnlAttributes.AutoScrollMinSize")));
			this.pnlAttributes.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("pnlAttributes.BackgroundImage")));
			this.pnlAttributes.Controls.Add(this.AttributesGrid);
			this.pnlAttributes.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("pnlAttributes.Dock")));
			this.pnlAttributes.Enabled = ((bool)(resources.GetObject("pnlAttributes.Enabled")));
			this.pnlAttributes.Font = ((System.Drawing.Font)(resources.GetObject("pnlAttributes.Font")));
			this.pnlAttributes.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("pnlAttributes.ImeMode")));
			this.pnlAttributes.Location = ((System.Drawing.Point)(resources.GetObject("pnlAttributes.Location")));
			this.pnlAttributes.Name = "pnlAttributes";
			this.pnlAttributes.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("pnlAttributes.RightToLeft")));
			this.pnlAttributes.Size = ((System.Drawing.Size)(resources.GetObject("pnlAttributes.Size")));
			this.pnlAttributes.TabIndex = ((int)(resources.GetObject("pnlAttributes.TabIndex")));
			this.pnlAttributes.Text = resources.GetString("pnlAttributes.Text");
			this.tipPaste.SetToolTip(this.pnlAttributes, resources.GetString("pnlAttributes.ToolTip"));
			this.tipDelete.SetToolTip(this.pnlAttributes, resources.GetString("pnlAttributes.ToolTip1"));
			this.tipCopy.SetToolTip(this.pnlAttributes, resources.GetString("pnlAttributes.ToolTip2"));
			this.tipAddValue.SetToolTip(this.pnlAttributes, resources.GetString("pnlAttributes.ToolTip3"));
			this.tipSelectAll.SetToolTip(this.pnlAttributes, resources.GetString("pnlAttributes.ToolTip4"));
			this.tipAddChild.SetToolTip(this.pnlAttributes, resources.GetString("pnlAttributes.ToolTip5"));
			this.tipEditAsText.SetToolTip(this.pnlAttributes, resources.GetString("pnlAttributes.ToolTip6"));
			this.tipExport.SetToolTip(this.pnlAttributes, resources.GetString("pnlAttributes.ToolTip7"));
			this.tipInsertSibling.SetToolTip(this.pnlAttributes, resources.GetString("pnlAttributes.ToolTip8"));
			this.tipImport.SetToolTip(this.pnlAttributes, resources.GetString("pnlAttributes.ToolTip9"));
			this.tipClearAll.SetToolTip(this.pnlAttributes, resources.GetString("pnlAttributes.ToolTip10"));
			this.pnlAttributes.Visible = ((bool)(resources.GetObject("pnlAttributes.Visible")));
			// 
			// pnlData
			// 
			this.pnlData.AccessibleDescription = resources.GetString("pnlData.AccessibleDescription");
			this.pnlData.AccessibleName = resources.GetString("pnlData.AccessibleName");
			this.pnlData.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("pnlData.Anchor")));
			this.pnlData.AutoScroll = ((bool)(resources.GetObject("pnlData.AutoScroll")));
			this.pnlData.AutoScrollMargin = ((System.Drawing.Size)(resources.GetObject("pnlData.AutoScrollMargin")));
			this.pnlData.AutoScrollMinSize = ((System.Drawing.Size)(resources.GetObject("pnlData.AutoScrollMinSize")));
			this.pnlData.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("pnlData.BackgroundImage")));
			this.pnlData.Controls.Add(this.pnlAttributes);
			this.pnlData.Controls.Add(this.splitTreeviewAndAttributes);
			this.pnlData.Controls.Add(this.pnlTreeView);
			this.pnlData.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("pnlData.Dock")));
			this.pnlData.Enabled = ((bool)(resources.GetObject("pnlData.Enabled")));
			this.pnlData.Font = ((System.Drawing.Font)(resources.GetObject("pnlData.Font")));
			this.pnlData.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("pnlData.ImeMode")));
			this.pnlData.Location = ((System.Drawing.Point)(resources.GetObject("pnlData.Location")));
			this.pnlData.Name = "pnlData";
			this.pnlData.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("pnlData.RightToLeft")));
			this.pnlData.Size = ((System.Drawing.Size)(resources.GetObject("pnlData.Size")));
			this.pnlData.TabIndex = ((int)(resources.GetObject("pnlData.TabIndex")));
			this.pnlData.Text = resources.GetString("pnlData.Text");
			this.tipPaste.SetToolTip(this.pnlData, resources.GetString("pnlData.ToolTip"));
			this.tipDelete.SetToolTip(this.pnlData, resources.GetString("pnlData.ToolTip1"));
			this.tipCopy.SetToolTip(this.pnlData, resources.GetString("pnlData.ToolTip2"));
			this.tipAddValue.SetToolTip(this.pnlData, resources.GetString("pnlData.ToolTip3"));
			this.tipSelectAll.SetToolTip(this.pnlData, resources.GetString("pnlData.ToolTip4"));
			this.tipAddChild.SetToolTip(this.pnlData, resources.GetString("pnlData.ToolTip5"));
			this.tipEditAsText.SetToolTip(this.pnlData, resources.GetString("pnlData.ToolTip6"));
			this.tipExport.SetToolTip(this.pnlData, resources.GetString("pnlData.ToolTip7"));
			this.tipInsertSibling.SetToolTip(this.pnlData, resources.GetString("pnlData.ToolTip8"));
			this.tipImport.SetToolTip(this.pnlData, resources.GetString("pnlData.ToolTip9"));
			this.tipClearAll.SetToolTip(this.pnlData, resources.GetString("pnlData.ToolTip10"));
			this.pnlData.Visible = ((bool)(resources.GetObject("pnlData.Visible")));
			// 
			// pnlActionButtons
			// 
			this.pnlActionButtons.AccessibleDescription = resources.GetString("pnlActionButtons.AccessibleDescription");
			this.pnlActionButtons.AccessibleName = resources.GetString("pnlActionButtons.AccessibleName");
			this.pnlActionButtons.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("pnlActionButtons.Anchor")));
			this.pnlActionButtons.AutoScroll = ((bool)(resources.GetObject("pnlActionButtons.AutoScroll")));
			this.pnlActionButtons.AutoScrollMargin = ((System.Drawing.Size)(resources.GetObject("pnlActionButtons.AutoScrollMargin")));
			this.pnlActionButtons.AutoScrollMinSize = ((System.Drawing.Size)(resources.GetObject("pnlActionButtons.AutoScrollMinSize")));
			this.pnlActionButtons.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("pnlActionButtons.BackgroundImage")));
			this.pnlActionButtons.Controls.Add(this.btnClearAll);
			this.pnlActionButtons.Controls.Add(this.btnSelectAll);
			this.pnlActionButtons.Controls.Add(this.lblSpace);
			this.pnlActionButtons.Controls.Add(this.lblFillHeadline);
			this.pnlActionButtons.Controls.Add(this.lblReadOnly);
			this.pnlActionButtons.Controls.Add(this.btnEditAsText);
			this.pnlActionButtons.Controls.Add(this.btnCut);
			this.pnlActionButtons.Controls.Add(this.btnCopy);
			this.pnlActionButtons.Controls.Add(this.btnPaste);
			this.pnlActionButtons.Controls.Add(this.btnExportXML);
			this.pnlActionButtons.Controls.Add(this.btnImportXML);
			this.pnlActionButtons.Controls.Add(this.btnDelete);
			this.pnlActionButtons.Controls.Add(this.btnAddValue);
			this.pnlActionButtons.Controls.Add(this.btnInsertSibling);
			this.pnlActionButtons.Controls.Add(this.btnAddChild);
			this.pnlActionButtons.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("pnlActionButtons.Dock")));
			this.pnlActionButtons.Enabled = ((bool)(resources.GetObject("pnlActionButtons.Enabled")));
			this.pnlActionButtons.Font = ((System.Drawing.Font)(resources.GetObject("pnlActionButtons.Font")));
			this.pnlActionButtons.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("pnlActionButtons.ImeMode")));
			this.pnlActionButtons.Location = ((System.Drawing.Point)(resources.GetObject("pnlActionButtons.Location")));
			this.pnlActionButtons.Name = "pnlActionButtons";
			this.pnlActionButtons.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("pnlActionButtons.RightToLeft")));
			this.pnlActionButtons.Size = ((System.Drawing.Size)(resources.GetObject("pnlActionButtons.Size")));
			this.pnlActionButtons.TabIndex = ((int)(resources.GetObject("pnlActionButtons.TabIndex")));
			this.pnlActionButtons.Text = resources.GetString("pnlActionButtons.Text");
			this.tipPaste.SetToolTip(this.pnlActionButtons, resources.GetString("pnlActionButtons.ToolTip"));
			this.tipDelete.SetToolTip(this.pnlActionButtons, resources.GetString("pnlActionButtons.ToolTip1"));
			this.tipCopy.SetToolTip(this.pnlActionButtons, resources.GetString("pnlActionButtons.ToolTip2"));
			this.tipAddValue.SetToolTip(this.pnlActionButtons, resources.GetString("pnlActionButtons.ToolTip3"));
			this.tipSelectAll.SetToolTip(this.pnlActionButtons, resources.GetString("pnlActionButtons.ToolTip4"));
			this.tipAddChild.SetToolTip(this.pnlActionButtons, resources.GetString("pnlActionButtons.ToolTip5"));
			this.tipEditAsText.SetToolTip(this.pnlActionButtons, resources.GetString("pnlActionButtons.ToolTip6"));
			this.tipExport.SetToolTip(this.pnlActionButtons, resources.GetString("pnlActionButtons.ToolTip7"));
			this.tipInsertSibling.SetToolTip(this.pnlActionButtons, resources.GetString("pnlActionButtons.ToolTip8"));
			this.tipImport.SetToolTip(this.pnlActionButtons, resources.GetString("pnlActionButtons.ToolTip9"));
			this.tipClearAll.SetToolTip(this.pnlActionButtons, resources.GetString("pnlActionButtons.ToolTip10"));
			this.pnlActionButtons.Visible = ((bool)(resources.GetObject("pnlActionButtons.Visible")));
			// 
			// btnClearAll
			// 
			this.btnClearAll.AccessibleDescription = resources.GetString("btnClearAll.AccessibleDescription");
			this.btnClearAll.AccessibleName = resources.GetString("btnClearAll.AccessibleName");
			this.btnClearAll.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("btnClearAll.Anchor")));
			this.btnClearAll.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnClearAll.BackgroundImage")));
			this.btnClearAll.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("btnClearAll.Dock")));
			this.btnClearAll.Enabled = ((bool)(resources.GetObject("btnClearAll.Enabled")));
			this.btnClearAll.FlatStyle = ((System.Windows.Forms.FlatStyle)(resources.GetObject("btnClearAll.FlatStyle")));
			this.btnClearAll.Font = ((System.Drawing.Font)(resources.GetObject("btnClearAll.Font")));
			this.btnClearAll.Image = ((System.Drawing.Image)(resources.GetObject("btnClearAll.Image")));
			this.btnClearAll.ImageAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnClearAll.ImageAlign")));
			this.btnClearAll.ImageIndex = ((int)(resources.GetObject("btnClearAll.ImageIndex")));
			this.btnClearAll.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("btnClearAll.ImeMode")));
			this.btnClearAll.Location = ((System.Drawing.Point)(resources.GetObject("btnClearAll.Location")));
			this.btnClearAll.Name = "btnClearAll";
			this.btnClearAll.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("btnClearAll.RightToLeft")));
			this.btnClearAll.Size = ((System.Drawing.Size)(resources.GetObject("btnClearAll.Size")));
			this.btnClearAll.TabIndex = ((int)(resources.GetObject("btnClearAll.TabIndex")));
			this.btnClearAll.Text = resources.GetString("btnClearAll.Text");
			this.btnClearAll.TextAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnClearAll.TextAlign")));
			this.tipAddValue.SetToolTip(this.btnClearAll, resources.GetString("btnClearAll.ToolTip"));
			this.tipPaste.SetToolTip(this.btnClearAll, resources.GetString("btnClearAll.ToolTip1"));
			this.tipCopy.SetToolTip(this.btnClearAll, resources.GetString("btnClearAll.ToolTip2"));
			this.tipSelectAll.SetToolTip(this.btnClearAll, resources.GetString("btnClearAll.ToolTip3"));
			this.tipExport.SetToolTip(this.btnClearAll, resources.GetString("btnClearAll.ToolTip4"));
			this.tipInsertSibling.SetToolTip(this.btnClearAll, resources.GetString("btnClearAll.ToolTip5"));
			this.tipClearAll.SetToolTip(this.btnClearAll, resources.GetString("btnClearAll.ToolTip6"));
			this.tipAddChild.SetToolTip(this.btnClearAll, resources.GetString("btnClearAll.ToolTip7"));
			this.tipEditAsText.SetToolTip(this.btnClearAll, resources.GetString("btnClearAll.ToolTip8"));
			this.tipDelete.SetToolTip(this.btnClearAll, resources.GetString("btnClearAll.ToolTip9"));
			this.tipImport.SetToolTip(this.btnClearAll, resources.GetString("btnClearAll.ToolTip10"));
			this.btnClearAll.Visible = ((bool)(resources.GetObject("btnClearAll.Visible")));
			this.btnClearAll.Click += new System.EventHandler(this.btnClearAll_Click);
			// 
			// btnSelectAll
			// 
			this.btnSelectAll.AccessibleDescription = resources.GetString("btnSelectAll.AccessibleDescription");
			this.btnSelectAll.AccessibleName = resources.GetString("btnSelectAll.AccessibleName");
			this.btnSelectAll.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("btnSelectAll.Anchor")));
			this.btnSelectAll.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnSelectAll.BackgroundImage")));
			this.btnSelectAll.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("btnSelectAll.Dock")));
			this.btnSelectAll.Enabled = ((bool)(resources.GetObject("btnSelectAll.Enabled")));
			this.btnSelectAll.FlatStyle = ((System.Windows.Forms.FlatStyle)(resources.GetObject("btnSelectAll.FlatStyle")));
			this.btnSelectAll.Font = ((System.Drawing.Font)(resources.GetObject("btnSelectAll.Font")));
			this.btnSelectAll.Image = ((System.Drawing.Image)(resources.GetObject("btnSelectAll.Image")));
			this.btnSelectAll.ImageAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnSelectAll.ImageAlign")));
			this.btnSelectAll.ImageIndex = ((int)(resources.GetObject("btnSelectAll.ImageIndex")));
			this.btnSelectAll.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("btnSelectAll.ImeMode")));
			this.btnSelectAll.Location = ((System.Drawing.Point)(resources.GetObject("btnSelectAll.Location")));
			this.btnSelectAll.Name = "btnSelectAll";
			this.btnSelectAll.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("btnSelectAll.RightToLeft")));
			this.btnSelectAll.Size = ((System.Drawing.Size)(resources.GetObject("btnSelectAll.Size")));
			this.btnSelectAll.TabIndex = ((int)(resources.GetObject("btnSelectAll.TabIndex")));
			this.btnSelectAll.Text = resources.GetString("btnSelectAll.Text");
			this.btnSelectAll.TextAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnSelectAll.TextAlign")));
			this.tipAddValue.SetToolTip(this.btnSelectAll, resources.GetString("btnSelectAll.ToolTip"));
			this.tipPaste.SetToolTip(this.btnSelectAll, resources.GetString("btnSelectAll.ToolTip1"));
			this.tipCopy.SetToolTip(this.btnSelectAll, resources.GetString("btnSelectAll.ToolTip2"));
			this.tipSelectAll.SetToolTip(this.btnSelectAll, resources.GetString("btnSelectAll.ToolTip3"));
			this.tipExport.SetToolTip(this.btnSelectAll, resources.GetString("btnSelectAll.ToolTip4"));
			this.tipInsertSibling.SetToolTip(this.btnSelectAll, resources.GetString("btnSelectAll.ToolTip5"));
			this.tipClearAll.SetToolTip(this.btnSelectAll, resources.GetString("btnSelectAll.ToolTip6"));
			this.tipAddChild.SetToolTip(this.btnSelectAll, resources.GetString("btnSelectAll.ToolTip7"));
			this.tipEditAsText.SetToolTip(this.btnSelectAll, resources.GetString("btnSelectAll.ToolTip8"));
			this.tipDelete.SetToolTip(this.btnSelectAll, resources.GetString("btnSelectAll.ToolTip9"));
			this.tipImport.SetToolTip(this.btnSelectAll, resources.GetString("btnSelectAll.ToolTip10"));
			this.btnSelectAll.Visible = ((bool)(resources.GetObject("btnSelectAll.Visible")));
			this.btnSelectAll.Click += new System.EventHandler(this.btnSelectAll_Click);
			// 
			// lblSpace
			// 
			this.lblSpace.AccessibleDescription = resources.GetString("lblSpace.AccessibleDescription");
			this.lblSpace.AccessibleName = resources.GetString("lblSpace.AccessibleName");
			this.lblSpace.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("lblSpace.Anchor")));
			this.lblSpace.AutoSize = ((bool)(resources.GetObject("lblSpace.AutoSize")));
			this.lblSpace.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("lblSpace.Dock")));
			this.lblSpace.Enabled = ((bool)(resources.GetObject("lblSpace.Enabled")));
			this.lblSpace.Font = ((System.Drawing.Font)(resources.GetObject("lblSpace.Font")));
			this.lblSpace.Image = ((System.Drawing.Image)(resources.GetObject("lblSpace.Image")));
			this.lblSpace.ImageAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("lblSpace.ImageAlign")));
			this.lblSpace.ImageIndex = ((int)(resources.GetObject("lblSpace.ImageIndex")));
			this.lblSpace.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("lblSpace.ImeMode")));
			this.lblSpace.Location = ((System.Drawing.Point)(resources.GetObject("lblSpace.Location")));
			this.lblSpace.Name = "lblSpace";
			this.lblSpace.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("lblSpace.RightToLeft")));
			this.lblSpace.Size = ((System.Drawing.Size)(resources.GetObject("lblSpace.Size")));
			this.lblSpace.TabIndex = ((int)(resources.GetObject("lblSpace.TabIndex")));
			this.lblSpace.Text = resources.GetString("lblSpace.Text");
			this.lblSpace.TextAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("lblSpace.TextAlign")));
			this.tipDelete.SetToolTip(this.lblSpace, resources.GetString("lblSpace.ToolTip"));
			this.tipInsertSibling.SetToolTip(this.lblSpace, resources.GetString("lblSpace.ToolTip1"));
			this.tipEditAsText.SetToolTip(this.lblSpace, resources.GetString("lblSpace.ToolTip2"));
			this.tipImport.SetToolTip(this.lblSpace, resources.GetString("lblSpace.ToolTip3"));
			this.tipCopy.SetToolTip(this.lblSpace, resources.GetString("lblSpace.ToolTip4"));
			this.tipPaste.SetToolTip(this.lblSpace, resources.GetString("lblSpace.ToolTip5"));
			this.tipAddChild.SetToolTip(this.lblSpace, resources.GetString("lblSpace.ToolTip6"));
			this.tipClearAll.SetToolTip(this.lblSpace, resources.GetString("lblSpace.ToolTip7"));
			this.tipAddValue.SetToolTip(this.lblSpace, resources.GetString("lblSpace.ToolTip8"));
			this.tipExport.SetToolTip(this.lblSpace, resources.GetString("lblSpace.ToolTip9"));
			this.tipSelectAll.SetToolTip(this.lblSpace, resources.GetString("lblSpace.ToolTip10"));
			this.lblSpace.Visible = ((bool)(resources.GetObject("lblSpace.Visible")));
			// 
			// lblFillHeadline
			// 
			this.lblFillHeadline.AccessibleDescription = resources.GetString("lblFillHeadline.AccessibleDescription");
			this.lblFillHeadline.AccessibleName = resources.GetString("lblFillHeadline.AccessibleName");
			this.lblFillHeadline.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("lblFillHeadline.Anchor")));
			this.lblFillHeadline.AutoSize = ((bool)(resources.GetObject("lblFillHeadline.AutoSize")));
			this.lblFillHeadline.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("lblFillHeadline.Dock")));
			this.lblFillHeadline.Enabled = ((bool)(resources.GetObject("lblFillHeadline.Enabled")));
			this.lblFillHeadline.Font = ((System.Drawing.Font)(resources.GetObject("lblFillHeadline.Font")));
			this.lblFillHeadline.Image = ((System.Drawing.Image)(resources.GetObject("lblFillHeadline.Image")));
			this.lblFillHeadline.ImageAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("lblFillHeadline.ImageAlign")));
			this.lblFillHeadline.ImageIndex = ((int)(resources.GetObject("lblFillHeadline.ImageIndex")));
			this.lblFillHeadline.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("lblFillHeadline.ImeMode")));
			this.lblFillHeadline.Location = ((System.Drawing.Point)(resources.GetObject("lblFillHeadline.Location")));
			this.lblFillHeadline.Name = "lblFillHeadline";
			this.lblFillHeadline.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("lblFillHeadline.RightToLeft")));
			this.lblFillHeadline.Size = ((System.Drawing.Size)(resources.GetObject("lblFillHeadline.Size")));
			this.lblFillHeadline.TabIndex = ((int)(resources.GetObject("lblFillHeadline.TabIndex")));
			this.lblFillHeadline.Text = resources.GetString("lblFillHeadline.Text");
			this.lblFillHeadline.TextAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("lblFillHeadline.TextAlign")));
			this.tipDelete.SetToolTip(this.lblFillHeadline, resources.GetString("lblFillHeadline.ToolTip"));
			this.tipSelectAll.SetToolTip(this.lblFillHeadline, resources.GetString("lblFillHeadline.ToolTip1"));
			this.tipEditAsText.SetToolTip(this.lblFillHeadline, resources.GetString("lblFillHeadline.ToolTip2"));
			this.tipImport.SetToolTip(this.lblFillHeadline, resources.GetString("lblFillHeadline.ToolTip3"));
			this.tipExport.SetToolTip(this.lblFillHeadline, resources.GetString("lblFillHeadline.ToolTip4"));
			this.tipPaste.SetToolTip(this.lblFillHeadline, resources.GetString("lblFillHeadline.ToolTip5"));
			this.tipAddChild.SetToolTip(this.lblFillHeadline, resources.GetString("lblFillHeadline.ToolTip6"));
			this.tipCopy.SetToolTip(this.lblFillHeadline, resources.GetString("lblFillHeadline.ToolTip7"));
			this.tipAddValue.SetToolTip(this.lblFillHeadline, resources.GetString("lblFillHeadline.ToolTip8"));
			this.tipInsertSibling.SetToolTip(this.lblFillHeadline, resources.GetString("lblFillHeadline.ToolTip9"));
			this.tipClearAll.SetToolTip(this.lblFillHeadline, resources.GetString("lblFillHeadline.ToolTip10"));
			this.lblFillHeadline.Visible = ((bool)(resources.GetObject("lblFillHeadline.Visible")));
			// 
			// lblReadOnly
			// 
			this.lblReadOnly.AccessibleDescription = resources.GetString("lblReadOnly.AccessibleDescription");
			this.lblReadOnly.AccessibleName = resources.GetString("lblReadOnly.AccessibleName");
			this.lblReadOnly.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("lblReadOnly.Anchor")));
			this.lblReadOnly.AutoSize = ((bool)(resources.GetObject("lblReadOnly.AutoSize")));
			this.lblReadOnly.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("lblReadOnly.Dock")));
			this.lblReadOnly.Enabled = ((bool)(resources.GetObject("lblReadOnly.Enabled")));
			this.lblReadOnly.Font = ((System.Drawing.Font)(resources.GetObject("lblReadOnly.Font")));
			this.lblReadOnly.Image = ((System.Drawing.Image)(resources.GetObject("lblReadOnly.Image")));
			this.lblReadOnly.ImageAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("lblReadOnly.ImageAlign")));
			this.lblReadOnly.ImageIndex = ((int)(resources.GetObject("lblReadOnly.ImageIndex")));
			this.lblReadOnly.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("lblReadOnly.ImeMode")));
			this.lblReadOnly.Location = ((System.Drawing.Point)(resources.GetObject("lblReadOnly.Location")));
			this.lblReadOnly.Name = "lblReadOnly";
			this.lblReadOnly.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("lblReadOnly.RightToLeft")));
			this.lblReadOnly.Size = ((System.Drawing.Size)(resources.GetObject("lblReadOnly.Size")));
			this.lblReadOnly.TabIndex = ((int)(resources.GetObject("lblReadOnly.TabIndex")));
			this.lblReadOnly.Text = resources.GetString("lblReadOnly.Text");
			this.lblReadOnly.TextAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("lblReadOnly.TextAlign")));
			this.tipDelete.SetToolTip(this.lblReadOnly, resources.GetString("lblReadOnly.ToolTip"));
			this.tipSelectAll.SetToolTip(this.lblReadOnly, resources.GetString("lblReadOnly.ToolTip1"));
			this.tipEditAsText.SetToolTip(this.lblReadOnly, resources.GetString("lblReadOnly.ToolTip2"));
			this.tipImport.SetToolTip(this.lblReadOnly, resources.GetString("lblReadOnly.ToolTip3"));
			this.tipExport.SetToolTip(this.lblReadOnly, resources.GetString("lblReadOnly.ToolTip4"));
			this.tipPaste.SetToolTip(this.lblReadOnly, resources.GetString("lblReadOnly.ToolTip5"));
			this.tipAddChild.SetToolTip(this.lblReadOnly, resources.GetString("lblReadOnly.ToolTip6"));
			this.tipCopy.SetToolTip(this.lblReadOnly, resources.GetString("lblReadOnly.ToolTip7"));
			this.tipAddValue.SetToolTip(this.lblReadOnly, resources.GetString("lblReadOnly.ToolTip8"));
			this.tipInsertSibling.SetToolTip(this.lblReadOnly, resources.GetString("lblReadOnly.ToolTip9"));
			this.tipClearAll.SetToolTip(this.lblReadOnly, resources.GetString("lblReadOnly.ToolTip10"));
			this.lblReadOnly.Visible = ((bool)(resources.GetObject("lblReadOnly.Visible")));
			// 
			// btnEditAsText
			// 
			this.btnEditAsText.AccessibleDescription = resources.GetString("btnEditAsText.AccessibleDescription");
			this.btnEditAsText.AccessibleName = resources.GetString("btnEditAsText.AccessibleName");
			this.btnEditAsText.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("btnEditAsText.Anchor")));
			this.btnEditAsText.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnEditAsText.BackgroundImage")));
			this.btnEditAsText.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("btnEditAsText.Dock")));
			this.btnEditAsText.Enabled = ((bool)(resources.GetObject("btnEditAsText.Enabled")));
			this.btnEditAsText.FlatStyle = ((System.Windows.Forms.FlatStyle)(resources.GetObject("btnEditAsText.FlatStyle")));
			this.btnEditAsText.Font = ((System.Drawing.Font)(resources.GetObject("btnEditAsText.Font")));
			this.btnEditAsText.Image = ((System.Drawing.Image)(resources.GetObject("btnEditAsText.Image")));
			this.btnEditAsText.ImageAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnEditAsText.ImageAlign")));
			this.btnEditAsText.ImageIndex = ((int)(resources.GetObject("btnEditAsText.ImageIndex")));
			this.btnEditAsText.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("btnEditAsText.ImeMode")));
			this.btnEditAsText.Location = ((System.Drawing.Point)(resources.GetObject("btnEditAsText.Location")));
			this.btnEditAsText.Name = "btnEditAsText";
			this.btnEditAsText.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("btnEditAsText.RightToLeft")));
			this.btnEditAsText.Size = ((System.Drawing.Size)(resources.GetObject("btnEditAsText.Size")));
			this.btnEditAsText.TabIndex = ((int)(resources.GetObject("btnEditAsText.TabIndex")));
			this.btnEditAsText.Text = resources.GetString("btnEditAsText.Text");
			this.btnEditAsText.TextAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnEditAsText.TextAlign")));
			this.tipAddValue.SetToolTip(this.btnEditAsText, resources.GetString("btnEditAsText.ToolTip"));
			this.tipPaste.SetToolTip(this.btnEditAsText, resources.GetString("btnEditAsText.ToolTip1"));
			this.tipCopy.SetToolTip(this.btnEditAsText, resources.GetString("btnEditAsText.ToolTip2"));
			this.tipSelectAll.SetToolTip(this.btnEditAsText, resources.GetString("btnEditAsText.ToolTip3"));
			this.tipExport.SetToolTip(this.btnEditAsText, resources.GetString("btnEditAsText.ToolTip4"));
			this.tipInsertSibling.SetToolTip(this.btnEditAsText, resources.GetString("btnEditAsText.ToolTip5"));
			this.tipClearAll.SetToolTip(this.btnEditAsText, resources.GetString("btnEditAsText.ToolTip6"));
			this.tipAddChild.SetToolTip(this.btnEditAsText, resources.GetString("btnEditAsText.ToolTip7"));
			this.tipEditAsText.SetToolTip(this.btnEditAsText, resources.GetString("btnEditAsText.ToolTip8"));
			this.tipDelete.SetToolTip(this.btnEditAsText, resources.GetString("btnEditAsText.ToolTip9"));
			this.tipImport.SetToolTip(this.btnEditAsText, resources.GetString("btnEditAsText.ToolTip10"));
			this.btnEditAsText.Visible = ((bool)(resources.GetObject("btnEditAsText.Visible")));
			this.btnEditAsText.Click += new System.EventHandler(this.btnEditAsText_Click);
			// 
			// btnCopy
			// 
			this.btnCopy.AccessibleDescription = resources.GetString("btnCopy.AccessibleDescription");
			this.btnCopy.AccessibleName = resources.GetString("btnCopy.AccessibleName");
			this.btnCopy.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("btnCopy.Anchor")));
			this.btnCopy.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnCopy.BackgroundImage")));
			this.btnCopy.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("btnCopy.Dock")));
			this.btnCopy.Enabled = ((bool)(resources.GetObject("btnCopy.Enabled")));
			this.btnCopy.FlatStyle = ((System.Windows.Forms.FlatStyle)(resources.GetObject("btnCopy.FlatStyle")));
			this.btnCopy.Font = ((System.Drawing.Font)(resources.GetObject("btnCopy.Font")));
			this.btnCopy.Image = ((System.Drawing.Image)(resources.GetObject("btnCopy.Image")));
			this.btnCopy.ImageAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnCopy.ImageAlign")));
			this.btnCopy.ImageIndex = ((int)(resources.GetObject("btnCopy.ImageIndex")));
			this.btnCopy.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("btnCopy.ImeMode")));
			this.btnCopy.Location = ((System.Drawing.Point)(resources.GetObject("btnCopy.Location")));
			this.btnCopy.Name = "btnCopy";
			this.btnCopy.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("btnCopy.RightToLeft")));
			this.btnCopy.Size = ((System.Drawing.Size)(resources.GetObject("btnCopy.Size")));
			this.btnCopy.TabIndex = ((int)(resources.GetObject("btnCopy.TabIndex")));
			this.btnCopy.Text = resources.GetString("btnCopy.Text");
			this.btnCopy.TextAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnCopy.TextAlign")));
			this.tipAddValue.SetToolTip(this.btnCopy, resources.GetString("btnCopy.ToolTip"));
			this.tipPaste.SetToolTip(this.btnCopy, resources.GetString("btnCopy.ToolTip1"));
			this.tipCopy.SetToolTip(this.btnCopy, resources.GetString("btnCopy.ToolTip2"));
			this.tipSelectAll.SetToolTip(this.btnCopy, resources.GetString("btnCopy.ToolTip3"));
			this.tipExport.SetToolTip(this.btnCopy, resources.GetString("btnCopy.ToolTip4"));
			this.tipInsertSibling.SetToolTip(this.btnCopy, resources.GetString("btnCopy.ToolTip5"));
			this.tipClearAll.SetToolTip(this.btnCopy, resources.GetString("btnCopy.ToolTip6"));
			this.tipAddChild.SetToolTip(this.btnCopy, resources.GetString("btnCopy.ToolTip7"));
			this.tipEditAsText.SetToolTip(this.btnCopy, resources.GetString("btnCopy.ToolTip8"));
			this.tipDelete.SetToolTip(this.btnCopy, resources.GetString("btnCopy.ToolTip9"));
			this.tipImport.SetToolTip(this.btnCopy, resources.GetString("btnCopy.ToolTip10"));
			this.btnCopy.Visible = ((bool)(resources.GetObject("btnCopy.Visible")));
			this.btnCopy.Click += new System.EventHandler(this.btnCopy_Click);
			// 
			// btnCut
			// 
			this.btnCut.AccessibleDescription = resources.GetString("btnCut.AccessibleDescription");
			this.btnCut.AccessibleName = resources.GetString("btnCut.AccessibleName");
			this.btnCut.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("btnCut.Anchor")));
			this.btnCut.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnCut.BackgroundImage")));
			this.btnCut.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("btnCut.Dock")));
			this.btnCut.Enabled = ((bool)(resources.GetObject("btnCut.Enabled")));
			this.btnCut.FlatStyle = ((System.Windows.Forms.FlatStyle)(resources.GetObject("btnCut.FlatStyle")));
			this.btnCut.Font = ((System.Drawing.Font)(resources.GetObject("btnCut.Font")));
			this.btnCut.Image = ((System.Drawing.Image)(resources.GetObject("btnCut.Image")));
			this.btnCut.ImageAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnCut.ImageAlign")));
			this.btnCut.ImageIndex = ((int)(resources.GetObject("btnCut.ImageIndex")));
			this.btnCut.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("btnCut.ImeMode")));
			this.btnCut.Location = ((System.Drawing.Point)(resources.GetObject("btnCut.Location")));
			this.btnCut.Name = "btnCut";
			this.btnCut.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("btnCut.RightToLeft")));
			this.btnCut.Size = ((System.Drawing.Size)(resources.GetObject("btnCut.Size")));
			this.btnCut.TabIndex = ((int)(resources.GetObject("btnCut.TabIndex")));
			this.btnCut.Text = resources.GetString("btnCut.Text");
			this.btnCut.TextAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnCut.TextAlign")));
			this.tipAddValue.SetToolTip(this.btnCut, resources.GetString("btnCut.ToolTip"));
			this.tipPaste.SetToolTip(this.btnCut, resources.GetString("btnCut.ToolTip1"));
			this.tipCopy.SetToolTip(this.btnCut, resources.GetString("btnCut.ToolTip2"));
			this.tipSelectAll.SetToolTip(this.btnCut, resources.GetString("btnCut.ToolTip3"));
			this.tipExport.SetToolTip(this.btnCut, resources.GetString("btnCut.ToolTip4"));
			this.tipInsertSibling.SetToolTip(this.btnCut, resources.GetString("btnCut.ToolTip5"));
			this.tipClearAll.SetToolTip(this.btnCut, resources.GetString("btnCut.ToolTip6"));
			this.tipAddChild.SetToolTip(this.btnCut, resources.GetString("btnCut.ToolTip7"));
			this.tipEditAsText.SetToolTip(this.btnCut, resources.GetString("btnCut.ToolTip8"));
			this.tipDelete.SetToolTip(this.btnCut, resources.GetString("btnCut.ToolTip9"));
			this.tipImport.SetToolTip(this.btnCut, resources.GetString("btnCut.ToolTip10"));
			this.btnCut.Visible = ((bool)(resources.GetObject("btnCut.Visible")));
			this.btnCut.Click += new System.EventHandler(this.btnCut_Click);
			// 
			// btnPaste
			// 
			this.btnPaste.AccessibleDescription = resources.GetString("btnPaste.AccessibleDescription");
			this.btnPaste.AccessibleName = resources.GetString("btnPaste.AccessibleName");
			this.btnPaste.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("btnPaste.Anchor")));
			this.btnPaste.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnPaste.BackgroundImage")));
			this.btnPaste.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("btnPaste.Dock")));
			this.btnPaste.Enabled = ((bool)(resources.GetObject("btnPaste.Enabled")));
			this.btnPaste.FlatStyle = ((System.Windows.Forms.FlatStyle)(resources.GetObject("btnPaste.FlatStyle")));
			this.btnPaste.Font = ((System.Drawing.Font)(resources.GetObject("btnPaste.Font")));
			this.btnPaste.Image = ((System.Drawing.Image)(resources.GetObject("btnPaste.Image")));
			this.btnPaste.ImageAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnPaste.ImageAlign")));
			this.btnPaste.ImageIndex = ((int)(resources.GetObject("btnPaste.ImageIndex")));
			this.btnPaste.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("btnPaste.ImeMode")));
			this.btnPaste.Location = ((System.Drawing.Point)(resources.GetObject("btnPaste.Location")));
			this.btnPaste.Name = "btnPaste";
			this.btnPaste.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("btnPaste.RightToLeft")));
			this.btnPaste.Size = ((System.Drawing.Size)(resources.GetObject("btnPaste.Size")));
			this.btnPaste.TabIndex = ((int)(resources.GetObject("btnPaste.TabIndex")));
			this.btnPaste.Text = resources.GetString("btnPaste.Text");
			this.btnPaste.TextAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnPaste.TextAlign")));
			this.tipInsertSibling.SetToolTip(this.btnPaste, resources.GetString("btnPaste.ToolTip"));
			this.tipDelete.SetToolTip(this.btnPaste, resources.GetString("btnPaste.ToolTip1"));
			this.tipCopy.SetToolTip(this.btnPaste, resources.GetString("btnPaste.ToolTip2"));
			this.tipEditAsText.SetToolTip(this.btnPaste, resources.GetString("btnPaste.ToolTip3"));
			this.tipAddChild.SetToolTip(this.btnPaste, resources.GetString("btnPaste.ToolTip4"));
			this.tipPaste.SetToolTip(this.btnPaste, resources.GetString("btnPaste.ToolTip5"));
			this.tipSelectAll.SetToolTip(this.btnPaste, resources.GetString("btnPaste.ToolTip6"));
			this.tipImport.SetToolTip(this.btnPaste, resources.GetString("btnPaste.ToolTip7"));
			this.tipAddValue.SetToolTip(this.btnPaste, resources.GetString("btnPaste.ToolTip8"));
			this.tipClearAll.SetToolTip(this.btnPaste, resources.GetString("btnPaste.ToolTip9"));
			this.tipExport.SetToolTip(this.btnPaste, resources.GetString("btnPaste.ToolTip10"));
			this.btnPaste.Visible = ((bool)(resources.GetObject("btnPaste.Visible")));
			this.btnPaste.Click += new System.EventHandler(this.btnPaste_Click);
			// 
			// btnExportXML
			// 
			this.btnExportXML.AccessibleDescription = resources.GetString("btnExportXML.AccessibleDescription");
			this.btnExportXML.AccessibleName = resources.GetString("btnExportXML.AccessibleName");
			this.btnExportXML.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("btnExportXML.Anchor")));
			this.btnExportXML.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnExportXML.BackgroundImage")));
			this.btnExportXML.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("btnExportXML.Dock")));
			this.btnExportXML.Enabled = ((bool)(resources.GetObject("btnExportXML.Enabled")));
			this.btnExportXML.FlatStyle = ((System.Windows.Forms.FlatStyle)(resources.GetObject("btnExportXML.FlatStyle")));
			this.btnExportXML.Font = ((System.Drawing.Font)(resources.GetObject("btnExportXML.Font")));
			this.btnExportXML.Image = ((System.Drawing.Image)(resources.GetObject("btnExportXML.Image")));
			this.btnExportXML.ImageAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnExportXML.ImageAlign")));
			this.btnExportXML.ImageIndex = ((int)(resources.GetObject("btnExportXML.ImageIndex")));
			this.btnExportXML.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("btnExportXML.ImeMode")));
			this.btnExportXML.Location = ((System.Drawing.Point)(resources.GetObject("btnExportXML.Location")));
			this.btnExportXML.Name = "btnExportXML";
			this.btnExportXML.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("btnExportXML.RightToLeft")));
			this.btnExportXML.Size = ((System.Drawing.Size)(resources.GetObject("btnExportXML.Size")));
			this.btnExportXML.TabIndex = ((int)(resources.GetObject("btnExportXML.TabIndex")));
			this.btnExportXML.Text = resources.GetString("btnExportXML.Text");
			this.btnExportXML.TextAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnExportXML.TextAlign")));
			this.tipDelete.SetToolTip(this.btnExportXML, resources.GetString("btnExportXML.ToolTip"));
			this.tipInsertSibling.SetToolTip(this.btnExportXML, resources.GetString("btnExportXML.ToolTip1"));
			this.tipCopy.SetToolTip(this.btnExportXML, resources.GetString("btnExportXML.ToolTip2"));
			this.tipEditAsText.SetToolTip(this.btnExportXML, resources.GetString("btnExportXML.ToolTip3"));
			this.tipAddChild.SetToolTip(this.btnExportXML, resources.GetString("btnExportXML.ToolTip4"));
			this.tipPaste.SetToolTip(this.btnExportXML, resources.GetString("btnExportXML.ToolTip5"));
			this.tipSelectAll.SetToolTip(this.btnExportXML, resources.GetString("btnExportXML.ToolTip6"));
			this.tipImport.SetToolTip(this.btnExportXML, resources.GetString("btnExportXML.ToolTip7"));
			this.tipAddValue.SetToolTip(this.btnExportXML, resources.GetString("btnExportXML.ToolTip8"));
			this.tipClearAll.SetToolTip(this.btnExportXML, resources.GetString("btnExportXML.ToolTip9"));
			this.tipExport.SetToolTip(this.btnExportXML, resources.GetString("btnExportXML.ToolTip10"));
			this.btnExportXML.Visible = ((bool)(resources.GetObject("btnExportXML.Visible")));
			this.btnExportXML.Click += new System.EventHandler(this.btnExportXML_Click);
			// 
			// btnImportXML
			// 
			this.btnImportXML.AccessibleDescription = resources.GetString("btnImportXML.AccessibleDescription");
			this.btnImportXML.AccessibleName = resources.GetString("btnImportXML.AccessibleName");
			this.btnImportXML.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("btnImportXML.Anchor")));
			this.btnImportXML.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnImportXML.BackgroundImage")));
			this.btnImportXML.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("btnImportXML.Dock")));
			this.btnImportXML.Enabled = ((bool)(resources.GetObject("btnImportXML.Enabled")));
			this.btnImportXML.FlatStyle = ((System.Windows.Forms.FlatStyle)(resources.GetObject("btnImportXML.FlatStyle")));
			this.btnImportXML.Font = ((System.Drawing.Font)(resources.GetObject("btnImportXML.Font")));
			this.btnImportXML.Image = ((System.Drawing.Image)(resources.GetObject("btnImportXML.Image")));
			this.btnImportXML.ImageAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnImportXML.ImageAlign")));
			this.btnImportXML.ImageIndex = ((int)(resources.GetObject("btnImportXML.ImageIndex")));
			this.btnImportXML.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("btnImportXML.ImeMode")));
			this.btnImportXML.Location = ((System.Drawing.Point)(resources.GetObject("btnImportXML.Location")));
			this.btnImportXML.Name = "btnImportXML";
			this.btnImportXML.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("btnImportXML.RightToLeft")));
			this.btnImportXML.Size = ((System.Drawing.Size)(resources.GetObject("btnImportXML.Size")));
			this.btnImportXML.TabIndex = ((int)(resources.GetObject("btnImportXML.TabIndex")));
			this.btnImportXML.Text = resources.GetString("btnImportXML.Text");
			this.btnImportXML.TextAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnImportXML.TextAlign")));
			this.tipAddValue.SetToolTip(this.btnImportXML, resources.GetString("btnImportXML.ToolTip"));
			this.tipPaste.SetToolTip(this.btnImportXML, resources.GetString("btnImportXML.ToolTip1"));
			this.tipCopy.SetToolTip(this.btnImportXML, resources.GetString("btnImportXML.ToolTip2"));
			this.tipSelectAll.SetToolTip(this.btnImportXML, resources.GetString("btnImportXML.ToolTip3"));
			this.tipExport.SetToolTip(this.btnImportXML, resources.GetString("btnImportXML.ToolTip4"));
			this.tipInsertSibling.SetToolTip(this.btnImportXML, resources.GetString("btnImportXML.ToolTip5"));
			this.tipClearAll.SetToolTip(this.btnImportXML, resources.GetString("btnImportXML.ToolTip6"));
			this.tipAddChild.SetToolTip(this.btnImportXML, resources.GetString("btnImportXML.ToolTip7"));
			this.tipEditAsText.SetToolTip(this.btnImportXML, resources.GetString("btnImportXML.ToolTip8"));
			this.tipDelete.SetToolTip(this.btnImportXML, resources.GetString("btnImportXML.ToolTip9"));
			this.tipImport.SetToolTip(this.btnImportXML, resources.GetString("btnImportXML.ToolTip10"));
			this.btnImportXML.Visible = ((bool)(resources.GetObject("btnImportXML.Visible")));
			this.btnImportXML.Click += new System.EventHandler(this.btnImportXML_Click);
			// 
			// btnDelete
			// 
			this.btnDelete.AccessibleDescription = resources.GetString("btnDelete.AccessibleDescription");
			this.btnDelete.AccessibleName = resources.GetString("btnDelete.AccessibleName");
			this.btnDelete.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("btnDelete.Anchor")));
			this.btnDelete.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnDelete.BackgroundImage")));
			this.btnDelete.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("btnDelete.Dock")));
			this.btnDelete.Enabled = ((bool)(resources.GetObject("btnDelete.Enabled")));
			this.btnDelete.FlatStyle = ((System.Windows.Forms.FlatStyle)(resources.GetObject("btnDelete.FlatStyle")));
			this.btnDelete.Font = ((System.Drawing.Font)(resources.GetObject("btnDelete.Font")));
			this.btnDelete.Image = ((System.Drawing.Image)(resources.GetObject("btnDelete.Image")));
			this.btnDelete.ImageAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnDelete.ImageAlign")));
			this.btnDelete.ImageIndex = ((int)(resources.GetObject("btnDelete.ImageIndex")));
			this.btnDelete.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("btnDelete.ImeMode")));
			this.btnDelete.Location = ((System.Drawing.Point)(resources.GetObject("btnDelete.Location")));
			this.btnDelete.Name = "btnDelete";
			this.btnDelete.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("btnDelete.RightToLeft")));
			this.btnDelete.Size = ((System.Drawing.Size)(resources.GetObject("btnDelete.Size")));
			this.btnDelete.TabIndex = ((int)(resources.GetObject("btnDelete.TabIndex")));
			this.btnDelete.Text = resources.GetString("btnDelete.Text");
			this.btnDelete.TextAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnDelete.TextAlign")));
			this.tipAddValue.SetToolTip(this.btnDelete, resources.GetString("btnDelete.ToolTip"));
			this.tipPaste.SetToolTip(this.btnDelete, resources.GetString("btnDelete.ToolTip1"));
			this.tipSelectAll.SetToolTip(this.btnDelete, resources.GetString("btnDelete.ToolTip2"));
			this.tipCopy.SetToolTip(this.btnDelete, resources.GetString("btnDelete.ToolTip3"));
			this.tipExport.SetToolTip(this.btnDelete, resources.GetString("btnDelete.ToolTip4"));
			this.tipInsertSibling.SetToolTip(this.btnDelete, resources.GetString("btnDelete.ToolTip5"));
			this.tipClearAll.SetToolTip(this.btnDelete, resources.GetString("btnDelete.ToolTip6"));
			this.tipAddChild.SetToolTip(this.btnDelete, resources.GetString("btnDelete.ToolTip7"));
			this.tipEditAsText.SetToolTip(this.btnDelete, resources.GetString("btnDelete.ToolTip8"));
			this.tipDelete.SetToolTip(this.btnDelete, resources.GetString("btnDelete.ToolTip9"));
			this.tipImport.SetToolTip(this.btnDelete, resources.GetString("btnDelete.ToolTip10"));
			this.btnDelete.Visible = ((bool)(resources.GetObject("btnDelete.Visible")));
			this.btnDelete.Click += new System.EventHandler(this.btnDelete_Click);
			// 
			// btnAddValue
			// 
			this.btnAddValue.AccessibleDescription = resources.GetString("btnAddValue.AccessibleDescription");
			this.btnAddValue.AccessibleName = resources.GetString("btnAddValue.AccessibleName");
			this.btnAddValue.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("btnAddValue.Anchor")));
			this.btnAddValue.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnAddValue.BackgroundImage")));
			this.btnAddValue.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("btnAddValue.Dock")));
			this.btnAddValue.Enabled = ((bool)(resources.GetObject("btnAddValue.Enabled")));
			this.btnAddValue.FlatStyle = ((System.Windows.Forms.FlatStyle)(resources.GetObject("btnAddValue.FlatStyle")));
			this.btnAddValue.Font = ((System.Drawing.Font)(resources.GetObject("btnAddValue.Font")));
			this.btnAddValue.Image = ((System.Drawing.Image)(resources.GetObject("btnAddValue.Image")));
			this.btnAddValue.ImageAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnAddValue.ImageAlign")));
			this.btnAddValue.ImageIndex = ((int)(resources.GetObject("btnAddValue.ImageIndex")));
			this.btnAddValue.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("btnAddValue.ImeMode")));
			this.btnAddValue.Location = ((System.Drawing.Point)(resources.GetObject("btnAddValue.Location")));
			this.btnAddValue.Name = "btnAddValue";
			this.btnAddValue.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("btnAddValue.RightToLeft")));
			this.btnAddValue.Size = ((System.Drawing.Size)(resources.GetObject("btnAddValue.Size")));
			this.btnAddValue.TabIndex = ((int)(resources.GetObject("btnAddValue.TabIndex")));
			this.btnAddValue.Text = resources.GetString("btnAddValue.Text");
			this.btnAddValue.TextAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnAddValue.TextAlign")));
			this.tipAddValue.SetToolTip(this.btnAddValue, resources.GetString("btnAddValue.ToolTip"));
			this.tipPaste.SetToolTip(this.btnAddValue, resources.GetString("btnAddValue.ToolTip1"));
			this.tipCopy.SetToolTip(this.btnAddValue, resources.GetString("btnAddValue.ToolTip2"));
			this.tipSelectAll.SetToolTip(this.btnAddValue, resources.GetString("btnAddValue.ToolTip3"));
			this.tipExport.SetToolTip(this.btnAddValue, resources.GetString("btnAddValue.ToolTip4"));
			this.tipInsertSibling.SetToolTip(this.btnAddValue, resources.GetString("btnAddValue.ToolTip5"));
			this.tipClearAll.SetToolTip(this.btnAddValue, resources.GetString("btnAddValue.ToolTip6"));
			this.tipAddChild.SetToolTip(this.btnAddValue, resources.GetString("btnAddValue.ToolTip7"));
			this.tipEditAsText.SetToolTip(this.btnAddValue, resources.GetString("btnAddValue.ToolTip8"));
			this.tipDelete.SetToolTip(this.btnAddValue, resources.GetString("btnAddValue.ToolTip9"));
			this.tipImport.SetToolTip(this.btnAddValue, resources.GetString("btnAddValue.ToolTip10"));
			this.btnAddValue.Visible = ((bool)(resources.GetObject("btnAddValue.Visible")));
			this.btnAddValue.Click += new System.EventHandler(this.btnAddValue_Click);
			// 
			// btnInsertSibling
			// 
			this.btnInsertSibling.AccessibleDescription = resources.GetString("btnInsertSibling.AccessibleDescription");
			this.btnInsertSibling.AccessibleName = resources.GetString("btnInsertSibling.AccessibleName");
			this.btnInsertSibling.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("btnInsertSibling.Anchor")));
			this.btnInsertSibling.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnInsertSibling.BackgroundImage")));
			this.btnInsertSibling.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("btnInsertSibling.Dock")));
			this.btnInsertSibling.Enabled = ((bool)(resources.GetObject("btnInsertSibling.Enabled")));
			this.btnInsertSibling.FlatStyle = ((System.Windows.Forms.FlatStyle)(resources.GetObject("btnInsertSibling.FlatStyle")));
			this.btnInsertSibling.Font = ((System.Drawing.Font)(resources.GetObject("btnInsertSibling.Font")));
			this.btnInsertSibling.Image = ((System.Drawing.Image)(resources.GetObject("btnInsertSibling.Image")));
			this.btnInsertSibling.ImageAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnInsertSibling.ImageAlign")));
			this.btnInsertSibling.ImageIndex = ((int)(resources.GetObject("btnInsertSibling.ImageIndex")));
			this.btnInsertSibling.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("btnInsertSibling.ImeMode")));
			this.btnInsertSibling.Location = ((System.Drawing.Point)(resources.GetObject("btnInsertSibling.Location")));
			this.btnInsertSibling.Name = "btnInsertSibling";
			this.btnInsertSibling.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("btnInsertSibling.RightToLeft")));
			this.btnInsertSibling.Size = ((System.Drawing.Size)(resources.GetObject("btnInsertSibling.Size")));
			this.btnInsertSibling.TabIndex = ((int)(resources.GetObject("btnInsertSibling.TabIndex")));
			this.btnInsertSibling.Text = resources.GetString("btnInsertSibling.Text");
			this.btnInsertSibling.TextAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnInsertSibling.TextAlign")));
			this.tipInsertSibling.SetToolTip(this.btnInsertSibling, resources.GetString("btnInsertSibling.ToolTip"));
			this.tipDelete.SetToolTip(this.btnInsertSibling, resources.GetString("btnInsertSibling.ToolTip1"));
			this.tipCopy.SetToolTip(this.btnInsertSibling, resources.GetString("btnInsertSibling.ToolTip2"));
			this.tipEditAsText.SetToolTip(this.btnInsertSibling, resources.GetString("btnInsertSibling.ToolTip3"));
			this.tipAddChild.SetToolTip(this.btnInsertSibling, resources.GetString("btnInsertSibling.ToolTip4"));
			this.tipSelectAll.SetToolTip(this.btnInsertSibling, resources.GetString("btnInsertSibling.ToolTip5"));
			this.tipPaste.SetToolTip(this.btnInsertSibling, resources.GetString("btnInsertSibling.ToolTip6"));
			this.tipImport.SetToolTip(this.btnInsertSibling, resources.GetString("btnInsertSibling.ToolTip7"));
			this.tipAddValue.SetToolTip(this.btnInsertSibling, resources.GetString("btnInsertSibling.ToolTip8"));
			this.tipClearAll.SetToolTip(this.btnInsertSibling, resources.GetString("btnInsertSibling.ToolTip9"));
			this.tipExport.SetToolTip(this.btnInsertSibling, resources.GetString("btnInsertSibling.ToolTip10"));
			this.btnInsertSibling.Visible = ((bool)(resources.GetObject("btnInsertSibling.Visible")));
			this.btnInsertSibling.Click += new System.EventHandler(this.btnInsertSibling_Click);
			// 
			// btnAddChild
			// 
			this.btnAddChild.AccessibleDescription = resources.GetString("btnAddChild.AccessibleDescription");
			this.btnAddChild.AccessibleName = resources.GetString("btnAddChild.AccessibleName");
			this.btnAddChild.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("btnAddChild.Anchor")));
			this.btnAddChild.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnAddChild.BackgroundImage")));
			this.btnAddChild.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("btnAddChild.Dock")));
			this.btnAddChild.Enabled = ((bool)(resources.GetObject("btnAddChild.Enabled")));
			this.btnAddChild.FlatStyle = ((System.Windows.Forms.FlatStyle)(resources.GetObject("btnAddChild.FlatStyle")));
			this.btnAddChild.Font = ((System.Drawing.Font)(resources.GetObject("btnAddChild.Font")));
			this.btnAddChild.Image = ((System.Drawing.Image)(resources.GetObject("btnAddChild.Image")));
			this.btnAddChild.ImageAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnAddChild.ImageAlign")));
			this.btnAddChild.ImageIndex = ((int)(resources.GetObject("btnAddChild.ImageIndex")));
			this.btnAddChild.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("btnAddChild.ImeMode")));
			this.btnAddChild.Location = ((System.Drawing.Point)(resources.GetObject("btnAddChild.Location")));
			this.btnAddChild.Name = "btnAddChild";
			this.btnAddChild.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("btnAddChild.RightToLeft")));
			this.btnAddChild.Size = ((System.Drawing.Size)(resources.GetObject("btnAddChild.Size")));
			this.btnAddChild.TabIndex = ((int)(resources.GetObject("btnAddChild.TabIndex")));
			this.btnAddChild.Text = resources.GetString("btnAddChild.Text");
			this.btnAddChild.TextAlign = ((System.Drawing.ContentAlignment)(resources.GetObject("btnAddChild.TextAlign")));
			this.tipAddValue.SetToolTip(this.btnAddChild, resources.GetString("btnAddChild.ToolTip"));
			this.tipPaste.SetToolTip(this.btnAddChild, resources.GetString("btnAddChild.ToolTip1"));
			this.tipCopy.SetToolTip(this.btnAddChild, resources.GetString("btnAddChild.ToolTip2"));
			this.tipSelectAll.SetToolTip(this.btnAddChild, resources.GetString("btnAddChild.ToolTip3"));
			this.tipExport.SetToolTip(this.btnAddChild, resources.GetString("btnAddChild.ToolTip4"));
			this.tipInsertSibling.SetToolTip(this.btnAddChild, resources.GetString("btnAddChild.ToolTip5"));
			this.tipClearAll.SetToolTip(this.btnAddChild, resources.GetString("btnAddChild.ToolTip6"));
			this.tipAddChild.SetToolTip(this.btnAddChild, resources.GetString("btnAddChild.ToolTip7"));
			this.tipEditAsText.SetToolTip(this.btnAddChild, resources.GetString("btnAddChild.ToolTip8"));
			this.tipDelete.SetToolTip(this.btnAddChild, resources.GetString("btnAddChild.ToolTip9"));
			this.tipImport.SetToolTip(this.btnAddChild, resources.GetString("btnAddChild.ToolTip10"));
			this.btnAddChild.Visible = ((bool)(resources.GetObject("btnAddChild.Visible")));
			this.btnAddChild.Click += new System.EventHandler(this.btnAddChild_Click);
			// 
			// pnlAll
			// 
			this.pnlAll.AccessibleDescription = resources.GetString("pnlAll.AccessibleDescription");
			this.pnlAll.AccessibleName = resources.GetString("pnlAll.AccessibleName");
			this.pnlAll.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("pnlAll.Anchor")));
			this.pnlAll.AutoScroll = ((bool)(resources.GetObject("pnlAll.AutoScroll")));
			this.pnlAll.AutoScrollMargin = ((System.Drawing.Size)(resources.GetObject("pnlAll.AutoScrollMargin")));
			this.pnlAll.AutoScrollMinSize = ((System.Drawing.Size)(resources.GetObject("pnlAll.AutoScrollMinSize")));
			this.pnlAll.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("pnlAll.BackgroundImage")));
			this.pnlAll.Controls.Add(this.pnlData);
			this.pnlAll.Controls.Add(this.pnlActionButtons);
			this.pnlAll.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("pnlAll.Dock")));
			this.pnlAll.Enabled = ((bool)(resources.GetObject("pnlAll.Enabled")));
			this.pnlAll.Font = ((System.Drawing.Font)(resources.GetObject("pnlAll.Font")));
			this.pnlAll.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("pnlAll.ImeMode")));
			this.pnlAll.Location = ((System.Drawing.Point)(resources.GetObject("pnlAll.Location")));
			this.pnlAll.Name = "pnlAll";
			this.pnlAll.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("pnlAll.RightToLeft")));
			this.pnlAll.Size = ((System.Drawing.Size)(resources.GetObject("pnlAll.Size")));
			this.pnlAll.TabIndex = ((int)(resources.GetObject("pnlAll.TabIndex")));
			this.pnlAll.Text = resources.GetString("pnlAll.Text");
			this.tipPaste.SetToolTip(this.pnlAll, resources.GetString("pnlAll.ToolTip"));
			this.tipDelete.SetToolTip(this.pnlAll, resources.GetString("pnlAll.ToolTip1"));
			this.tipCopy.SetToolTip(this.pnlAll, resources.GetString("pnlAll.ToolTip2"));
			this.tipAddValue.SetToolTip(this.pnlAll, resources.GetString("pnlAll.ToolTip3"));
			this.tipSelectAll.SetToolTip(this.pnlAll, resources.GetString("pnlAll.ToolTip4"));
			this.tipAddChild.SetToolTip(this.pnlAll, resources.GetString("pnlAll.ToolTip5"));
			this.tipEditAsText.SetToolTip(this.pnlAll, resources.GetString("pnlAll.ToolTip6"));
			this.tipExport.SetToolTip(this.pnlAll, resources.GetString("pnlAll.ToolTip7"));
			this.tipInsertSibling.SetToolTip(this.pnlAll, resources.GetString("pnlAll.ToolTip8"));
			this.tipImport.SetToolTip(this.pnlAll, resources.GetString("pnlAll.ToolTip9"));
			this.tipClearAll.SetToolTip(this.pnlAll, resources.GetString("pnlAll.ToolTip10"));
			this.pnlAll.Visible = ((bool)(resources.GetObject("pnlAll.Visible")));
			// 
			// tool tips
			// 
			this.tipAddChild.ShowAlways = true;
			this.tipInsertSibling.ShowAlways = true;
			this.tipAddValue.ShowAlways = true;
			this.tipDelete.ShowAlways = true;
			this.tipImport.ShowAlways = true;
			this.tipExport.ShowAlways = true;
			this.tipEditAsText.ShowAlways = true;
			this.tipCopy.ShowAlways = true;
			this.tipPaste.ShowAlways = true;
			this.tipCut.ShowAlways = true;
			this.tipDuplicate.ShowAlways = true;
			this.tipSelectAll.ShowAlways = true;
			this.tipClearAll.ShowAlways = true;
			// 
			// XmlEditorTree
			// 
			this.AccessibleDescription = resources.GetString("$this.AccessibleDescription");
			this.AccessibleName = resources.GetString("$this.AccessibleName");
			this.AutoScroll = ((bool)(resources.GetObject("$this.AutoScroll")));
			this.AutoScrollMargin = ((System.Drawing.Size)(resources.GetObject("$this.AutoScrollMargin")));
			this.AutoScrollMinSize = ((System.Drawing.Size)(resources.GetObject("$this.AutoScrollMinSize")));
			this.BackColor = System.Drawing.SystemColors.Control;
			this.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("$this.BackgroundImage")));
			this.Controls.Add(this.pnlAll);
			this.Enabled = ((bool)(resources.GetObject("$this.Enabled")));
			this.Font = ((System.Drawing.Font)(resources.GetObject("$this.Font")));
			this.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("$this.ImeMode")));
			this.Location = ((System.Drawing.Point)(resources.GetObject("$this.Location")));
			this.Name = "XmlEditorTree";
			this.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("$this.RightToLeft")));
			this.Size = ((System.Drawing.Size)(resources.GetObject("$this.Size")));
			this.tipInsertSibling.SetToolTip(this, resources.GetString("$this.ToolTip"));
			this.tipEditAsText.SetToolTip(this, resources.GetString("$this.ToolTip1"));
			this.tipSelectAll.SetToolTip(this, resources.GetString("$this.ToolTip2"));
			this.tipAddChild.SetToolTip(this, resources.GetString("$this.ToolTip3"));
			this.tipCopy.SetToolTip(this, resources.GetString("$this.ToolTip4"));
			this.tipClearAll.SetToolTip(this, resources.GetString("$this.ToolTip5"));
			this.tipPaste.SetToolTip(this, resources.GetString("$this.ToolTip6"));
			this.tipImport.SetToolTip(this, resources.GetString("$this.ToolTip7"));
			this.tipExport.SetToolTip(this, resources.GetString("$this.ToolTip8"));
			this.tipDelete.SetToolTip(this, resources.GetString("$this.ToolTip9"));
			this.tipAddValue.SetToolTip(this, resources.GetString("$this.ToolTip10"));
			((System.ComponentModel.ISupportInitialize)(this.XmlTreeView)).EndInit();
			this.pnlTreeView.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.AttributesGrid)).EndInit();
			this.pnlAttributes.ResumeLayout(false);
			this.pnlTreeView.ResumeLayout(false);
			this.pnlData.ResumeLayout(false);
			this.pnlActionButtons.ResumeLayout(false);
			this.pnlAll.ResumeLayout(false);
			this.ResumeLayout(false);
		}
		#endregion

		private void DisplayTreeWithoutValues()
		{
			this.pnlData.Visible = false;
			this.XmlTreeView.Visible =  true;
			this.pnlTreeView.Visible = true;
			this.pnlTreeView.Dock = DockStyle.Fill;
			this.XmlTreeView.Dock = DockStyle.Fill;
		}

		private void DisplayTreeWithValues()
		{
			pnlAll.Size = new Size(pnlAll.Size.Width, 210);
			this.pnlData.Visible = true;
			this.XmlTreeView.Visible =  true;
			this.pnlTreeView.Visible = true;
		}

		private void DisplayValuesWithoutTree()
		{
			pnlAll.Size = new Size(pnlAll.Size.Width, 210);
			this.pnlData.Visible = true;
			this.XmlTreeView.Visible =  false;
			this.pnlTreeView.Visible = false;
			this.pnlData.Dock = DockStyle.Fill;
			this.pnlAttributes.Dock = DockStyle.Fill;
		}	

		public void LockTreeView(bool Lock)
		{		
			pnlActionButtons.Visible = !Lock;
		}

		private void DisplayGridOnly()
		{
			this.pnlAttributes.Visible =  true;
			this.XmlTreeView.Visible =  false;
			this.pnlTreeView.Visible = false;
		}

		private void DisplayGridAndEdit()
		{
			pnlAll.Size = new Size(pnlAll.Size.Width, 25);
			this.pnlData.Visible =  false;
			this.XmlTreeView.Visible =  false;
			this.pnlTreeView.Visible = false;
		}

		static string BOOLFORMAT = "true; ; false";
		static string NL = "\r\n";
	}
}
