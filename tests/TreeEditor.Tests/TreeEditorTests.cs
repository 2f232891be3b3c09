/*
 * Tests the tree-view XML editor form by reaching its private fields and calling its event
 * handlers by reflection, not through real mouse input. Open writes the XML to in.xml and calls
 * the open dialog's FileOk handler. Click and the context menu items drive selection, adding and
 * deleting. Save calls the save dialog's handler while CloseMessages records and closes the
 * confirmation box. Each test instance shows a fresh form and makes a temporary directory, and
 * Dispose removes both.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace XMLEditor.Tests
{
    public class TreeEditorTests : IDisposable
    {
        readonly frmXmlEditor form = new frmXmlEditor();
        readonly string dir = Path.Combine(Path.GetTempPath(), "tree-" + Guid.NewGuid().ToString("N"));
        readonly List<string> messages = new List<string>();

        public TreeEditorTests()
        {
            Directory.CreateDirectory(dir);
            form.Show();
        }

        public void Dispose()
        {
            form.Dispose();
            Directory.Delete(dir, true);
        }

        T Field<T>(string name)
        {
            // Only private instance fields declared on frmXmlEditor; an unknown name leaves
            // GetField null, and the call then throws.
            return (T)typeof(frmXmlEditor).GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);
        }

        void Call(string name, params object[] args)
        {
            // Looks the handler up by name alone, so an overloaded name would make GetMethod throw
            // AmbiguousMatchException.
            typeof(frmXmlEditor).GetMethod(name, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(form, args);
        }

        TreeView Tree { get { return Field<TreeView>("tvXmlDisplay"); } }

        /// <summary>Runs an action, closing (and recording) each message box it shows.</summary>
        void CloseMessages(Action action)
        {
            var timer = new Timer { Interval = 50 };
            timer.Tick += delegate
            {
                // ToList copies the open forms first, since closing one changes
                // Application.OpenForms during the loop.
                foreach (Form open in Application.OpenForms.Cast<Form>().ToList())
                    if (open.GetType().Name.Contains("MessageBox"))
                    {
                        var text = open.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic);
                        // Records the private message text when present, otherwise the box's
                        // title.
                        messages.Add(text != null ? (string)text.GetValue(open) : open.Text);
                        open.Close();
                    }
            };
            timer.Start();
            try { action(); }
            finally { timer.Dispose(); }
        }

        string Write(string xml)
        {
            // The same file name on every call, so each Open overwrites the previous input; one
            // test checks that txtFilename ends with it.
            string path = Path.Combine(dir, "in.xml");
            File.WriteAllText(path, xml);
            return path;
        }

        void Open(string xml)
        {
            Field<OpenFileDialog>("ofdOpenFile").FileName = Write(xml);
            // Calls the handler with the form as sender, as if the dialog's OK had been pressed.
            Call("ofdOpenFile_FileOk", form, new System.ComponentModel.CancelEventArgs());
        }

        void Click(TreeNode node, MouseButtons button)
        {
            // A single click at the origin with the given button.
            Call("tvXmlDisplay_NodeMouseClick", Tree, new TreeNodeMouseClickEventArgs(node, button, 1, 0, 0));
        }

        TreeNode Find(string text)
        {
            return Flatten(Tree.Nodes).First(n => n.Text == text);
        }

        /// <summary>
        /// Yields nodes in pre-order, each parent before its subtree.
        /// </summary>
        static IEnumerable<TreeNode> Flatten(TreeNodeCollection nodes)
        {
            foreach (TreeNode node in nodes)
            {
                yield return node;
                foreach (TreeNode child in Flatten(node.Nodes))
                    yield return child;
            }
        }

        const string Sample = "<?xml version=\"1.0\"?><!--note--><root id=\"7\"><name>abc</name><![CDATA[raw]]></root>";

        [Fact]
        public void OpenShowsEveryNodeTypeExpanded()
        {
            Open(Sample);
            TreeNode doc = Tree.Nodes[0];
            Assert.Equal("#document", doc.Text);
            Assert.Equal(new[] { "<?xml version=\"1.0\"?>", "<!--note-->", "<root>" }, doc.Nodes.Cast<TreeNode>().Select(n => n.Text));
            TreeNode root = doc.Nodes[2];
            Assert.Equal(new[] { "ATTRIBUTE: id", "<name>", "raw" }, root.Nodes.Cast<TreeNode>().Select(n => n.Text));
            Assert.Equal("7", root.Nodes[0].Nodes[0].Text);
            // After opening, every node that has children is expanded.
            Assert.True(Flatten(Tree.Nodes).Where(n => n.Nodes.Count > 0).All(n => n.IsExpanded));
            Assert.EndsWith("in.xml", Field<TextBox>("txtFilename").Text);
        }

        [Fact]
        public void EditCommitRenamesTheClickedNode()
        {
            Open(Sample);
            TreeNode name = Find("<name>");
            Click(name, MouseButtons.Left);
            TextBox edit = Field<TextBox>("txtSelectedNode");
            Button commit = Field<Button>("btnCommitChanges");
            Assert.Equal("<name>", edit.Text);
            // Commit stays disabled until the text differs from the clicked node. Typing the
            // committed text again disables it once more.
            Assert.False(commit.Enabled);
            edit.Text = "<title>";
            Assert.True(commit.Enabled);
            commit.PerformClick();
            Assert.Equal("<title>", name.Text);
            Assert.False(commit.Enabled);
            edit.Text = "<other>";
            edit.Text = "<title>";
            Assert.False(commit.Enabled);
        }

        void AddNode(TreeNode parent, string text, string type)
        {
            Click(parent, MouseButtons.Right);
            Tree.ContextMenuStrip.Items.Cast<ToolStripItem>().First(i => i.Text == "Add Node").PerformClick();
            Assert.Equal(parent.Text, Field<TextBox>("txtParentNodeAdd").Text);
            Field<TextBox>("txtNewNodeAdd").Text = text;
            ComboBox combo = Field<ComboBox>("cmbType");
            combo.SelectedItem = type;
            combo.SelectionLength = 0; // as Mono leaves it after a pick with the mouse

            Field<Button>("btnAddNewNode").PerformClick();
        }

        [Fact]
        public void AddPutsElementsInBracketsAndValuesAsTyped()
        {
            Open(Sample);
            TreeNode root = Find("<root>");
            AddNode(root, "item", "Element");
            AddNode(root, "<done>", "Element");
            AddNode(root, "plain", "Value");
            AddNode(root, "", "Element");
            // Skip(3) passes over the attribute, name and CDATA nodes. An empty element name still
            // gets brackets, giving "<>".
            Assert.Equal(new[] { "<item>", "<done>", "plain", "<>" }, root.Nodes.Cast<TreeNode>().Skip(3).Select(n => n.Text));
            Assert.False(Field<GroupBox>("gbAdd").Enabled);
        }

        [Fact]
        public void DeleteRemovesTheNodeButRefusesTheDocument()
        {
            Open(Sample);
            TreeNode name = Find("<name>");
            Click(name, MouseButtons.Right);
            Tree.ContextMenuStrip.Items.Cast<ToolStripItem>().First(i => i.Text == "Delete Node").PerformClick();
            // A removed node no longer belongs to any TreeView.
            Assert.Null(name.TreeView);
            Assert.DoesNotContain(Flatten(Tree.Nodes), n => n.Text == "<name>");

            Click(Tree.Nodes[0], MouseButtons.Right);
            CloseMessages(() => Tree.ContextMenuStrip.Items.Cast<ToolStripItem>().First(i => i.Text == "Delete Node").PerformClick());
            Assert.Equal(new[] { "Root element cannot be deleted." }, messages);
            Assert.Equal("#document", Tree.Nodes[0].Text);
        }

        void Save(string path)
        {
            Field<SaveFileDialog>("sfdSaveFile").FileName = path;
            CloseMessages(() => Call("sfdSaveFile_FileOk", form, new System.ComponentModel.CancelEventArgs()));
        }

        [Fact]
        public void SaveWritesTheTreeReloadsItAndConfirms()
        {
            Open("<?xml version=\"1.0\"?><config kind=\"sp\"><proc id=\"1\" note=\"a &amp; b\">sp_get</proc><params><param>x</param></params></config>");
            AddNode(Find("<params>"), "param", "Element");
            // Index path: document, then config (after the declaration), then params (after the
            // attribute node and proc), then the param element added just above.
            AddNode(Tree.Nodes[0].Nodes[1].Nodes[2].Nodes[1], "y", "Value");
            Click(Find("sp_get"), MouseButtons.Left);
            // Committing empty text on the sp_get value node leaves proc with empty inner text
            // after the save.
            Field<TextBox>("txtSelectedNode").Text = "";
            Field<Button>("btnCommitChanges").PerformClick();
            string output = Path.Combine(dir, "out.xml");
            Save(output);

            var saved = new System.Xml.XmlDocument();
            saved.Load(output);
            Assert.Equal("sp", saved.SelectSingleNode("/config/@kind").Value);
            Assert.Equal(new[] { "1", "a & b" }, saved.SelectNodes("/config/proc/@*").Cast<System.Xml.XmlNode>().Select(n => n.Value));
            Assert.Equal("", saved.SelectSingleNode("/config/proc").InnerText);
            Assert.Equal(new[] { "x", "y" }, saved.SelectNodes("/config/params/param").Cast<System.Xml.XmlNode>().Select(n => n.InnerText));
            Assert.Equal("<?xml version=\"1.0\"?>", saved.FirstChild.OuterXml);
            Assert.Equal(output, Field<TextBox>("txtFilename").Text);
            Assert.Equal("ATTRIBUTE: kind", Tree.Nodes[0].Nodes[1].Nodes[0].Text);
            // The save shows exactly one message box, its success notice.
            Assert.Single(messages);
            Assert.Contains("saved successfully", messages[0]);
            string again = Path.Combine(dir, "again.xml");
            Save(again);
            // Saving the reloaded tree again gives an identical file.
            Assert.Equal(File.ReadAllText(output), File.ReadAllText(again));
        }

        [Fact]
        public void SaveKeepsCommentsClosesEmptyElementsAndEscapesText()
        {
            Open("<a x=\"1\"><!--c--><b>t &amp; u</b><e/></a>");
            // Find("1") is the value node under the x attribute; removing it makes the save write
            // x="".
            Find("1").Remove();
            AddNode(Find("<a>"), "v", "Value");
            AddNode(Find("v"), "f", "Element");
            string output = Path.Combine(dir, "out.xml");
            Save(output);
            // Comments are kept, elements with no content are written self-closing, and text keeps
            // its entity escape.
            Assert.Equal(new[] { "<a x=\"\"><!--c-->", "<b>t &amp; u</b>", "<e/>", "<f/>", "</a>" }, File.ReadAllLines(output));
        }

        [Fact]
        public void HelpLinkOpensTheHelpWindow()
        {
            Call("llHelp_Click", form, EventArgs.Empty);
            Form help = Application.OpenForms.Cast<Form>().Single(f => f.Text == "Help");
            Assert.Contains("TO EDIT", help.Controls[0].Text);
            help.Close();
        }

        [Fact]
        public void LogoHandsTheSiteToTheShell()
        {
            string opener = Path.Combine(dir, "xdg-open"), seen = Path.Combine(dir, "seen");
            File.WriteAllText(opener, "#!/bin/sh\necho \"$1\" > '" + seen + "'\n");
            System.Diagnostics.Process.Start("chmod", "+x " + opener).WaitForExit();
            string path = Environment.GetEnvironmentVariable("PATH");
            Environment.SetEnvironmentVariable("PATH", dir + ":" + path);
            try
            {
                Call("pbLogo_Click", form, EventArgs.Empty);
                // Polls for up to 100 × 50 ms = 5 s, because the opener runs as a separate
                // process.
                for (int i = 0; i < 100 && !File.Exists(seen); i++)
                    System.Threading.Thread.Sleep(50);
            }
            finally { Environment.SetEnvironmentVariable("PATH", path); }
            Assert.Equal("http://www.xmltools.example", File.ReadAllText(seen).Trim());
        }
    }
}
