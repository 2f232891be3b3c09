/*
 * Runs the XML editor from the command line in one of two modes. With only a file, it drives
 * XmlEditorForm through its interface: set the properties, load the file's text, show the dialog
 * modally, then read back the name, description, cancel and dirty flags and the tag data, print
 * them with the document's XML, and dispose the dialog. With a second argument it builds a
 * checkpoint window instead, then prints the resulting XML and each element's check state through
 * PrintChecks. Both modes return 0; a missing file argument prints the usage line and returns 1.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Dorvevia.QTP.XmlEditor;
using ExposeInterfacesLib;
using MicSetObjLib;
using XMLExtendedDataIfsLib;

// The host's part: it makes the editor dialog, hands it the XML of the file named on the command
// line, shows it and reads the results back through XmlEditorFormIfs.
static class Program
{
    [STAThread]
    static int Main(string[] args)
    {
        if (args.Length < 1)
        {
            Console.WriteLine("usage: PluginHost <file.xml> [checkpoint|output]");
            return 1;
        }
        if (args.Length > 1)
        {
            // Only the exact text "output" turns output mode on, so "checkpoint" or any other
            // second argument opens the same dialog with bOutput false.
            return ShowCheckpoint(args[0], args[1] == "output");
        }
        XmlEditorFormIfs editor = new XmlEditorForm();
        // The XML name defaults to the file name without its extension, so "orders.xml" gives
        // "orders". The description starts empty, and both fields are editable.
        editor.SetProperties("XML Editor", Path.GetFileNameWithoutExtension(args[0]), "", true, true);
        editor.InitFromXMLString(File.ReadAllText(args[0]));
        bool bCancel, bDirty;
        string sName, sDescription;
        object oXmlTag;
        // This blocks until the dialog closes. The results below are read even when bCancel is
        // true, so a cancelled session still prints its name, description and XML.
        editor.ShowForm(out bCancel);
        editor.GetXMLName(out sName);
        editor.GetXMLDescription(out sDescription);
        editor.IsDirty(out bDirty);
        editor.GetDataObject(out oXmlTag);
        Console.WriteLine("Name: " + sName);
        Console.WriteLine("Description: " + sDescription);
        Console.WriteLine("Cancel: " + bCancel);
        Console.WriteLine("Dirty: " + bDirty);
        // The tag data returned by GetDataObject wraps the root element, and the root leads to the
        // whole document that is printed on the next line.
        XMLDataIfsLib.IXMLElemIfs2 root = ((XMLExtendedDataIfsLib.IXMLTagData)oXmlTag).XMLElemIfs as XMLDataIfsLib.IXMLElemIfs2;
        Console.WriteLine(((XMLDataIfsLib.IXMLIfs3)root.Document).ToString());
        editor.Dispose2();
        return 0;
    }

    // The host's checkpoint dialog: two checkpoint editors on the same document, their selections
    // kept in step, over the stand-in rack with its test options setting; applied on OK.
    static int ShowCheckpoint(string sFile, bool bOutput)
    {
        ObjectRack rack = new ObjectRack();
        ScriptSetting setting = new ScriptSetting();
        rack.AddObject(XmlEditorTree.RACK_NAME_TEST_OPTIONS, setting);
        Form host = new Form { Text = "Checkpoint", ClientSize = new Size(640, 830) };
        XmlAdvancedEditor editor = new XmlAdvancedEditor { Dock = DockStyle.Fill, ShowCheckBoxes = true, IsOutput = bOutput };
        XmlAdvancedEditor other = new XmlAdvancedEditor { Dock = DockStyle.Bottom, Height = 400, ShowCheckBoxes = true, IsOutput = bOutput };
        Button ok = new Button { Text = "OK", Dock = DockStyle.Bottom, DialogResult = DialogResult.OK };
        // WinForms docks the controls from the end of the collection first. The OK button takes
        // the bottom edge, the second editor sits above it, and the first editor fills what is
        // left.
        host.Controls.AddRange(new Control[] { editor, other, ok });
        editor.SetRack(rack);
        other.SetRack(rack);
        editor.LoadXml(File.ReadAllText(sFile));
        // The second editor loads the first editor's tag data instead of the file text, so both
        // editors show the same data objects.
        other.LoadXml(editor.GetTagData());
        editor.Sync(other);
        other.Sync(editor);
        // The edits are applied only on OK. The printing below runs on every close, so after a
        // cancel it shows the state without FinalApply.
        if (host.ShowDialog() == DialogResult.OK)
        {
            editor.FinalApply();
            other.FinalApply();
        }
        string sXml;
        editor.GetXmlData(out sXml);
        Console.WriteLine("EnvVarsDirty: " + setting["EnvVarsDirty"]);
        Console.WriteLine(sXml);
        PrintChecks(editor.GetTagData(), "");
        host.Dispose();
        return 0;
    }

    // What the host reads back from the tag data: each element's checks, its attributes' and its
    // value's flags and parameters, then its children's.
    static void PrintChecks(IXMLTagData tag, string sIndent)
    {
        string sChildType = null;
        int nNumOfChilds = 0;
        object o = null;
        tag.GetChildTagsInfo(ref sChildType, ref nNumOfChilds);
        Console.WriteLine(sIndent + ((XMLDataIfsLib.IXMLElemIfs)tag.XMLElemIfs).ElementName() + ": Check=" + tag.Check + " CheckNumOfAttrs=" + tag.GetCheckNumOfAttrs()
            + " CheckChildTags=" + tag.GetCheckChildTags() + " ChildType=" + sChildType + " NumOfChilds=" + nNumOfChilds);
        for (int i = 0; i < tag.NumOfAttrs; i++)
        {
            tag.GetAttr(i, ref o);
            IXMLAttrData attr = (IXMLAttrData)o;
            Console.WriteLine(sIndent + "  @" + attr.AttrName + ": Flags=" + attr.Flags + " ParamCommand=" + attr.ParamCommand);
        }
        // The value slot can hold something that is not IXMLTagData, or nothing at all. In either
        // case the value line is skipped.
        tag.GetTagValue(ref o);
        IXMLTagData value = o as IXMLTagData;
        if (value != null)
            Console.WriteLine(sIndent + "  value: Check=" + value.Check + " Flags=" + value.Flags + " ParamCommand=" + value.ParamCommand);
        for (int i = 0; i < tag.NumOfChilds; i++)
        {
            tag.GetChild(i, ref o);
            // Each level adds two spaces of indent. A root prints at column 0, its attributes and
            // its children at 2, and a child's attributes at 4.
            PrintChecks((IXMLTagData)o, sIndent + "  ");
        }
    }
}
