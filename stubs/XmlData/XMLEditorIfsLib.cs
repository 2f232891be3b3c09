// Stand-in for the host tool's XML editor interface library (XMLEditorIfsLib): the enums the
// plug-in takes from it.
namespace XMLEditorIfsLib
{
    /// <summary>
    /// Tag kinds, numbered as XMLExtendedDataIfsLib.eNodeType.
    /// </summary>
    public enum XML_Tag_Type
    {
        NT_ELEMENT = 0
    }

    /// <summary>
    /// Places of a tag in its element; POS_VAL, the element's value, is no CleanOptionsFlags bit.
    /// </summary>
    public enum ePositioning
    {
        POS_VAL = 0
    }

    /// <summary>
    /// Bits of a tag's or attribute's Flags.
    /// </summary>
    public enum eTagDataFlags
    {
        TDF_ATTRCHECK = 8
    }
}
