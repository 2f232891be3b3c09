using System;
using System.Runtime.InteropServices;

namespace Dorvevia.QTP.XmlEditor
{
	/// <summary>
	/// The Guid fixes the interface identity COM clients bind to; changing it, or reordering or
	/// removing members, breaks hosts already compiled against this interface.
	/// </summary>
	[Guid("A71DDA85-447D-4DA2-9E66-0F1EDACDB69E"),ComVisible(true)]
	public interface XmlEditorFormIfs
	{
		//set the properties of the dialog
		void SetProperties(string sTitle, 
						   string sXMLName, string sXMLDescription, 
						   bool bNameEditable, bool bDescriptionEditable);

		//called on function exit
		void GetXMLName(out string sXMLName);
		
		//called on function exit
		void GetXMLDescription(out string sXMLDescription);

		//called on function exit
		void GetDataObject(out object oXmlTag);

		//init from string
		void InitFromXMLString(string sXmlString);

		//init from an xml object
		void InitFromObject(object oXmlTag);

		//display the editor
		void ShowForm(out bool bCancel);
		
		//free dialog
		void Dispose2();

		//Checks if the data has changed since last save or initialization
		void IsDirty(out bool bIsDirty);		
	}
}
