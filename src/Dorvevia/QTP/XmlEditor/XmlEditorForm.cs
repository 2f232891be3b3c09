/*
 * Wraps an XmlEditorTree in a modal dialog with name and description boxes and OK/Cancel buttons.
 * It implements XmlEditorFormIfs so a host can drive it in order: SetProperties, load through
 * InitFromXMLString or InitFromObject, ShowForm, then the getters and IsDirty, and finally
 * Dispose2. The name and description are plain text box contents. The XML data and the dirty flag
 * come from the tree.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Dorvevia.QTP.XmlEditor
{
    /// <summary>
    /// The dialog the host shows through XmlEditorFormIfs: the XML name and description, the
    /// editor tree, and OK / Cancel.
    /// </summary>
    [ComVisible(true)]
    public class XmlEditorForm : Form, XmlEditorFormIfs
    {
        internal XmlEditorTree Editor = new XmlEditorTree();
        private TextBox txtName = new TextBox();
        private TextBox txtDescription = new TextBox();

        public XmlEditorForm()
        {
            ClientSize = new System.Drawing.Size(660, 520);
            StartPosition = FormStartPosition.CenterScreen;

            Panel pnlTop = new Panel();
            pnlTop.SetBounds(0, 0, 660, 60);
            pnlTop.Dock = DockStyle.Top;
            Label lblName = new Label();
            lblName.Text = "Name:";
            lblName.SetBounds(8, 10, 80, 20);
            txtName.SetBounds(90, 7, 560, 20);
            txtName.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            Label lblDescription = new Label();
            lblDescription.Text = "Description:";
            lblDescription.SetBounds(8, 36, 80, 20);
            txtDescription.SetBounds(90, 33, 560, 20);
            txtDescription.Anchor = txtName.Anchor;
            pnlTop.Controls.AddRange(new Control[] { lblName, txtName, lblDescription, txtDescription });

            Panel pnlBottom = new Panel();
            pnlBottom.SetBounds(0, 480, 660, 40);
            pnlBottom.Dock = DockStyle.Bottom;
            Button btnOK = new Button();
            btnOK.Text = "OK";
            btnOK.DialogResult = DialogResult.OK;
            btnOK.SetBounds(490, 8, 75, 24);
            btnOK.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            Button btnCancel = new Button();
            btnCancel.Text = "Cancel";
            btnCancel.DialogResult = DialogResult.Cancel;
            btnCancel.SetBounds(575, 8, 75, 24);
            btnCancel.Anchor = btnOK.Anchor;
            pnlBottom.Controls.AddRange(new Control[] { btnOK, btnCancel });

            Editor.Dock = DockStyle.Fill;
            // The tree is first in the collection, so it is docked last and fills the space
            // between the top and bottom panels.
            Controls.AddRange(new Control[] { Editor, pnlTop, pnlBottom });
        }

        public void SetProperties(string sTitle, string sXMLName, string sXMLDescription, bool bNameEditable, bool bDescriptionEditable)
        {
            Text = sTitle;
            txtName.Text = sXMLName;
            txtDescription.Text = sXMLDescription;
            // The flags are inverted into ReadOnly, so passing false locks the box while still
            // showing the given text.
            txtName.ReadOnly = !bNameEditable;
            txtDescription.ReadOnly = !bDescriptionEditable;
        }

        public void GetXMLName(out string sXMLName)
        {
            sXMLName = txtName.Text;
        }

        public void GetXMLDescription(out string sXMLDescription)
        {
            sXMLDescription = txtDescription.Text;
        }

        public void GetDataObject(out object oXmlTag)
        {
            oXmlTag = Editor.GetTagData();
        }

        public void InitFromXMLString(string sXmlString)
        {
            Editor.LoadXml(sXmlString);
        }

        public void InitFromObject(object oXmlTag)
        {
            // An object that is not IXMLTagData reaches LoadXml as null because of the as cast.
            Editor.LoadXml(oXmlTag as XMLExtendedDataIfsLib.IXMLTagData);
        }

        public void ShowForm(out bool bCancel)
        {
            // Any close other than OK, including the Cancel button or the title-bar close, sets
            // bCancel to true.
            bCancel = ShowDialog() != DialogResult.OK;
        }

        public void Dispose2()
        {
            // The form cannot be shown again after this call.
            Dispose();
        }

        public void IsDirty(out bool bIsDirty)
        {
            // Only the tree's flag is reported, so changes made only to the name or description
            // boxes leave this false.
            bIsDirty = Editor.IsDirty;
        }
    }
}
