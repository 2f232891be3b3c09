/*
 * Shows an element's XML in an editable text box and on OK turns the edited text into a fresh
 * document. The caller sets IsRoot and then XMLElement, which fills the box. The OK handler parses
 * the text into a new document object, reports a failure and keeps the dialog open, and otherwise
 * stores the new root element and closes with OK.
 */
using System;
using System.Windows.Forms;
using Dorvevia.QTP.NetUtils;

namespace Dorvevia.QTP.XmlEditor
{
    /// <summary>
    /// Shows an element's XML as text (the whole document for the root). OK parses the edited text
    /// into a new document and hands back its root element in XMLElement; text that does not
    /// parse, or has several roots, is refused and the dialog stays open.
    /// </summary>
    public class EditAsText : Form
    {
        private const string strRes = "Dorvevia.QTP.XmlEditor.Resources.Strings";

        private TextBox txtXml = new TextBox();
        private XMLDataIfsLib.IXMLElemIfs2 m_oElement;

        /// <summary>
        /// This must be set before XMLElement, because the XMLElement setter reads it to choose
        /// between the whole document and the single element.
        /// </summary>
        public bool IsRoot;

        public EditAsText()
        {
            Text = "Edit as Text";
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = ShowInTaskbar = false;
            ClientSize = new System.Drawing.Size(500, 380);

            txtXml.Name = "txtXml";
            txtXml.Multiline = true;
            txtXml.AcceptsReturn = txtXml.AcceptsTab = true;
            txtXml.ScrollBars = ScrollBars.Both;
            txtXml.WordWrap = false;
            txtXml.SetBounds(8, 8, 484, 330);
            txtXml.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;

            Button btnOK = new Button();
            btnOK.Text = "OK";
            btnOK.SetBounds(336, 346, 75, 24);
            btnOK.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            // OK has no DialogResult of its own, so the dialog stays open unless btnOK_Click sets
            // one. Cancel closes directly, and there is no AcceptButton, so Enter adds a new line
            // in the text.
            btnOK.Click += new EventHandler(btnOK_Click);
            Button btnCancel = new Button();
            btnCancel.Text = "Cancel";
            btnCancel.DialogResult = DialogResult.Cancel;
            btnCancel.SetBounds(417, 346, 75, 24);
            btnCancel.Anchor = btnOK.Anchor;

            Controls.AddRange(new Control[] { txtXml, btnOK, btnCancel });
            CancelButton = btnCancel;
        }

        public XMLDataIfsLib.IXMLElemIfs2 XMLElement
        {
            get { return m_oElement; }
            set
            {
                m_oElement = value;
                // Line breaks are first reduced to "\n" and then all widened to "\r\n". For
                // example, "a\nb\r\nc" becomes "a\r\nb\r\nc", so mixed breaks all show as separate
                // lines.
                txtXml.Text = (IsRoot ? value.Document.ToString() : value.ToString()).Replace("\r\n", "\n").Replace("\n", "\r\n");
            }
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            // Each OK creates a new document object, so a failed attempt leaves m_oElement
            // unchanged.
            XMLDataIfsLib.IXMLIfs3 oDoc = (XMLDataIfsLib.IXMLIfs3)Microsoft.VisualBasic.Interaction.CreateObject("Dorvevia.XmlDataIfsImpl");
            int iLine = 0, iColumn = 0;
            string strError;
            try
            {
                oDoc.Load(txtXml.Text);
                // A read-only document after Load counts as a failed load, and its last error text
                // is shown. The line and column are filled in but do not appear in the message.
                strError = oDoc.IsReadOnly() ? oDoc.GetLastError(ref iLine, ref iColumn) : "";
            }
            catch (Exception ex)
            {
                strError = ex.Message;
            }
            if (strError != "")
            {
                MessageBox.Show(this, String.Format(StringTable.Get(strRes, "LOAD_XML_FAIL"), strError), Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }
            // The helper's tag tree of the new document starts at its root element.
            XMLExtendedDataIfsLib.IXMLDataHelper oHelper = (XMLExtendedDataIfsLib.IXMLDataHelper)Microsoft.VisualBasic.Interaction.CreateObject("Dorvevia.XmlDataHelper");
            m_oElement = ((XMLExtendedDataIfsLib.IXMLTagData)oHelper.BuildTagDataTree(oDoc)).XMLElemIfs as XMLDataIfsLib.IXMLElemIfs2;
            // Setting DialogResult closes the modal dialog, and the caller can then read the new
            // root from XMLElement.
            DialogResult = DialogResult.OK;
        }
    }
}
