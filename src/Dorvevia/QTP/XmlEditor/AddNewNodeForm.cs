using System;
using System.Windows.Forms;

namespace Dorvevia.QTP.XmlEditor
{
    /// <summary>
    /// Asks for the name of a new element. OK returns the typed name in NewNodeName; whether the
    /// document accepts that name is decided by the caller that inserts it.
    /// </summary>
    public class AddNewNodeForm : Form
    {
        private TextBox txtName = new TextBox();
        private bool m_bShowType;

        public AddNewNodeForm()
        {
            Text = "Add Node";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MinimizeBox = MaximizeBox = ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new System.Drawing.Size(300, 76);

            Label lblName = new Label();
            lblName.Text = "Name:";
            lblName.SetBounds(10, 14, 60, 20);
            txtName.Name = "txtName";
            txtName.SetBounds(75, 10, 215, 20);

            Button btnOK = new Button();
            btnOK.Text = "OK";
            btnOK.DialogResult = DialogResult.OK;
            btnOK.SetBounds(134, 42, 75, 24);
            Button btnCancel = new Button();
            btnCancel.Text = "Cancel";
            btnCancel.DialogResult = DialogResult.Cancel;
            btnCancel.SetBounds(215, 42, 75, 24);

            Controls.AddRange(new Control[] { lblName, txtName, btnOK, btnCancel });
            AcceptButton = btnOK;
            CancelButton = btnCancel;
        }

        public string NewNodeName
        {
            get { return txtName.Text; }
        }

        // Every caller adds elements only and turns the type choice off; no other type is offered.
        public bool ShowType
        {
            get { return m_bShowType; }
            set { m_bShowType = value; }
        }
    }
}
