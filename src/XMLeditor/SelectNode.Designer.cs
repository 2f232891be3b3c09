using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace XMLEditor
{
    partial class SelectNode : Form
    {
        private IContainer components;

        private DataGridView dgvMatches;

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
            this.dgvMatches = new System.Windows.Forms.DataGridView();
            ((System.ComponentModel.ISupportInitialize)(dgvMatches)).BeginInit();
            this.SuspendLayout();
            //
            // dgvMatches
            //
            this.dgvMatches.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(224, 224, 224);
            this.dgvMatches.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dgvMatches.BackgroundColor = Color.White;
            this.dgvMatches.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvMatches.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvMatches.Location = new System.Drawing.Point(0, 0);
            this.dgvMatches.MultiSelect = false;
            this.dgvMatches.Name = "dgvMatches";
            this.dgvMatches.ReadOnly = true;
            this.dgvMatches.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvMatches.Size = new System.Drawing.Size(333, 396);
            this.dgvMatches.TabIndex = 0;
            this.dgvMatches.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvMatches_CellClick);
            //
            // SelectNode
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(333, 396);
            this.Controls.Add(this.dgvMatches);
            this.Name = "SelectNode";
            this.Text = "SelectNode";
            this.Load += new System.EventHandler(this.SelectNode_Load);
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.SelectNode_FormClosed);
            ((System.ComponentModel.ISupportInitialize)(this.dgvMatches)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
