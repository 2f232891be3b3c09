using System.Collections;

namespace Dorvevia.QTP.XmlEditor
{
    /// <summary>
    /// Receives the attribute list before attributes are updated; the element type is left untyped.
    /// </summary>
    public delegate void BeforeUpdateAttributesHanlder(ArrayList oAttributesArr);

    public delegate void SelectedNodeChangedHandler(object sender, EditorNodesEventArgs EventData);

    public delegate void DeleteNodesHandler(EditorNodesEventArgs EventData);
}
