using System;
using System.Runtime.InteropServices;


namespace Dorvevia.QTP.XmlEditor
{
    /// <summary>
    /// Hosts bind to this COM GUID, so changing it breaks them.
    /// </summary>
    [Guid("A71DDA85-447D-4da2-9E66-0F1EDACDB69E")]
    [ComVisible(true)]
    public interface XmlEditorFormIfs
    {
        /// <summary>
        /// Member order sets the COM vtable slots, so keep it.
        /// </summary>
        void SetProperties(String sTitle, String sXMLName, String sXMLDescription, bool bNameEditable, bool bDescriptionEditable);
        void GetXMLName(out String sXMLName);
        void GetXMLDescription(out String sXMLDescription);
        void GetDataObject(out Object oXmlTag);
        void InitFromXMLString(String sXmlString);
        void InitFromObject(Object oXmlTag);
        void ShowForm(out bool bCancel);
        void Dispose2();
        void IsDirty(out bool bIsDirty);
    }
}
