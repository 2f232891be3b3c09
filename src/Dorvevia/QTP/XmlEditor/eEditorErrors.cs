/*
 * Lists the XML editor's failure kinds, numbered from zero upward in declaration order, with
 * GeneralError as zero.
 */
namespace Dorvevia.QTP.XmlEditor
{
    public enum eEditorErrors
    {
        GeneralError = 0,
        FailAddChild,
        FailAddValue,
        FailInsertSibling,
        FailImportXML,
        FailExportXML,
        FailDeleteNodes,
        FailEditNodeValue,
        FailEditAtribute,
        FailEditAsText,
        TooManyNodesSelected,
        FailAddAttribute,
        NotValidName
    }
}
