namespace XMLEditor
{
	partial class frmXmlEditor
	{
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		/// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmXmlEditor));
			this.tvXmlDisplay = new System.Windows.Forms.TreeView();
			this.ofdOpenFile = new System.Windows.Forms.OpenFileDialog();
			this.txtFilename = new System.Windows.Forms.TextBox();
			this.label1 = new System.Windows.Forms.Label();
			this.btnOpenFile = new System.Windows.Forms.Button();
			this.txtSelectedNode = new System.Windows.Forms.TextBox();
			this.label2 = new System.Windows.Forms.Label();
			this.txtHiddenSelected = new System.Windows.Forms.TextBox();
			this.btnCommitChanges = new System.Windows.Forms.Button();
			this.gbEdit = new System.Windows.Forms.GroupBox();
			this.gbAdd = new System.Windows.Forms.GroupBox();
			this.lblHoverInfo = new System.Windows.Forms.Label();
			this.label5 = new System.Windows.Forms.Label();
			this.cmbType = new System.Windows.Forms.ComboBox();
			this.btnAddNewNode = new System.Windows.Forms.Button();
			this.txtNewNodeAdd = new System.Windows.Forms.TextBox();
			this.label4 = new System.Windows.Forms.Label();
			this.txtParentNodeAdd = new System.Windows.Forms.TextBox();
			this.label3 = new System.Windows.Forms.Label();
			this.btnSaveFile = new System.Windows.Forms.Button();
			this.sfdSaveFile = new System.Windows.Forms.SaveFileDialog();
			this.ttTypeCombo = new System.Windows.Forms.ToolTip(this.components);
			this.pbLogo = new System.Windows.Forms.PictureBox();
			this.llHelp = new System.Windows.Forms.LinkLabel();
			this.gbEdit.SuspendLayout();
			this.gbAdd.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pbLogo)).BeginInit();
			this.SuspendLayout();
			// 
			// tvXmlDisplay
			// 
			this.tvXmlDisplay.Location = new System.Drawing.Point(12, 51);
			this.tvXmlDisplay.Name = "tvXmlDisplay";
			this.tvXmlDisplay.Size = new System.Drawing.Size(588, 418);
			this.tvXmlDisplay.TabIndex = 0;
			this.tvXmlDisplay.NodeMouseClick += new System.Windows.Forms.TreeNodeMouseClickEventHandler(this.tvXmlDisplay_NodeMouseClick);
			// 
			// ofdOpenFile
			// 
			this.ofdOpenFile.FileOk += new System.ComponentModel.CancelEventHandler(this.ofdOpenFile_FileOk);
			// 
			// txtFilename
			// 
			this.txtFilename.Location = new System.Drawing.Point(12, 25);
			this.txtFilename.Name = "txtFilename";
			this.txtFilename.Size = new System.Drawing.Size(307, 20);
			this.txtFilename.TabIndex = 1;
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.Location = new System.Drawing.Point(12, 9);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(104, 13);
			this.label1.TabIndex = 2;
			this.label1.Text = "Select a file to open:";
			// 
			// btnOpenFile
			// 
			this.btnOpenFile.Location = new System.Drawing.Point(325, 25);
			this.btnOpenFile.Name = "btnOpenFile";
			this.btnOpenFile.Size = new System.Drawing.Size(106, 23);
			this.btnOpenFile.TabIndex = 3;
			this.btnOpenFile.Text = "Open File";
			this.btnOpenFile.UseVisualStyleBackColor = true;
			this.btnOpenFile.Click += new System.EventHandler(this.btnOpenFile_Click);
			// 
			// txtSelectedNode
			// 
			this.txtSelectedNode.Location = new System.Drawing.Point(6, 37);
			this.txtSelectedNode.Name = "txtSelectedNode";
			this.txtSelectedNode.Size = new System.Drawing.Size(259, 20);
			this.txtSelectedNode.TabIndex = 4;
			this.txtSelectedNode.TextChanged += new System.EventHandler(this.txtSelectedNode_TextChanged);
			// 
			// label2
			// 
			this.label2.AutoSize = true;
			this.label2.Location = new System.Drawing.Point(3, 19);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(79, 13);
			this.label2.TabIndex = 5;
			this.label2.Text = "Selected node:";
			// 
			// txtHiddenSelected
			// 
			this.txtHiddenSelected.Location = new System.Drawing.Point(630, 25);
			this.txtHiddenSelected.Name = "txtHiddenSelected";
			this.txtHiddenSelected.Size = new System.Drawing.Size(259, 20);
			this.txtHiddenSelected.TabIndex = 6;
			this.txtHiddenSelected.Visible = false;
			// 
			// btnCommitChanges
			// 
			this.btnCommitChanges.Enabled = false;
			this.btnCommitChanges.Location = new System.Drawing.Point(6, 64);
			this.btnCommitChanges.Name = "btnCommitChanges";
			this.btnCommitChanges.Size = new System.Drawing.Size(127, 23);
			this.btnCommitChanges.TabIndex = 7;
			this.btnCommitChanges.Text = "Commit Changes";
			this.btnCommitChanges.UseVisualStyleBackColor = true;
			this.btnCommitChanges.Click += new System.EventHandler(this.btnCommitChanges_Click);
			// 
			// gbEdit
			// 
			this.gbEdit.Controls.Add(this.btnCommitChanges);
			this.gbEdit.Controls.Add(this.txtSelectedNode);
			this.gbEdit.Controls.Add(this.label2);
			this.gbEdit.Enabled = false;
			this.gbEdit.Location = new System.Drawing.Point(630, 51);
			this.gbEdit.Name = "gbEdit";
			this.gbEdit.Size = new System.Drawing.Size(323, 100);
			this.gbEdit.TabIndex = 8;
			this.gbEdit.TabStop = false;
			this.gbEdit.Text = "Edit";
			// 
			// gbAdd
			// 
			this.gbAdd.Controls.Add(this.lblHoverInfo);
			this.gbAdd.Controls.Add(this.label5);
			this.gbAdd.Controls.Add(this.cmbType);
			this.gbAdd.Controls.Add(this.btnAddNewNode);
			this.gbAdd.Controls.Add(this.txtNewNodeAdd);
			this.gbAdd.Controls.Add(this.label4);
			this.gbAdd.Controls.Add(this.txtParentNodeAdd);
			this.gbAdd.Controls.Add(this.label3);
			this.gbAdd.Enabled = false;
			this.gbAdd.Location = new System.Drawing.Point(630, 157);
			this.gbAdd.Name = "gbAdd";
			this.gbAdd.Size = new System.Drawing.Size(323, 204);
			this.gbAdd.TabIndex = 9;
			this.gbAdd.TabStop = false;
			this.gbAdd.Text = "Add";
			// 
			// lblHoverInfo
			// 
			this.lblHoverInfo.AutoSize = true;
			this.lblHoverInfo.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblHoverInfo.Location = new System.Drawing.Point(6, 143);
			this.lblHoverInfo.Name = "lblHoverInfo";
			this.lblHoverInfo.Size = new System.Drawing.Size(0, 13);
			this.lblHoverInfo.TabIndex = 11;
			// 
			// label5
			// 
			this.label5.AutoSize = true;
			this.label5.Location = new System.Drawing.Point(6, 103);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(34, 13);
			this.label5.TabIndex = 10;
			this.label5.Text = "Type:";
			// 
			// cmbType
			// 
			this.cmbType.FormattingEnabled = true;
			this.cmbType.Items.AddRange(new object[] {
            "Element",
            "Value"});
			this.cmbType.Location = new System.Drawing.Point(6, 119);
			this.cmbType.Name = "cmbType";
			this.cmbType.Size = new System.Drawing.Size(258, 21);
			this.cmbType.TabIndex = 9;
			// 
			// btnAddNewNode
			// 
			this.btnAddNewNode.Enabled = false;
			this.btnAddNewNode.Location = new System.Drawing.Point(9, 169);
			this.btnAddNewNode.Name = "btnAddNewNode";
			this.btnAddNewNode.Size = new System.Drawing.Size(127, 23);
			this.btnAddNewNode.TabIndex = 8;
			this.btnAddNewNode.Text = "Add";
			this.btnAddNewNode.UseVisualStyleBackColor = true;
			this.btnAddNewNode.Click += new System.EventHandler(this.btnAddNewNode_Click);
			// 
			// txtNewNodeAdd
			// 
			this.txtNewNodeAdd.Enabled = false;
			this.txtNewNodeAdd.Location = new System.Drawing.Point(6, 80);
			this.txtNewNodeAdd.Name = "txtNewNodeAdd";
			this.txtNewNodeAdd.Size = new System.Drawing.Size(259, 20);
			this.txtNewNodeAdd.TabIndex = 3;
			// 
			// label4
			// 
			this.label4.AutoSize = true;
			this.label4.Location = new System.Drawing.Point(6, 64);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(77, 13);
			this.label4.TabIndex = 2;
			this.label4.Text = "New Contents:";
			// 
			// txtParentNodeAdd
			// 
			this.txtParentNodeAdd.Enabled = false;
			this.txtParentNodeAdd.Location = new System.Drawing.Point(6, 37);
			this.txtParentNodeAdd.Name = "txtParentNodeAdd";
			this.txtParentNodeAdd.Size = new System.Drawing.Size(259, 20);
			this.txtParentNodeAdd.TabIndex = 1;
			// 
			// label3
			// 
			this.label3.AutoSize = true;
			this.label3.Location = new System.Drawing.Point(6, 20);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(70, 13);
			this.label3.TabIndex = 0;
			this.label3.Text = "Parent Node:";
			// 
			// btnSaveFile
			// 
			this.btnSaveFile.Location = new System.Drawing.Point(15, 475);
			this.btnSaveFile.Name = "btnSaveFile";
			this.btnSaveFile.Size = new System.Drawing.Size(106, 23);
			this.btnSaveFile.TabIndex = 10;
			this.btnSaveFile.Text = "Save File";
			this.btnSaveFile.UseVisualStyleBackColor = true;
			this.btnSaveFile.Click += new System.EventHandler(this.btnSaveFile_Click);
			// 
			// sfdSaveFile
			// 
			this.sfdSaveFile.FileOk += new System.ComponentModel.CancelEventHandler(this.sfdSaveFile_FileOk);
			// 
			// pbLogo
			// 
			this.pbLogo.Image = ((System.Drawing.Image)(resources.GetObject("pbLogo.Image")));
			this.pbLogo.Location = new System.Drawing.Point(630, 397);
			this.pbLogo.Name = "pbLogo";
			this.pbLogo.Size = new System.Drawing.Size(323, 101);
			this.pbLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
			this.pbLogo.TabIndex = 11;
			this.pbLogo.TabStop = false;
			this.pbLogo.Click += new System.EventHandler(this.pbLogo_Click);
			// 
			// llHelp
			// 
			this.llHelp.AutoSize = true;
			this.llHelp.Location = new System.Drawing.Point(895, 9);
			this.llHelp.Name = "llHelp";
			this.llHelp.Size = new System.Drawing.Size(53, 13);
			this.llHelp.TabIndex = 12;
			this.llHelp.TabStop = true;
			this.llHelp.Text = "? HELP ?";
			this.llHelp.Click += new System.EventHandler(this.llHelp_Click);
			// 
			// frmXmlEditor
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(970, 515);
			this.Controls.Add(this.llHelp);
			this.Controls.Add(this.pbLogo);
			this.Controls.Add(this.btnSaveFile);
			this.Controls.Add(this.gbAdd);
			this.Controls.Add(this.txtHiddenSelected);
			this.Controls.Add(this.btnOpenFile);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.txtFilename);
			this.Controls.Add(this.tvXmlDisplay);
			this.Controls.Add(this.gbEdit);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D;
			this.MaximizeBox = false;
			this.Name = "frmXmlEditor";
			this.Text = "XML Editor";
			this.gbEdit.ResumeLayout(false);
			this.gbEdit.PerformLayout();
			this.gbAdd.ResumeLayout(false);
			this.gbAdd.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.pbLogo)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion

		private System.Windows.Forms.TreeView tvXmlDisplay;
		private System.Windows.Forms.OpenFileDialog ofdOpenFile;
		private System.Windows.Forms.TextBox txtFilename;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Button btnOpenFile;
		private System.Windows.Forms.TextBox txtSelectedNode;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.TextBox txtHiddenSelected;
		private System.Windows.Forms.Button btnCommitChanges;
		private System.Windows.Forms.GroupBox gbEdit;
		private System.Windows.Forms.GroupBox gbAdd;
		private System.Windows.Forms.Button btnAddNewNode;
		private System.Windows.Forms.TextBox txtNewNodeAdd;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.TextBox txtParentNodeAdd;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Button btnSaveFile;
		private System.Windows.Forms.SaveFileDialog sfdSaveFile;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.ComboBox cmbType;
		private System.Windows.Forms.ToolTip ttTypeCombo;
		private System.Windows.Forms.Label lblHoverInfo;
		private System.Windows.Forms.PictureBox pbLogo;
		private System.Windows.Forms.LinkLabel llHelp;
	}
}
