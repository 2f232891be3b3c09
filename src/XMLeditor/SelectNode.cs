using System;
using System.Collections.Generic;
using System.Windows.Forms;


namespace XMLEditor
{
    /// <summary>
    /// search and select a node form
    /// </summary>
    public partial class SelectNode : Form
    {
        /// <summary>
        /// initialize it
        /// </summary>
        public SelectNode()
        {
            InitializeComponent();
            InitializeDGVs();
        }
        /// <summary>
        /// init all the datagridviews
        /// </summary>
        private void InitializeDGVs()
        {
            this.dgvMatches.ColumnHeadersVisible = true;
            this.dgvMatches.RowHeadersVisible = false;
            this.dgvMatches.AllowUserToAddRows = false;
            this.dgvMatches.AllowUserToResizeRows = false;
            this.dgvMatches.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            // Sequence and xPath columns stay hidden; they carry the values handed back, and only
            // the node name is shown.
            this.dgvMatches.Columns.Add("Nodesequenze", "Nodesequenze");
            this.dgvMatches.Columns["Nodesequenze"].Visible = false;
            this.dgvMatches.Columns.Add("xPath", "xPath");
            this.dgvMatches.Columns["xPath"].Visible = false;
            this.dgvMatches.Columns.Add("Nodename", "Nodename");

        }
        /// <summary>
        /// lets you add the data which should be added to the datagridview
        /// </summary>
        /// <param name="dataset"></param>
        public void AddData(List<string[]> dataset)
        {
            dgvMatches.Rows.Clear();

            foreach (string[] nodedata in dataset)
            {
                // Users cannot add rows, so there is no trailing new row and RowCount is the index
                // of the row added next.
                int n = this.dgvMatches.RowCount;
                this.dgvMatches.Rows.Add();
                this.dgvMatches.Rows[n].Cells["Nodesequenze"].Value = nodedata[0];
                this.dgvMatches.Rows[n].Cells["xPath"].Value = nodedata[1];
                this.dgvMatches.Rows[n].Cells["Nodename"].Value = nodedata[2];
            }
        }
        /// <summary>
        /// The clicked row is taken from the event (Mono raises CellClick before it selects the row).
        /// </summary>
        private void dgvMatches_CellClick(object sender, DataGridViewCellEventArgs e) //Click event for node in datagridview
        {
            // A click on the column header (row -1) chooses nothing.
            if (e.RowIndex < 0)
                return;
            string nodeseq = this.dgvMatches.Rows[e.RowIndex].Cells["Nodesequenze"].Value.ToString();
            GlobalDataContainer.Sequenze = nodeseq;
            //don't close this form! the Main Form checks if this form is still open and then closes it
        }

        /// <summary>
        /// Lets the main window poll whether this window is still open.
        /// </summary>
        private void SelectNode_Load(object sender, EventArgs e)
        {

            GlobalDataContainer.FormIsOpen = true;
        }

        private void SelectNode_FormClosed(object sender, FormClosedEventArgs e)
        {
            GlobalDataContainer.FormIsOpen = false;
        }
    }
}
