namespace XMLEditor
{
    partial class XMLEditor
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(XMLEditor));
            this.cmbReview = new System.Windows.Forms.ComboBox();
            this.dgvHistory = new System.Windows.Forms.DataGridView();
            this.tbSearch = new System.Windows.Forms.TextBox();
            this.tbCurrentFile = new System.Windows.Forms.TextBox();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.dgvNodes = new System.Windows.Forms.DataGridView();
            this.dgvNodeValues = new System.Windows.Forms.DataGridView();
            this.btnOpenSavegame = new System.Windows.Forms.Button();
            this.btnOpenModFile = new System.Windows.Forms.Button();
            this.btnCopyright = new System.Windows.Forms.Button();
            this.btnSearch = new System.Windows.Forms.Button();
            this.btnNextNode = new System.Windows.Forms.Button();
            this.btnPreviousNode = new System.Windows.Forms.Button();
            this.btnChildNode = new System.Windows.Forms.Button();
            this.btnParentNode = new System.Windows.Forms.Button();
            this.btnReload = new System.Windows.Forms.Button();
            this.btnSave = new System.Windows.Forms.Button();
            this.btnOpen = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.dgvHistory)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvNodes)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgvNodeValues)).BeginInit();
            this.SuspendLayout();
            // 
            // cmbReview
            // 
            this.cmbReview.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cmbReview.FormattingEnabled = true;
            this.cmbReview.Location = new System.Drawing.Point(581, 21);
            this.cmbReview.Name = "cmbReview";
            this.cmbReview.Size = new System.Drawing.Size(289, 21);
            this.cmbReview.TabIndex = 2;
            this.cmbReview.SelectedIndexChanged += new System.EventHandler(this.cmbReview_SelectedIndexChanged);
            // 
            // dgvHistory
            // 
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.dgvHistory.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.dgvHistory.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgvHistory.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dgvHistory.BackgroundColor = System.Drawing.SystemColors.Window;
            this.dgvHistory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvHistory.Location = new System.Drawing.Point(12, 82);
            this.dgvHistory.MultiSelect = false;
            this.dgvHistory.Name = "dgvHistory";
            this.dgvHistory.Size = new System.Drawing.Size(898, 117);
            this.dgvHistory.TabIndex = 4;
            this.dgvHistory.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvHistory_CellContentDoubleClick);
            // 
            // tbSearch
            // 
            this.tbSearch.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest;
            this.tbSearch.Location = new System.Drawing.Point(201, 210);
            this.tbSearch.Name = "tbSearch";
            this.tbSearch.Size = new System.Drawing.Size(260, 20);
            this.tbSearch.TabIndex = 7;
            this.tbSearch.KeyUp += new System.Windows.Forms.KeyEventHandler(this.tbSearch_KeyUp);
            // 
            // tbCurrentFile
            // 
            this.tbCurrentFile.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tbCurrentFile.Location = new System.Drawing.Point(12, 56);
            this.tbCurrentFile.Name = "tbCurrentFile";
            this.tbCurrentFile.Size = new System.Drawing.Size(898, 20);
            this.tbCurrentFile.TabIndex = 8;
            this.tbCurrentFile.TextChanged += new System.EventHandler(this.tbCurrentFile_TextChanged);
            // 
            // splitContainer1
            // 
            this.splitContainer1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.splitContainer1.Location = new System.Drawing.Point(12, 243);
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.dgvNodes);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.dgvNodeValues);
            this.splitContainer1.Size = new System.Drawing.Size(898, 383);
            this.splitContainer1.SplitterDistance = 328;
            this.splitContainer1.TabIndex = 10;
            // 
            // dgvNodes
            // 
            this.dgvNodes.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dgvNodes.BackgroundColor = System.Drawing.SystemColors.Window;
            this.dgvNodes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvNodes.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvNodes.Location = new System.Drawing.Point(0, 0);
            this.dgvNodes.MultiSelect = false;
            this.dgvNodes.Name = "dgvNodes";
            this.dgvNodes.ReadOnly = true;
            this.dgvNodes.Size = new System.Drawing.Size(328, 383);
            this.dgvNodes.TabIndex = 6;
            this.dgvNodes.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvNodes_CellClick);
            // 
            // dgvNodeValues
            // 
            dataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.dgvNodeValues.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle2;
            this.dgvNodeValues.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dgvNodeValues.BackgroundColor = System.Drawing.SystemColors.Window;
            this.dgvNodeValues.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvNodeValues.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvNodeValues.Location = new System.Drawing.Point(0, 0);
            this.dgvNodeValues.MultiSelect = false;
            this.dgvNodeValues.Name = "dgvNodeValues";
            this.dgvNodeValues.Size = new System.Drawing.Size(566, 383);
            this.dgvNodeValues.TabIndex = 7;
            this.dgvNodeValues.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvNodeValues_CellValueChanged);
            // 
            // btnOpenSavegame
            // 
            this.btnOpenSavegame.Location = new System.Drawing.Point(238, 19);
            this.btnOpenSavegame.Name = "btnOpenSavegame";
            this.btnOpenSavegame.Size = new System.Drawing.Size(102, 23);
            this.btnOpenSavegame.TabIndex = 17;
            this.btnOpenSavegame.Text = "Open savegame";
            this.btnOpenSavegame.UseVisualStyleBackColor = true;
            this.btnOpenSavegame.Click += new System.EventHandler(this.btnOpenSavegame_Click);
            // 
            // btnOpenModFile
            // 
            this.btnOpenModFile.Location = new System.Drawing.Point(359, 19);
            this.btnOpenModFile.Name = "btnOpenModFile";
            this.btnOpenModFile.Size = new System.Drawing.Size(102, 23);
            this.btnOpenModFile.TabIndex = 18;
            this.btnOpenModFile.Text = "Open mod file";
            this.btnOpenModFile.UseVisualStyleBackColor = true;
            this.btnOpenModFile.Visible = false;
            this.btnOpenModFile.Click += new System.EventHandler(this.btnOpenModFile_Click);
            // 
            // btnCopyright
            // 
            this.btnCopyright.BackColor = System.Drawing.SystemColors.Control;
            this.btnCopyright.Image = global::XMLEditor.Properties.Resources.copyright_icon;
            this.btnCopyright.Location = new System.Drawing.Point(886, 18);
            this.btnCopyright.Name = "btnCopyright";
            this.btnCopyright.Size = new System.Drawing.Size(24, 24);
            this.btnCopyright.TabIndex = 19;
            this.btnCopyright.UseVisualStyleBackColor = false;
            // 
            // btnSearch
            // 
            this.btnSearch.Image = global::XMLEditor.Properties.Resources.find_icon;
            this.btnSearch.Location = new System.Drawing.Point(467, 205);
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Size = new System.Drawing.Size(32, 32);
            this.btnSearch.TabIndex = 16;
            this.btnSearch.UseVisualStyleBackColor = true;
            this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
            // 
            // btnNextNode
            // 
            this.btnNextNode.BackColor = System.Drawing.SystemColors.Control;
            this.btnNextNode.Image = global::XMLEditor.Properties.Resources.next_icon;
            this.btnNextNode.Location = new System.Drawing.Point(126, 205);
            this.btnNextNode.Name = "btnNextNode";
            this.btnNextNode.Size = new System.Drawing.Size(32, 32);
            this.btnNextNode.TabIndex = 15;
            this.btnNextNode.UseVisualStyleBackColor = false;
            this.btnNextNode.Click += new System.EventHandler(this.btnNextNode_Click);
            // 
            // btnPreviousNode
            // 
            this.btnPreviousNode.BackColor = System.Drawing.SystemColors.Control;
            this.btnPreviousNode.Image = global::XMLEditor.Properties.Resources.previous_icon;
            this.btnPreviousNode.Location = new System.Drawing.Point(88, 205);
            this.btnPreviousNode.Name = "btnPreviousNode";
            this.btnPreviousNode.Size = new System.Drawing.Size(32, 32);
            this.btnPreviousNode.TabIndex = 14;
            this.btnPreviousNode.UseVisualStyleBackColor = false;
            this.btnPreviousNode.Click += new System.EventHandler(this.btnPreviousNode_Click);
            // 
            // btnChildNode
            // 
            this.btnChildNode.BackColor = System.Drawing.SystemColors.Control;
            this.btnChildNode.Image = global::XMLEditor.Properties.Resources.down_icon;
            this.btnChildNode.Location = new System.Drawing.Point(50, 205);
            this.btnChildNode.Name = "btnChildNode";
            this.btnChildNode.Size = new System.Drawing.Size(32, 32);
            this.btnChildNode.TabIndex = 13;
            this.btnChildNode.UseVisualStyleBackColor = false;
            this.btnChildNode.Click += new System.EventHandler(this.btnChildNode_Click);
            // 
            // btnParentNode
            // 
            this.btnParentNode.BackColor = System.Drawing.SystemColors.Control;
            this.btnParentNode.Image = global::XMLEditor.Properties.Resources.up_icon;
            this.btnParentNode.Location = new System.Drawing.Point(12, 205);
            this.btnParentNode.Name = "btnParentNode";
            this.btnParentNode.Size = new System.Drawing.Size(32, 32);
            this.btnParentNode.TabIndex = 12;
            this.btnParentNode.UseVisualStyleBackColor = false;
            this.btnParentNode.Click += new System.EventHandler(this.btnParentNode_Click);
            // 
            // btnReload
            // 
            this.btnReload.Image = global::XMLEditor.Properties.Resources.reload_icon1;
            this.btnReload.Location = new System.Drawing.Point(96, 12);
            this.btnReload.Name = "btnReload";
            this.btnReload.Size = new System.Drawing.Size(36, 36);
            this.btnReload.TabIndex = 11;
            this.btnReload.UseVisualStyleBackColor = true;
            this.btnReload.Click += new System.EventHandler(this.btnReload_Click);
            // 
            // btnSave
            // 
            this.btnSave.Image = global::XMLEditor.Properties.Resources.save_file_icon;
            this.btnSave.Location = new System.Drawing.Point(54, 12);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(36, 36);
            this.btnSave.TabIndex = 1;
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // btnOpen
            // 
            this.btnOpen.BackColor = System.Drawing.SystemColors.Control;
            this.btnOpen.Image = global::XMLEditor.Properties.Resources.open_file_icon;
            this.btnOpen.Location = new System.Drawing.Point(12, 12);
            this.btnOpen.Name = "btnOpen";
            this.btnOpen.Size = new System.Drawing.Size(36, 36);
            this.btnOpen.TabIndex = 0;
            this.btnOpen.UseVisualStyleBackColor = false;
            this.btnOpen.Click += new System.EventHandler(this.btnOpen_Click);
            // 
            // XMLEditor
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(922, 638);
            this.Controls.Add(this.btnCopyright);
            this.Controls.Add(this.btnOpenModFile);
            this.Controls.Add(this.btnOpenSavegame);
            this.Controls.Add(this.btnSearch);
            this.Controls.Add(this.btnNextNode);
            this.Controls.Add(this.btnPreviousNode);
            this.Controls.Add(this.btnChildNode);
            this.Controls.Add(this.btnParentNode);
            this.Controls.Add(this.btnReload);
            this.Controls.Add(this.splitContainer1);
            this.Controls.Add(this.tbCurrentFile);
            this.Controls.Add(this.tbSearch);
            this.Controls.Add(this.dgvHistory);
            this.Controls.Add(this.cmbReview);
            this.Controls.Add(this.btnSave);
            this.Controls.Add(this.btnOpen);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "XMLEditor";
            this.Text = "XML Editor - Stardrive Edition - v0.8";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.XMLEditor_FormClosing);
            ((System.ComponentModel.ISupportInitialize)(this.dgvHistory)).EndInit();
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvNodes)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgvNodeValues)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button btnOpen;
        private System.Windows.Forms.Button btnSave;
        private System.Windows.Forms.ComboBox cmbReview;
        private System.Windows.Forms.DataGridView dgvHistory;
        private System.Windows.Forms.TextBox tbSearch;
        private System.Windows.Forms.TextBox tbCurrentFile;
        private System.Windows.Forms.SplitContainer splitContainer1;
        private System.Windows.Forms.DataGridView dgvNodes;
        private System.Windows.Forms.DataGridView dgvNodeValues;
        private System.Windows.Forms.Button btnReload;
        private System.Windows.Forms.Button btnParentNode;
        private System.Windows.Forms.Button btnChildNode;
        private System.Windows.Forms.Button btnPreviousNode;
        private System.Windows.Forms.Button btnNextNode;
        private System.Windows.Forms.Button btnSearch;
        private System.Windows.Forms.Button btnOpenSavegame;
        private System.Windows.Forms.Button btnOpenModFile;
        private System.Windows.Forms.Button btnCopyright;
    }
}
