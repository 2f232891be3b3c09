using System;
using System.Runtime.InteropServices;


namespace Dorvevia.QTP.XmlEditor
{
    /// <summary>
    /// Hosts bind to this COM GUID, so changing it breaks them.
    /// The Guid fixes the interface identity COM clients bind to; changing it, or reordering or
    /// removing members, breaks hosts already compiled against this interface.
    /// </summary>
    [Guid("A71DDA85-447D-4da2-9E66-0F1EDACDB69E")]
    [ComVisible(true)]
    public interface XmlEditorFormIfs
    {
        /// <summary>
        /// Member order sets the COM vtable slots, so keep it.
        /// </summary>
        //set the properties of the dialog
        void SetProperties(String sTitle, String sXMLName, String sXMLDescription, bool bNameEditable, bool bDescriptionEditable);
        //called on function exit
        void GetXMLName(out String sXMLName);
        //called on function exit
        void GetXMLDescription(out String sXMLDescription);
        //called on function exit
        void GetDataObject(out Object oXmlTag);
        //init from string
        void InitFromXMLString(String sXmlString);
        //init from an xml object
        void InitFromObject(Object oXmlTag);
        //display the editor
        void ShowForm(out bool bCancel);
        //free dialog
        void Dispose2();
        //Checks if the data has changed since last save or initialization
        void IsDirty(out bool bIsDirty);
    }
}
