using System;
using System.IO;
using Dorvevia.QTP.XmlEditor;

// The host's part: it makes the editor dialog, hands it the XML of the file named on the command
// line, shows it and reads the results back through XmlEditorFormIfs.
static class Program
{
    [STAThread]
    static int Main(string[] args)
    {
        if (args.Length < 1)
        {
            Console.WriteLine("usage: PluginHost <file.xml>");
            return 1;
        }
        XmlEditorFormIfs editor = new XmlEditorForm();
        editor.SetProperties("XML Editor", Path.GetFileNameWithoutExtension(args[0]), "", true, true);
        editor.InitFromXMLString(File.ReadAllText(args[0]));
        bool bCancel, bDirty;
        string sName, sDescription;
        object oXmlTag;
        editor.ShowForm(out bCancel);
        editor.GetXMLName(out sName);
        editor.GetXMLDescription(out sDescription);
        editor.IsDirty(out bDirty);
        editor.GetDataObject(out oXmlTag);
        Console.WriteLine("Name: " + sName);
        Console.WriteLine("Description: " + sDescription);
        Console.WriteLine("Cancel: " + bCancel);
        Console.WriteLine("Dirty: " + bDirty);
        XMLDataIfsLib.IXMLElemIfs2 root = ((XMLExtendedDataIfsLib.IXMLTagData)oXmlTag).XMLElemIfs as XMLDataIfsLib.IXMLElemIfs2;
        Console.WriteLine(((XMLDataIfsLib.IXMLIfs3)root.Document).ToString());
        editor.Dispose2();
        return 0;
    }
}
