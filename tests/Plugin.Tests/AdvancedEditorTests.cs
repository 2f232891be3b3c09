/*
 * Hosts the XmlAdvancedEditor control on a plain form and checks its tree, attribute grid,
 * check-flag controls and output-value parameters against the tag data behind each tree node.
 * Private fields, including those of base types, are reached by reflection. A dialog raised inside
 * an action is answered by Answer's timer, which records message box texts in order and accepts or
 * cancels the parameter dialog. Handlers of the non-public CheckFlagsChanged event are added by
 * reflection and recorded in raised. Rack supplies the host's test options object, so FinalApply's
 * writes can be read back.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Dorvevia.QTP.XmlEditor;
using ExposeInterfacesLib;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinTree;
using MicSetObjLib;
using XMLExtendedDataIfsLib;
using Xunit;

// The plug-in's forms share one WinForms message loop under Mono, and a test's timer closes
// whatever dialog is open: the test classes run one after another.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Plugin.Tests
{
    /// <summary>The checkpoint editor (XmlAdvancedEditor) on a plain host form, as the host shows it.</summary>
    public class AdvancedEditorTests : IDisposable
    {
        /// <summary>
        /// Tree paths used below: Select(e) is root, 0 is the first item, 0,0 is its "Value: 10"
        /// node, 1 is the empty item and 2 is other.
        /// </summary>
        const string Xml = "<root a=\"1\"><item id=\"7\">10</item><item/><other/></root>";
        /// <summary>
        /// A new form for each test, since xUnit builds a new instance per test. Disposing it
        /// disposes the editors added to it.
        /// </summary>
        readonly Form host = new Form();
        /// <summary>
        /// Texts of the message boxes closed by Answer, in the order they appeared.
        /// </summary>
        readonly List<string> messages = new List<string>();
        /// <summary>
        /// Argument arrays of each CheckFlagsChanged event, as passed to OnCheckFlags.
        /// </summary>
        readonly List<object[]> raised = new List<object[]>();

        public void Dispose() { host.Dispose(); }

        XmlAdvancedEditor Open(bool output)
        {
            var editor = new XmlAdvancedEditor { Dock = DockStyle.Fill };
            host.Controls.Add(editor);
            host.Show();
            // The check boxes and the output mode are set on the shown editor before the XML is
            // loaded.
            editor.ShowCheckBoxes = true;
            editor.IsOutput = output;
            editor.LoadXml(Xml);
            return editor;
        }

        /// <summary>
        /// GetField with NonPublic does not return private fields declared on a base class, so each
        /// type up the chain is searched in turn.
        /// </summary>
        static T Get<T>(object o, string name)
        {
            for (Type t = o.GetType(); t != null; t = t.BaseType)
            {
                FieldInfo f = t.GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public);
                if (f != null) return (T)f.GetValue(o);
            }
            throw new MissingFieldException(name);
        }

        static UltraTree Tree(XmlAdvancedEditor e) { return Get<UltraTree>(e, "XmlTreeView"); }
        static UltraGrid Grid(XmlAdvancedEditor e) { return Get<UltraGrid>(e, "AttributesGrid"); }

        /// <summary>Expands down the path of node texts and selects the node found.</summary>
        static UltraTreeNode Select(XmlAdvancedEditor e, params object[] path)
        {
            // Each step expands the current node first, then picks a child by index (int) or by
            // exact text; with no steps the root is selected.
            UltraTreeNode node = Tree(e).Nodes[0];
            foreach (object step in path)
            {
                node.Expanded = true;
                node = step is int ? node.Nodes[(int)step] : node.Nodes.Cast<UltraTreeNode>().First(n => n.Text == (string)step);
            }
            node.Selected = true;
            Tree(e).ActiveNode = node;
            return node;
        }

        /// <summary>Runs an action; a timer answers each dialog met: message boxes are recorded and
        /// closed, the parameter dialog gets OK (accept) or Cancel.</summary>
        void Answer(bool accept, Action action)
        {
            // The 50 ms ticks run on the UI thread, also inside the modal loop of a dialog opened
            // by action.
            var timer = new Timer { Interval = 50 };
            timer.Tick += delegate
            {
                foreach (Form open in Application.OpenForms.Cast<Form>().ToList())
                {
                    // A message box is recognised by its type name. Its text is read from the
                    // msgbox_text field when present, otherwise from its caption.
                    if (open.GetType().Name.Contains("MessageBox"))
                    {
                        var text = open.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic);
                        messages.Add(text != null ? (string)text.GetValue(open) : open.Text);
                        open.Close();
                    }
                    else if (open.Text == "Parameter")
                        open.DialogResult = accept ? DialogResult.OK : DialogResult.Cancel;
                }
            };
            timer.Start();
            // The timer is disposed in finally, so no tick outlives the action, even if it throws.
            try { action(); }
            finally { timer.Dispose(); }
        }

        /// <summary>Puts the grid into edit mode on a row's Check cell, as a click on it does.</summary>
        static void EditCheck(XmlAdvancedEditor e, int row)
        {
            // Making the Check cell current and beginning the edit has the effect of a click on
            // it. Pump lets the queued events run.
            DataGridView grid = Grid(e);
            grid.CurrentCell = grid.Rows[row].Cells["Check"];
            grid.BeginEdit(false);
            Pump();
        }

        /// <summary>
        /// Five rounds of pending messages, enough for the edit events raised above.
        /// </summary>
        static void Pump() { for (int i = 0; i < 5; i++) Application.DoEvents(); }

        /// <summary>
        /// The protected OnClick is called directly. On a CheckBox with AutoCheck it toggles
        /// Checked, as a user click does.
        /// </summary>
        static void Click(Control c) { typeof(Control).GetMethod("OnClick", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(c, new object[] { EventArgs.Empty }); }

        /// <summary>
        /// Bound by name at 551; the signature must match the event's delegate type.
        /// </summary>
        internal void OnCheckFlags(IXMLTagData tag, bool attrs, bool childs, int num, string type) { raised.Add(new object[] { tag, attrs, childs, num, type }); }

        [Fact]
        public void CheckNumberOfAttributesAndChildrenUpdatesTagData()
        {
            var e = Open(false);
            // The event is not public, so its add accessor is fetched with nonPublic set to true.
            EventInfo ev = typeof(XmlAdvancedEditor).GetEvent("CheckFlagsChanged", BindingFlags.Instance | BindingFlags.NonPublic);
            ev.GetAddMethod(true).Invoke(e, new object[] { Delegate.CreateDelegate(ev.EventHandlerType, this, "OnCheckFlags") });
            Select(e, "other");
            IXMLTagData root = (IXMLTagData)Select(e).Tag;
            var types = Get<ComboBox>(e, "cmbChildType");
            // "Any Child" comes first, followed by each child element name once: item appears
            // twice but is listed once.
            Assert.Equal(new object[] { "Any Child", "item", "other" }, types.Items.Cast<object>().ToArray());

            // The root has one attribute, a, so the count to check is 1, and the event reports the
            // root's tag data.
            Click(Get<CheckBox>(e, "chkAttrNum"));
            Assert.Equal(1, root.GetCheckNumOfAttrs());
            Assert.Same(root, raised.Last()[0]);
            // Ticking the child count enables the number box; 3 and "Any Child" then reach the tag
            // data and the last event.
            Click(Get<CheckBox>(e, "chkChildNum"));
            Assert.True(Get<NumericUpDown>(e, "numChildNum").Enabled);
            Get<NumericUpDown>(e, "numChildNum").Value = 3;
            types.Text = (string)types.Items[0];
            string type = null; int num = 0;
            root.GetChildTagsInfo(ref type, ref num);
            Assert.Equal(new object[] { 1, XmlAdvancedEditor.AnyChildStr, 3 }, new object[] { root.GetCheckChildTags(), type, num });
            Assert.Equal(new object[] { root, true, true, 3, "Any Child" }, raised.Last());

            // The type is switched to item before moving away. Back on root at 573, the controls
            // reload its stored state: both boxes ticked, 3 and item.
            types.Text = "item";
            Select(e, "other");
            Assert.False(Get<CheckBox>(e, "chkChildNum").Checked);
            Select(e);
            Assert.Equal(new object[] { true, true, 3m, "item" }, new object[] { Get<CheckBox>(e, "chkAttrNum").Checked, Get<CheckBox>(e, "chkChildNum").Checked, Get<NumericUpDown>(e, "numChildNum").Value, types.Text });
        }

        [Fact]
        public void OutputValueCheckOpensParameterDialog()
        {
            var e = Open(true);
            // This is the first item's "Value: 10" node.
            UltraTreeNode value = Select(e, 0, 0);
            IXMLTagData tag = (IXMLTagData)value.Tag;
            Answer(true, () => value.CheckedState = CheckState.Checked);
            Assert.Equal(CheckState.Checked, value.CheckedState);
            Assert.Equal((int)eXMLFlagsCode.eFlagOutput, tag.Flags & (int)eXMLFlagsCode.eFlagOutput);
            // The accepted parameter gets a name built from the element name, value_item, shown in
            // the grid.
            Assert.Equal("value_item", Grid(e).Rows[0].Cells["ValueOfNode"].Value);
            Assert.Empty(messages);

            value.CheckedState = CheckState.Unchecked;
            // The node is unchecked first, so Cancel on the dialog shows the check being rolled
            // back along with one message.
            Answer(false, () => value.CheckedState = CheckState.Checked);
            Assert.Equal(CheckState.Unchecked, value.CheckedState);
            Assert.Equal(new[] { "The value was not set as an output value." }, messages);
        }

        [Fact]
        public void OutputAttributeCheckOpensParameterDialog()
        {
            var e = Open(true);
            UltraTreeNode item = Select(e, 0);
            IXMLTagData tag = (IXMLTagData)item.Tag;
            // Grid row 0 of the first item is its id attribute; accepting names the parameter
            // attribute_id and checks the item's node.
            Answer(true, () => EditCheck(e, 0));
            object attr = null;
            tag.GetAttrByName("id", ref attr);
            Assert.Equal("attribute_id", ((IXMLAttrData)attr).ParamCommand);
            Assert.Equal(CheckState.Checked, item.CheckedState);
            Assert.Empty(messages);

            // On the root, row 0 is attribute a; Cancel leaves it without the output flag and the
            // node unchecked.
            UltraTreeNode root = Select(e);
            Answer(false, () => EditCheck(e, 0));
            ((IXMLTagData)root.Tag).GetAttrByName("a", ref attr);
            Assert.Equal(0, ((IXMLAttrData)attr).Flags & (int)eXMLFlagsCode.eFlagOutput);
            Assert.Equal(CheckState.Unchecked, root.CheckedState);
            Assert.Equal(new[] { "The attribute was not set as an output value." }, messages);
        }

        [Theory]
        [InlineData(false)]
        [InlineData(true)]
        public void ValueCellButtonParameterizesTheAttribute(bool output)
        {
            var e = Open(output);
            UltraTreeNode item = Select(e, 0);
            DataGridView grid = Grid(e);
            // Making the Value cell current shows the grid's single visible button, which opens
            // the parameter dialog.
            grid.CurrentCell = grid.Rows[0].Cells["Value"];
            Answer(true, () => Click(grid.Controls.OfType<Button>().Single(b => b.Visible)));
            object attr = null;
            ((IXMLTagData)item.Tag).GetAttrByName("id", ref attr);
            Assert.Equal("attribute_id", ((IXMLAttrData)attr).ParamCommand);
            // In output mode the node is checked once the dialog has run.
            Assert.Equal(output ? CheckState.Checked : CheckState.Unchecked, item.CheckedState);
            Assert.Empty(messages);
        }

        [Fact]
        public void SyncKeepsTwoEditorsSelectionsInStep()
        {
            var first = Open(false);
            var second = new XmlAdvancedEditor { Dock = DockStyle.Right };
            host.Controls.Add(second);
            // The second editor is loaded from the first one's tag data, so both trees have the
            // same shape.
            second.LoadXml(first.GetTagData());
            first.Sync(second);
            second.Sync(first);
            // Each editor syncs to the other; a selection in either one selects the node at the
            // same place in its partner.
            Select(first, 1);
            Assert.Same(Tree(second).Nodes[0].Nodes[1], second.SelectedNode);
            Select(second, 0, 0);
            Assert.Equal("Value: 10", first.SelectedNode.Text);
            Assert.Same(Tree(first).Nodes[0].Nodes[0], first.SelectedNode.Parent);
        }

        /// <summary>The host's rack with its test options setting, handed to the editor.</summary>
        ScriptSetting Rack(XmlAdvancedEditor e)
        {
            // The editor finds the settings object in the rack under RACK_NAME_TEST_OPTIONS.
            var rack = new ObjectRack();
            var setting = new ScriptSetting();
            rack.AddObject(XmlEditorTree.RACK_NAME_TEST_OPTIONS, setting);
            e.SetRack(rack);
            return setting;
        }

        [Fact]
        public void FinalApplyMarksTestOptionsAfterParameter()
        {
            var e = Open(true);
            ScriptSetting setting = Rack(e);
            UltraTreeNode value = Select(e, 0, 0);
            Answer(true, () => value.CheckedState = CheckState.Checked);
            e.FinalApply();
            // After an accepted parameter, FinalApply stores -1 under EnvVarsDirty.
            Assert.Equal(-1, setting["EnvVarsDirty"]);
        }

        [Fact]
        public void PanelFollowsSelectionKindAndReadOnly()
        {
            var e = Open(false);
            var panel = Get<Panel>(e, "pnlExtended");
            // Read-only leaves the panel visible but disabled.
            e.ReadOnly = true;
            Assert.Equal(new[] { true, false }, new[] { panel.Visible, panel.Enabled });
            e.ReadOnly = false;
            Assert.True(panel.Enabled);
            // Selecting a value node hides the panel. An element with its Attribute cell current
            // shows the panel, enabled.
            Select(e, 0, 0);
            Assert.False(panel.Visible);
            Select(e, 0);
            DataGridView grid = Grid(e);
            grid.CurrentCell = grid.Rows[0].Cells["Attribute"];
            Assert.Equal(new[] { true, true }, new[] { panel.Visible, panel.Enabled });
            // In output mode the panel stays hidden on the root.
            e.IsOutput = true;
            Select(e);
            Assert.False(panel.Visible);
        }

        [Fact]
        public void CheckFlagsRefusedForSeveralNodes()
        {
            var e = Open(false);
            UltraTreeNode first = Select(e, 1);
            // Adds the empty item and the first item's next sibling, other, to the selection, so
            // two nodes are selected.
            typeof(UltraTree).GetMethod("SetSelected", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(Tree(e), new object[] { Tree(e).Nodes[0].Nodes[2], true, true });
            // With two nodes selected the change is refused with one message, and the first node's
            // count stays 0.
            Answer(true, () => Click(Get<CheckBox>(e, "chkAttrNum")));
            Assert.Equal(0, ((IXMLTagData)first.Tag).GetCheckNumOfAttrs());
            Assert.Single(messages);
        }

        [Fact]
        public void OutputModeRefusals()
        {
            var e = Open(true);
            UltraTreeNode root = Select(e);
            // In output mode an element can be checked only after one of its attributes is set as
            // an output value.
            Answer(true, () => root.CheckedState = CheckState.Checked);
            Assert.Equal(CheckState.Unchecked, root.CheckedState);
            Assert.Equal(new[] { "Set at least one attribute of this element as an output value first." }, messages);

            DataGridView grid = Grid(e);
            // Here the root's attribute Value cell is disabled and read-only.
            grid.CurrentCell = grid.Rows[0].Cells["Value"];
            Assert.Equal(Activation.Disabled, Grid(e).Rows[0].Cells["Value"].Activation);
            Assert.True(grid.CurrentCell.ReadOnly);
        }

        [Fact]
        public void FinalApplyWritesNothingWithoutParameter()
        {
            var e = Open(true);
            ScriptSetting setting = Rack(e);
            UltraTreeNode value = Select(e, 0, 0);
            Answer(false, () => value.CheckedState = CheckState.Checked);
            e.FinalApply();
            object name = "EnvVarsDirty";
            // Exists takes its key by ref; with the parameter cancelled, FinalApply writes no
            // EnvVarsDirty entry.
            Assert.False(setting.Exists(ref name));
        }
    }
}
