/*
 * Tests the XML editor form by driving its real Windows Forms UI, reaching private controls and
 * members by reflection. Each test loads a document with Open, then acts on tree nodes, grid
 * cells, buttons and menu items. Run starts a timer that answers every dialog the action opens,
 * taking replies from a queue and recording message box texts in messages. Do queues replies and
 * then checks that all were used. Results are checked against the serialized document from Data
 * and against the tag-data tree through AssertInStep. Each test instance gets its own temporary
 * directory, which Dispose deletes along with any open form.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Dorvevia.QTP.XmlEditor;
using Infragistics.Win.UltraWinTree;
using XMLDataIfsLib;
using XMLExtendedDataIfsLib;
using Xunit;

namespace Plugin.Tests
{
    public class PluginTests : IDisposable
    {
        /// <summary>
        /// Sample document that most tests index into. N(0) is book b1 with its two attributes and
        /// its title and price children, N(1) is the empty book b2, and N(0, 0, 0) is the value
        /// node under title.
        /// </summary>
        const string Xml = "<?xml version=\"1.0\"?><!--top--><catalog v=\"2\"><book id=\"b1\" lang=\"en\"><title>T1</title><price>9</price></book><book id=\"b2\" /></catalog>";
        /// <summary>
        /// Instance members of any visibility. Get and Call add DeclaredOnly and walk the base
        /// chain themselves, so members declared on base classes are still found.
        /// </summary>
        const BindingFlags Any = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;

        /// <summary>
        /// A unique folder per test instance, so runs don't share files; Dispose deletes it
        /// recursively.
        /// </summary>
        readonly string dir = Path.Combine(Path.GetTempPath(), "plugin-" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// Message box texts in the order Run saw them, collected over every Run in a test; tests
        /// assert on Single, Last, Count or Distinct of it.
        /// </summary>
        readonly List<string> messages = new List<string>();
        /// <summary>
        /// First-in, first-out handlers; Run dequeues one for each newly seen dialog.
        /// </summary>
        readonly Queue<Action<Form>> replies = new Queue<Action<Form>>();
        /// <summary>
        /// Set by Open; tests that reopen dispose the old form first, and Dispose handles the last
        /// one.
        /// </summary>
        XmlEditorForm form;

        public PluginTests()
        {
            Directory.CreateDirectory(dir);
            // Mono's file dialog starts in the desktop folder and refuses to work when it is missing.
            Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop, Environment.SpecialFolderOption.DoNotVerify));
        }

        public void Dispose()
        {
            // The form stays null in tests that never call Open, such as the host dialog test,
            // which builds its own.
            if (form != null) form.Dispose();
            Directory.Delete(dir, true);
        }

        /// <summary>
        /// Searches the object's type and then each base type. At each level a field wins over a
        /// property of the same name, and the first level that has either ends the search. Throws
        /// MissingMemberException when no level has the member.
        /// </summary>
        static object Get(object o, string name)
        {
            for (Type t = o.GetType(); t != null; t = t.BaseType)
            {
                FieldInfo f = t.GetField(name, Any | BindingFlags.DeclaredOnly);
                if (f != null) return f.GetValue(o);
                PropertyInfo p = t.GetProperty(name, Any | BindingFlags.DeclaredOnly);
                if (p != null) return p.GetValue(o, null);
            }
            throw new MissingMemberException(name);
        }

        static object Call(object o, string name, params object[] args)
        {
            for (Type t = o.GetType(); t != null; t = t.BaseType)
            {
                // Takes the first declared method with the given name and parameter count.
                // Overloads with the same count are not told apart by parameter type. Exceptions
                // thrown by the invoked method arrive wrapped in TargetInvocationException.
                MethodInfo m = t.GetMethods(Any | BindingFlags.DeclaredOnly).FirstOrDefault(x => x.Name == name && x.GetParameters().Length == args.Length);
                if (m != null) return m.Invoke(o, args);
            }
            throw new MissingMethodException(name);
        }

        /// <summary>
        /// These accessors are read again on every use, so they follow whatever form Open created
        /// last.
        /// </summary>
        XmlEditorTree Ed { get { return (XmlEditorTree)Get(form, "Editor"); } }
        UltraTree Tree { get { return (UltraTree)Get(Ed, "XmlTreeView"); } }
        DataGridView Grid { get { return (DataGridView)Get(Ed, "AttributesGrid"); } }
        Button Btn(string name) { return (Button)Get(Ed, name); }
        void Menu(string name) { ((MenuItem)Get(Ed, name)).PerformClick(); }
        /// <summary>
        /// Reaches the document object through the root tag's element interface.
        /// </summary>
        IXMLIfs3 Doc { get { return (IXMLIfs3)((IXMLElemIfs2)Root.XMLElemIfs).Document; } }
        IXMLTagData Root { get { return Ed.GetTagData(); } }
        /// <summary>
        /// Serializes with GetXmlData and strips CR, LF and double spaces, so indentation doesn't
        /// matter: "&lt;a&gt;\r\n  &lt;b /&gt;\r\n&lt;/a&gt;" becomes "&lt;a&gt;&lt;b
        /// /&gt;&lt;/a&gt;". The single space in " /&gt;" survives, which is why some asserts also
        /// fold " /&gt;" into "/&gt;".
        /// </summary>
        string Data { get { string s; Ed.GetXmlData(out s); return s.Replace("\r", "").Replace("\n", "").Replace("  ", ""); } }

        void Open(string xml, bool checkBoxes = false)
        {
            form = new XmlEditorForm();
            // ShowCheckBoxes is set before the form is shown and loaded.
            Ed.ShowCheckBoxes = checkBoxes;
            form.Show();
            // Loading runs inside Run so any message box it raises, such as the read-only notice,
            // is answered instead of blocking the test.
            Run(() => form.InitFromXMLString(xml));
        }

        /// <summary>Runs an action; each dialog it opens gets the next queued reply (OK when none is left), each
        /// message box text is recorded. A dialog still open 4 s after its reply is closed, so no test hangs.</summary>
        void Run(Action action)
        {
            // last is the dialog already handled; waited counts the ticks it has stayed open since
            // then.
            Form last = null;
            int waited = 0;
            // A Windows Forms timer ticks on the UI thread through the message loop, so it keeps
            // firing while the action is inside a modal dialog's loop.
            var timer = new Timer { Interval = 40 };
            timer.Tick += delegate
            {
                // Takes the most recently opened visible form other than the editor as the dialog
                // to handle.
                Form open = Application.OpenForms.Cast<Form>().LastOrDefault(f => f != form && f.Visible);
                // Returns while nothing is open, or while the same dialog has been open for fewer
                // than 100 ticks (100 × 40 ms = 4 s).
                if (open == null || (open == last && ++waited < 100)) return;
                // On the 100th tick with the same dialog still open, the dialog is closed.
                if (open == last) { open.Close(); return; }
                last = open;
                waited = 0;
                // Only message boxes carry the private msgbox_text field, so other dialogs are
                // answered but not recorded.
                FieldInfo text = open.GetType().GetField("msgbox_text", Any);
                if (text != null) messages.Add((string)text.GetValue(open));
                // Takes the next queued reply; with the queue empty it presses OK.
                if (replies.Count > 0) replies.Dequeue()(open);
                else Press(open, "OK");
            };
            timer.Start();
            // The timer is disposed even when the action throws, so it can't fire into later code.
            try { action(); }
            finally { timer.Dispose(); }
        }

        void Do(Action action, params Action<Form>[] answers)
        {
            // All replies are queued before the action runs. The assert then reports leftover
            // replies together with every message seen, which shows which dialog did not appear.
            foreach (var a in answers) replies.Enqueue(a);
            Run(action);
            Assert.True(replies.Count == 0, "unanswered; seen: " + string.Join(" | ", messages));
        }

        /// <summary>
        /// Depth-first list of every descendant control, each parent before its children.
        /// </summary>
        static IEnumerable<Control> All(Control c) { return c.Controls.Cast<Control>().SelectMany(x => new[] { x }.Concat(All(x))); }

        static void Press(Form f, string text)
        {
            // Compares button text with ampersands removed, so a mnemonic "&OK" matches "OK".
            // First throws when no such button exists.
            Button b = All(f).OfType<Button>().First(x => x.Text.Replace("&", "") == text);
            // The click is posted with BeginInvoke, so it runs after the timer tick returns,
            // inside the dialog's own message loop.
            f.BeginInvoke((MethodInvoker)b.PerformClick);
        }

        static Action<Form> Answer(string text) { return f => Press(f, text); }

        static Action<Form> Type(string field, string text)
        {
            // Sets the named private text box on the dialog, then presses OK.
            return f => { ((TextBox)Get(f, field)).Text = text; Press(f, "OK"); };
        }

        /// <summary>Types the path into the file dialog and presses its Open / Save button.</summary>
        static Action<Form> PickFile(string path)
        {
            return f =>
            {
                // The handled form's owner field holds the file dialog object; its private file
                // name combo box and Open/Save button are reached through that object.
                object dialog = Get(f, "owner");
                ((ComboBox)Get(dialog, "fileNameComboBox")).Text = path;
                f.BeginInvoke((MethodInvoker)((Button)Get(dialog, "openSaveButton")).PerformClick);
            };
        }

        /// <summary>The node at the given child positions from the root, expanding on the way.</summary>
        UltraTreeNode N(params int[] path)
        {
            // Starts at the first root node, so N() with no arguments returns the root element.
            // Example: N(0, 0, 0) is catalog, then book b1, then title, then its value node.
            UltraTreeNode n = Tree.Nodes[0];
            foreach (int i in path)
            {
                // Each node on the path is expanded before its child is indexed.
                n.Expanded = true;
                n = n.Nodes[i];
            }
            return n;
        }

        UltraTreeNode Select(UltraTreeNode n)
        {
            // Sets both the active node and the selection, and returns the node so a call can be
            // chained, as in Select(N(0)).Expanded = true.
            Tree.ActiveNode = n;
            n.Selected = true;
            return n;
        }

        string Write(string xml)
        {
            // A fresh random name on each call, so several written files can exist in the same
            // folder at once.
            string path = Path.Combine(dir, Guid.NewGuid().ToString("N") + ".xml");
            File.WriteAllText(path, xml);
            return path;
        }

        void EditCell(int row, string column, string text)
        {
            DataGridView g = Grid;
            // Finds the cell by its column's DataPropertyName, not by header text or index.
            g.CurrentCell = g.Rows[row].Cells.Cast<DataGridViewCell>().First(c => c.OwningColumn.DataPropertyName == column);
            // BeginEdit(true) selects the cell's text; replacing the editing control's text and
            // calling EndEdit commits the edit.
            g.BeginEdit(true);
            g.EditingControl.Text = text;
            g.EndEdit();
        }

        /// <summary>
        /// Moves the current cell to the first visible cell of the last row, so the edited row is
        /// left and its changes are committed.
        /// </summary>
        void LeaveRow() { Grid.CurrentCell = Grid.Rows[Grid.Rows.Count - 1].Cells.Cast<DataGridViewCell>().First(c => c.Visible); }

        string[] Enabled()
        {
            // Button names come back without their "btn" prefix, in this fixed order, with
            // "Duplicate" appended when that menu item is enabled. Tests compare whole arrays, so
            // the order matters; a read-only editor yields just { "ExportXML" }.
            return new[] { "btnAddChild", "btnInsertSibling", "btnAddValue", "btnDelete", "btnExportXML", "btnImportXML", "btnEditAsText", "btnCopy", "btnPaste", "btnCut" }
                .Where(b => Btn(b).Enabled).Select(b => b.Substring(3)).Concat(((MenuItem)Get(Ed, "miDuplicate")).Enabled ? new[] { "Duplicate" } : new string[0]).ToArray();
        }

        /// <summary>The tag tree says what the document says: names, attributes, values and children, in order.</summary>
        static void AssertInStep(IXMLTagData tag)
        {
            IXMLElemIfs e = (IXMLElemIfs)tag.XMLElemIfs;
            object value = null;
            // A null value object means the tag has no value; it is compared as "" against the
            // element's own value.
            tag.GetTagValue(ref value);
            Assert.Equal(e.Value(), value == null ? "" : ((IXMLTagData)value).Value);
            IXMLAttrCollIfs attrs = e.Attributes();
            Assert.Equal(attrs.Count(), tag.NumOfAttrs);
            // Attribute items are numbered from 1, while tag children below are numbered from 0,
            // hence Item(i + 1) in the child check.
            for (int i = 1; i <= attrs.Count(); i++)
            {
                object a = null;
                tag.GetAttrByName(attrs.Item(i).Name(), ref a);
                Assert.Equal(attrs.Item(i).Value(), ((IXMLAttrData)a).Value);
            }
            IXMLElemCollIfs children = e.ChildElements();
            Assert.Equal(children.Count(), tag.NumOfChilds);
            for (int i = 0; i < tag.NumOfChilds; i++)
            {
                object c = null;
                tag.GetChild(i, ref c);
                Assert.Equal(children.Item(i + 1).ElementName(), ((IXMLElemIfs)((IXMLTagData)c).XMLElemIfs).ElementName());
                // Each child must point back to this same tag object, not just to an equal one.
                Assert.Same(tag, ((IXMLTagData)c).GetParent());
                // Recurses, so the whole subtree is compared.
                AssertInStep((IXMLTagData)c);
            }
        }

        // ---- one test per job ----

        [Fact]
        public void HostDialogSetsAndReportsItsProperties()
        {
            var dlg = new XmlEditorForm();
            // Drives the form only through its host interface; the test's own form field stays
            // null.
            XmlEditorFormIfs host = dlg;
            host.SetProperties("Edit", "n1", "d1", true, false);
            host.InitFromXMLString(Xml);
            Assert.Equal("Edit", dlg.Text);
            Assert.True(((TextBox)Get(dlg, "txtDescription")).ReadOnly);
            bool cancel = true, dirty;
            string name, description;
            object tag;
            // The single reply renames the XML in the dialog and presses OK, so cancel becomes
            // false and the name read back is the new one.
            Do(() => host.ShowForm(out cancel), f => { ((TextBox)Get(f, "txtName")).Text = "n2"; Press(f, "OK"); });
            Assert.False(cancel);
            host.GetXMLName(out name);
            host.GetXMLDescription(out description);
            host.GetDataObject(out tag);
            host.IsDirty(out dirty);
            Assert.Equal(new[] { "n2", "d1" }, new[] { name, description });
            Assert.Equal("catalog", ((IXMLElemIfs)((IXMLTagData)tag).XMLElemIfs).ElementName());
            Assert.False(dirty);
            // Pressing Cancel on the second showing reports cancel as true.
            Do(() => host.ShowForm(out cancel), Answer("Cancel"));
            Assert.True(cancel);
            host.Dispose2();
            Assert.True(dlg.IsDisposed);
        }

        [Fact]
        public void LoadFromStringFileAndTagDataMalformedThrowsSeveralRootsReadOnly()
        {
            Open(Xml);
            Assert.Equal("catalog", Tree.Nodes[0].Text);
            var other = new XmlEditorTree();
            other.LoadFromXML(Write("<r><x/></r>"));
            // LoadFromXML takes a file path, while LoadXml below takes the XML text itself.
            Assert.Equal("<r><x /></r>", ((IXMLElemIfs)other.GetTagData().XMLElemIfs).ToString().Replace("\r", "").Replace("\n", "").Replace("  ", ""));
            var copy = new XmlEditorForm();
            copy.InitFromObject(Root);
            Assert.Equal("catalog", ((UltraTree)Get(Get(copy, "Editor"), "XmlTreeView")).Nodes[0].Text);
            copy.Dispose();

            var bad = new XmlEditorTree();
            // The load runs inside Run so the error box is recorded. The asserts then show that a
            // failed load disposes that editor.
            Run(() => Assert.ThrowsAny<Exception>(() => bad.LoadXml("<a><b></a>")));
            Assert.StartsWith("Cannot load the XML:", messages.Single());
            Assert.True(bad.IsDisposed);
            // A failed reload of the open form leaves its previous document unchanged, as the next
            // assert compares.
            Run(() => Assert.ThrowsAny<Exception>(() => form.InitFromXMLString("<a><b></a>")));
            Assert.Equal(Xml.Replace(" />", "/>"), Data.Replace(" />", "/>"));

            form.Dispose();
            // Two top-level elements: the editor shows them read-only, and only export stays
            // enabled.
            Open("<a/><b/>");
            Assert.StartsWith("The XML is shown read-only", messages.Last());
            Assert.True(Ed.ReadOnly);
            Assert.True(((Label)Get(Ed, "lblReadOnly")).Visible);
            Assert.Equal(new[] { "ExportXML" }, Enabled());
        }

        [Fact]
        public void SelectingShowsAttributesOrValueAndFollowsWithMenus()
        {
            Open(Xml);
            Select(N(0));
            // Lists the grid's attribute rows, skipping the new-row placeholder; cell 1 holds the
            // name and cell 2 the value.
            Assert.Equal(new[] { "lang=en", "id=b1" }, Grid.Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow).Select(r => r.Cells[1].Value + "=" + r.Cells[2].Value));
            Assert.Contains("AddValue", Enabled());
            Select(N(0, 0, 0));
            Assert.Equal("Value: T1", N(0, 0, 0).Text);
            Assert.Equal("T1", Grid.Rows[0].Cells.Cast<DataGridViewCell>().Single(c => c.Visible).Value);
        }

        [Fact]
        public void AddChildInsertSiblingAddValueAndRefusedName()
        {
            Open(Xml);
            Select(N(0)).Expanded = true;
            // Adding a child to book b1 appends isbn after its existing children.
            Do(() => Btn("btnAddChild").PerformClick(), Type("txtName", "isbn"));
            Assert.Equal(new[] { "title", "price", "isbn" }, N(0).Nodes.Cast<UltraTreeNode>().Select(n => n.Text));
            Select(N(1));
            Do(() => Btn("btnAddChild").PerformClick(), Type("txtName", "page"));
            // The expected data shows shelf placed after book b2 as its sibling, not inside it.
            Do(() => Menu("miInsertChild"), Type("txtName", "shelf"));
            Select(N(1, 0));
            // Adding a value to the empty page element gives it the text "New Value".
            Btn("btnAddValue").PerformClick();
            Assert.Equal("<?xml version=\"1.0\"?><!--top--><catalog v=\"2\"><book id=\"b1\" lang=\"en\"><title>T1</title><price>9</price><isbn /></book><book id=\"b2\"><page>New Value</page></book><shelf /></catalog>", Data);
            // A name containing a space is refused; the extra OK reply answers the resulting error
            // box.
            Do(() => Btn("btnAddChild").PerformClick(), Type("txtName", "a b"), Answer("OK"));
            Assert.Equal("Cannot add the child element.", messages.Single());
            Assert.DoesNotContain("a b", Data);
        }

        [Fact]
        public void EditValueAndAddEditDeleteAttributesInTheGrid()
        {
            Open(Xml);
            Select(N(0, 0, 0));
            // A value node's grid shows a single visible cell, bound to ValueOfNode.
            EditCell(0, "ValueOfNode", "T2");
            Assert.Equal("Value: T2", N(0, 0, 0).Text);
            Select(N(0));
            // Row 2 is the row after the two existing attributes, where a new attribute is typed.
            EditCell(2, "Attribute", "year");
            EditCell(2, "Value", "2020");
            LeaveRow();
            Grid.CurrentCell = Grid.Rows[1].Cells[2];
            // The Return key on the id value cell, sent through the grid's protected key handler,
            // starts editing that cell.
            Call(Grid, "ProcessDataGridViewKey", new KeyEventArgs(Keys.Return));
            Grid.EditingControl.Text = "b9";
            Grid.EndEdit();
            LeaveRow();
            Assert.Contains("<book id=\"b9\" lang=\"en\" year=\"2020\"><title>T2</title>", Data);
            Grid.CurrentCell = Grid.Rows[0].Cells[2];
            Grid.Rows[0].Selected = true;
            // With the whole row selected, the Delete key asks for confirmation before removing
            // the attribute.
            Do(() => Call(Grid, "ProcessDataGridViewKey", new KeyEventArgs(Keys.Delete)), Answer("Yes"));
            Assert.Equal("Are you sure you want to delete the selected attribute?", messages.Single());
            Assert.Contains("<book id=\"b9\" year=\"2020\">", Data);
            AssertInStep(Root);
        }

        [Fact]
        public void DeleteAsksAndRemovesTheNodes()
        {
            Open(Xml);
            Select(N(1));
            Do(() => Btn("btnDelete").PerformClick(), Answer("Yes"));
            Assert.Equal("Are you sure you want to delete the selected nodes?", messages.Single());
            Assert.Equal(1, Tree.Nodes[0].Nodes.Count);
            Assert.DoesNotContain("b2", Data);
            form.Dispose();
            Open("<r><p>t<b/></p></r>");
            Select(N(0, 0));
            // Deleting the text node of p leaves only its b child.
            Do(() => Btn("btnDelete").PerformClick(), Answer("Yes"));
            Assert.Equal("<r><p><b /></p></r>", Data);
        }

        [Fact]
        public void CopyCutPasteAndDuplicateFromButtonsAndMenus()
        {
            Open(Xml);
            Select(N(1));
            Btn("btnCopy").PerformClick();
            Select(N(0));
            Menu("miPaste");
            Select(N(0, 0));
            Menu("miCut");
            Select(N(1));
            Btn("btnPaste").PerformClick();
            Select(N(0, 0));
            Menu("miDuplicate");
            // Expected document after copying b2 into b1, cutting title out of b1 into b2, and
            // duplicating price.
            Assert.Equal("<?xml version=\"1.0\"?><!--top--><catalog v=\"2\"><book id=\"b1\" lang=\"en\"><price>9</price><book id=\"b2\" /><price>9</price></book><book id=\"b2\"><title>T1</title></book></catalog>", Data);
            Assert.Equal(new[] { "price", "book", "price" }, N(0).Nodes.Cast<UltraTreeNode>().Select(n => n.Text));
            Assert.Equal("Value: T1", N(1, 0, 0).Text);
            AssertInStep(Root);
            form.Dispose();
            Open("<r><s xmlns:p=\"u\"><x p:a=\"1\"/></s></r>");
            Select(N(0, 0));
            Menu("miCut");
            Select(N());
            // The cut element uses a namespace prefix declared on its parent. Answering No to the
            // paste prompt leaves the document as it was.
            Do(() => Btn("btnPaste").PerformClick(), Answer("No"));
            Assert.Equal("<r><s xmlns:p=\"u\"><x p:a=\"1\" /></s></r>", Data);
        }

        [Fact]
        public void ImportIntoAnEmptyEditorAndExportTheDocument()
        {
            // An empty string gives an editor with no document, where only AddChild and ImportXML
            // are enabled.
            Open("");
            Assert.Equal(new[] { "AddChild", "ImportXML" }, Enabled());
            Do(() => Btn("btnImportXML").PerformClick(), PickFile(Write(Xml)));
            Assert.Equal("catalog", Tree.Nodes[0].Text);
            string path = Path.Combine(dir, "out.xml");
            Do(() => Menu("miExportXML"), PickFile(path));
            Assert.Equal(Data, File.ReadAllText(path).Replace("\r", "").Replace("\n", "").Replace("  ", ""));
        }

        [Fact]
        public void EditAsTextReplacesTheElementAndRefusesBadXml()
        {
            Open(Xml);
            Select(N(0));
            string shown = null;
            // The first reply captures the shown text and types malformed XML, OK answers the
            // error box, and the third reply types a valid replacement.
            Do(() => Btn("btnEditAsText").PerformClick(),
                f => { shown = ((TextBox)Get(f, "txtXml")).Text; Type("txtXml", "<book><x>")(f); },
                Answer("OK"), Type("txtXml", "<book a=\"1\"><x>2</x></book>"));
            Assert.StartsWith("<book id=\"b1\" lang=\"en\">", shown);
            Assert.StartsWith("Cannot load the XML:", messages.Single());
            Assert.Contains("<book a=\"1\"><x>2</x></book><book id=\"b2\" />", Data);
            Assert.Equal("x", N(0, 0).Text);
            Assert.True(Ed.IsDirty);
        }

        [Fact]
        public void CheckBoxesCheckSelectAllAndClearAll()
        {
            Open(Xml, true);
            Assert.True(Btn("btnSelectAll").Visible);
            // Checking a tree node sets Check to 1 on the matching tag data.
            N(0).CheckedState = CheckState.Checked;
            object b1 = null, title = null, attr = null;
            Root.GetChild(0, ref b1);
            Assert.Equal(1, ((IXMLTagData)b1).Check);
            Select(N(1));
            Btn("btnSelectAll").PerformClick();
            Assert.Equal("b2", Grid.Rows[0].Cells[2].Value);
            ((IXMLTagData)b1).GetChild(0, ref title);
            ((IXMLTagData)b1).GetAttr(0, ref attr);
            // Select All also marks the root, the title and a b1 attribute, which shows up as bit
            // 8 of that attribute's Flags.
            Assert.Equal(new[] { 1, 1, 8 }, new[] { Root.Check, ((IXMLTagData)title).Check, ((IXMLAttrData)attr).Flags & 8 });
            Assert.Equal(CheckState.Checked, N(1).CheckedState);
            Btn("btnClearAll").PerformClick();
            Assert.Equal(new[] { 0, 0, 0 }, new[] { Root.Check, ((IXMLTagData)title).Check, ((IXMLAttrData)attr).Flags & 8 });
            Assert.Equal(CheckState.Unchecked, N(0).CheckedState);
        }

        [Fact]
        public void NumpadStarExpandsTheSubtreeAskingFirstWhenLarge()
        {
            Open(Xml);
            Select(Tree.Nodes[0]);
            Call(Tree, "OnKeyDown", new KeyEventArgs(Keys.Multiply));
            Assert.True(N(0, 0).Expanded);
            Assert.Equal("Value: T1", N(0, 0).Nodes[0].Text);
            form.Dispose();
            // 600 elements, each with a child, make the subtree large enough that the expand key
            // asks first.
            Open("<r>" + string.Concat(Enumerable.Repeat("<a><b/></a>", 600)) + "</r>");
            Select(Tree.Nodes[0]);
            // Cancel on the prompt leaves the root collapsed; OK on the next try expands the whole
            // subtree.
            Do(() => Call(Tree, "OnKeyDown", new KeyEventArgs(Keys.Multiply)), Answer("Cancel"));
            Assert.False(Tree.Nodes[0].Expanded);
            Do(() => Call(Tree, "OnKeyDown", new KeyEventArgs(Keys.Multiply)), Answer("OK"));
            Assert.True(Tree.Nodes[0].Nodes[599].Expanded);
            // Two messages, one for each prompt; the small document earlier raised none.
            Assert.Equal(2, messages.Count);
        }

        [Fact]
        public void GetXmlDataReturnsTheEditedDocumentAndIsDirtyFollows()
        {
            Open(Xml);
            Assert.False(Ed.IsDirty);
            Assert.Equal(Xml.Replace(" />", "/>"), Data.Replace(" />", "/>"));
            Select(N(1));
            Btn("btnAddValue").PerformClick();
            Assert.True(Ed.IsDirty);
            Assert.Contains("<book id=\"b2\">New Value</book>", Data);
        }

        // ---- the rules the jobs rest on ----

        [Fact]
        public void MenusFollowTheSelectionKindAndTheClipboard()
        {
            Open(Xml);
            Select(Tree.Nodes[0]);
            // Enabled sets differ by selection: the root here, then an element that has children,
            // the empty element b2, and finally a value node.
            Assert.Equal(new[] { "AddChild", "AddValue", "ExportXML", "ImportXML", "EditAsText" }, Enabled());
            Select(N(0, 0));
            Assert.Equal(new[] { "AddChild", "InsertSibling", "Delete", "ImportXML", "EditAsText", "Copy", "Cut", "Duplicate" }, Enabled());
            Select(N(1));
            Assert.Equal(new[] { "AddChild", "InsertSibling", "AddValue", "Delete", "ImportXML", "EditAsText", "Copy", "Cut", "Duplicate" }, Enabled());
            Select(N(0, 0, 0));
            Assert.Equal(new[] { "Delete", "Copy", "Cut" }, Enabled());
            Btn("btnCopy").PerformClick();
            Select(N(0, 0));
            // With a value node on the clipboard, Paste is offered on the empty b2 but not on
            // title.
            Assert.DoesNotContain("Paste", Enabled());
            Select(N(1));
            Assert.Contains("Paste", Enabled());
            Btn("btnPaste").PerformClick();
            Assert.Contains("<book id=\"b2\">T1</book>", Data);
            // Clears the selection before switching to read-only, so only ExportXML remains
            // enabled.
            N(1).Selected = false;
            Ed.ReadOnly = true;
            Assert.Equal(new[] { "ExportXML" }, Enabled());
        }

        [Fact]
        public void DeleteRefusesTheRootAndKeepsNodesOnNo()
        {
            Open(Xml);
            Select(Tree.Nodes[0]);
            // Deleting the root through UIDelete raises no dialog: the messages asserted below
            // hold only the later question.
            Call(Ed, "UIDelete");
            Select(N(1));
            Do(() => Menu("miDelete"), Answer("No"));
            Assert.Equal(new[] { "Are you sure you want to delete the selected nodes?" }, messages);
            Assert.Equal(2, N().Nodes.Count);
            Assert.Equal(Xml.Replace(" />", "/>"), Data.Replace(" />", "/>"));
        }

        [Fact]
        public void PasteIntoTheCopiedSubtreeIsRefused()
        {
            Open(Xml);
            Select(N(0));
            Btn("btnCopy").PerformClick();
            Select(N(0, 1));
            // The copied b1 cannot be pasted into its own child price, and the next paste shows it
            // cannot be pasted into itself either.
            Do(() => Btn("btnPaste").PerformClick(), Answer("OK"));
            Select(N(0));
            Do(() => Btn("btnPaste").PerformClick(), Answer("OK"));
            Assert.Equal(2, messages.Count(m => m == "The nodes cannot be pasted into themselves or their own children."));
            Assert.Equal(Xml.Replace(" />", "/>"), Data.Replace(" />", "/>"));
            Assert.Equal(2, N(0).Nodes.Count);
        }

        [Fact]
        public void AttributeWithEmptyOrRepeatedNameIsRefused()
        {
            Open(Xml);
            Select(N(0));
            // An empty attribute name is refused. Distinct is used below because the refusal can
            // appear more than once.
            Run(() => { EditCell(2, "Attribute", ""); EditCell(2, "Value", "x"); LeaveRow(); });
            Assert.NotEmpty(messages);
            Run(() => { EditCell(2, "Attribute", "id"); LeaveRow(); });
            Assert.Equal(new[] { "Cannot add the attribute. The name is empty or already exists." }, messages.Distinct());
            Assert.Contains("<book id=\"b1\" lang=\"en\">", Data);
            AssertInStep(Root);
        }

        [Fact]
        public void ImportAsksThenReplacesTheSelectedSubtree()
        {
            Open(Xml);
            string file = Write("<item kind=\"new\"><name>n</name><!--ic--><![CDATA[cd]]></item>");
            Select(N(0));
            Do(() => Menu("miImportXML"), Answer("No"));
            Assert.Contains("lang=\"en\"", Data);
            // Yes answers the question, then PickFile fills in the file dialog.
            Do(() => Btn("btnImportXML").PerformClick(), Answer("Yes"), PickFile(file));
            Assert.Equal("Importing replaces the content of the selected element. Continue?", messages.Last());
            Assert.Contains("<catalog v=\"2\"><book kind=\"new\"><name>n</name><!--ic--><![CDATA[cd]]></book><book id=\"b2\" /></catalog>", Data);
            N(0).Expanded = true;
            Assert.Equal(new[] { "name" }, N(0).Nodes.Cast<UltraTreeNode>().Select(n => n.Text));
            AssertInStep(Root);
        }

        [Fact]
        public void EditAsTextOfTheRootCopiesEverything()
        {
            Open(Xml);
            Select(Tree.Nodes[0]);
            string shown = null;
            Do(() => Btn("btnEditAsText").PerformClick(),
                f => { shown = ((TextBox)Get(f, "txtXml")).Text; Type("txtXml", "<?xml version=\"1.0\"?><!--new--><catalog x=\"1\" xmlns:p=\"urn:p\" p:y=\"2\"><!--c1--><a>t</a><![CDATA[d]]>v</catalog>")(f); });
            // Editing the root as text shows the declaration and the leading comment as well,
            // separated by CRLF.
            Assert.StartsWith("<?xml version=\"1.0\"?>\r\n<!--top-->\r\n<catalog", shown);
            string data = Data;
            Assert.StartsWith("<?xml version=\"1.0\"?><!--new--><catalog", data);
            foreach (string part in new[] { "x=\"1\"", "xmlns:p=\"urn:p\"", "p:y=\"2\"", "<a>t</a>", "<!--c1-->", "<![CDATA[d]]>", ">v" })
                Assert.Contains(part, data);
            Assert.DoesNotContain("book", data);
            Assert.Equal("Value: v", N(0).Text);
            AssertInStep(Root);
        }

        [Fact]
        public void TagDataStaysInStepWithTheDocument()
        {
            Open(Xml);
            Select(N(1));
            Do(() => Btn("btnAddChild").PerformClick(), Type("txtName", "c"));
            AssertInStep(Root);
            Select(N(0));
            Do(() => Btn("btnInsertSibling").PerformClick(), Type("txtName", "s"));
            AssertInStep(Root);
            // After s is inserted after b1, N(0, 1, 0) is the value node of b1's price, so price
            // ends up empty.
            Select(N(0, 1, 0));
            Do(() => Btn("btnDelete").PerformClick(), Answer("Yes"));
            AssertInStep(Root);
            Assert.Equal("<?xml version=\"1.0\"?><!--top--><catalog v=\"2\"><book id=\"b1\" lang=\"en\"><title>T1</title><price></price></book><s /><book id=\"b2\"><c /></book></catalog>", Data);
        }
    }
}
