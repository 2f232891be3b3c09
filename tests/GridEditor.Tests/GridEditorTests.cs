/*
 * Drives the XMLEditor form as a user would, reaching its private controls, fields and handlers
 * through reflection. Each test loads a small save document from its own temp folder. The
 * constructor clears settings.xml and places gzip.exe beside the host; Dispose closes every open
 * form and undoes those steps. A modal dialog blocks the click that opens it, so Answer must be
 * armed before that click: its timer keeps polling until a matching button shows up. Until pumps
 * the message loop for work that finishes later, such as gzip packing or a choice in the match
 * dialog. The last tests call Settings and the editor's private path and search helpers directly.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace XMLEditor.Tests
{
    /// <summary>
    /// Drives the grid editor as its start does. The editor keeps settings.xml and expects gzip.exe
    /// beside the running program (here the test host): both are removed again after each test.
    /// </summary>
    public class GridEditorTests : IDisposable
    {
        /// <summary>
        /// Under Save there are two elements. Player has Name, Gold and an attributed Ship with two
        /// leaves, and Enemy has two leaves. Tests derive their variants from this by string
        /// replacement.
        /// </summary>
        const string Doc = "<?xml version=\"1.0\"?><Save ver=\"2\"><Player><Name>Alice</Name><Gold>100</Gold>"
            + "<Ship class=\"frigate\"><Hull>50</Hull><Speed>7</Speed></Ship></Player><Enemy><Name>Bob</Name><Gold>20</Gold></Enemy></Save>";
        /// <summary>
        /// Both paths sit in the host's startup folder, which every test shares; this is why
        /// parallel runs are disabled.
        /// </summary>
        static readonly string SettingsFile = Path.Combine(Application.StartupPath, "settings.xml");
        static readonly string Gzip = Path.Combine(Application.StartupPath, "gzip.exe");
        /// <summary>
        /// xUnit builds a new instance for each test, so each test gets its own fresh folder.
        /// </summary>
        readonly string dir = Path.Combine(Path.GetTempPath(), "gridtest" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// Set only when this test copied gzip.exe, so Dispose never deletes a copy that was
        /// already there.
        /// </summary>
        readonly bool gzipPlaced;
        readonly string xml;

        public GridEditorTests()
        {
            Directory.CreateDirectory(dir);
            xml = Path.Combine(dir, "save.xml");
            File.WriteAllText(xml, Doc);
            // Without a settings file, the editor starts with no last file, recent list or history
            // left over from a previous test.
            File.Delete(SettingsFile);
            if (!File.Exists(Gzip))
            {
                File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "gzip.exe"), Gzip);
                gzipPlaced = true;
            }
        }

        public void Dispose()
        {
            // The forms are copied to an array first, because disposing a form removes it from
            // OpenForms during enumeration.
            foreach (Form f in Application.OpenForms.Cast<Form>().ToArray())
                f.Dispose();
            File.Delete(SettingsFile);
            if (gzipPlaced)
                File.Delete(Gzip);
            Directory.Delete(dir, true);
        }

        /// <summary>
        /// Only instance fields of the runtime type are searched. A wrong name makes GetField
        /// return null, and the call then fails with a NullReferenceException.
        /// </summary>
        static T Get<T>(object o, string field) =>
            (T)o.GetType().GetField(field, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance).GetValue(o);

        /// <summary>
        /// A null among args is passed on as such; the handler calls below use it as the sender.
        /// </summary>
        static object Call(object o, string method, params object[] args) =>
            o.GetType().GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(o, args);

        static void Click(object form, string button) => Get<Button>(form, button).PerformClick();

        /// <summary>Raises a grid's cell event (OnCellClick, OnCellDoubleClick) as a mouse would.</summary>
        static void Raise(DataGridView grid, string on, int column, int row) =>
            typeof(DataGridView).GetMethod(on, BindingFlags.NonPublic | BindingFlags.Instance, null, new[] { typeof(DataGridViewCellEventArgs) }, null)
                .Invoke(grid, new object[] { new DataGridViewCellEventArgs(column, row) });

        /// <summary>Clicks a grid row with the mouse: Mono raises CellClick on mouse down, then selects by row index.</summary>
        static void Press(DataGridView grid, int row)
        {
            // The point is 5 pixels inside the top-left corner of column 2's cell. The rectangle
            // is empty if that cell is not displayed.
            var r = grid.GetCellDisplayRectangle(2, row, false);
            foreach (string on in new[] { "OnMouseDown", "OnMouseUp" })
                typeof(DataGridView).GetMethod(on, BindingFlags.NonPublic | BindingFlags.Instance)
                    .Invoke(grid, new object[] { new MouseEventArgs(MouseButtons.Left, 1, r.X + 5, r.Y + 5, 0) });
        }

        /// <summary>Answers the next dialog by its button; a file dialog first gets the file name, and look sees it.</summary>
        static void Answer(string button, string fileName = null, Action<Form> look = null)
        {
            // A WinForms timer ticks on the UI thread. It therefore still runs while a modal
            // dialog's own message loop holds up the test.
            Timer t = new Timer { Interval = 100 };
            t.Tick += (s, e) =>
            {
                foreach (Form d in Application.OpenForms.Cast<Form>().ToArray())
                {
                    // Forms are checked in OpenForms order, and the first one with a button whose
                    // text matches exactly is answered.
                    Button b = d.Controls.OfType<Button>().FirstOrDefault(x => x.Text == button);
                    if (b == null)
                        continue;
                    // The timer is disposed before the click, so each call answers exactly one
                    // dialog.
                    t.Dispose();
                    look?.Invoke(d);
                    // The dialog's editable (DropDown) combo box takes the typed file name. The
                    // DropDownList one holds the filter.
                    if (fileName != null)
                        d.Controls.OfType<ComboBox>().First(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = fileName;
                    b.PerformClick();
                    return;
                }
            };
            t.Start();
        }

        /// <summary>
        /// Setting the path box's text is what loads a file: the tests read the grids right after
        /// it. With no file, the form opens whatever its own start brings.
        /// </summary>
        static XMLEditor Start(string file = null)
        {
            XMLEditor f = new XMLEditor();
            f.Show();
            if (file != null)
                Get<TextBox>(f, "tbCurrentFile").Text = file;
            return f;
        }

        /// <summary>
        /// Reads a named column as strings, row by row; a null cell value throws.
        /// </summary>
        static string[] Column(object form, string grid, string column) =>
            Get<DataGridView>(form, grid).Rows.Cast<DataGridViewRow>().Select(r => r.Cells[column].Value.ToString()).ToArray();

        static XmlDocument Xml(object form) => Get<XmlDocument>(form, "_xmlFile");

        static string Current(object form) => Get<XmlNode>(form, "_xnCurrent").Name;

        /// <summary>
        /// Path.Combine returns name unchanged when it is absolute, as the savegame test uses it.
        /// </summary>
        string Gz(string name)
        {
            string gz = Path.Combine(dir, name);
            // Doc.Length serves as the byte count because Doc is plain ASCII, with one byte per
            // character in UTF-8.
            using (FileStream o = File.Create(gz))
            using (GZipStream z = new GZipStream(o, CompressionMode.Compress))
                z.Write(System.Text.Encoding.UTF8.GetBytes(Doc), 0, Doc.Length);
            return gz;
        }

        static string Unzip(string gz)
        {
            using (GZipStream z = new GZipStream(File.OpenRead(gz), CompressionMode.Decompress))
            using (StreamReader r = new StreamReader(z))
                return r.ReadToEnd();
        }

        /// <summary>
        /// Up to 200 rounds of 50 ms, about ten seconds. The final check re-evaluates done, so the
        /// test fails only if the condition is still false.
        /// </summary>
        static void Until(Func<bool> done)
        {
            for (int i = 0; i < 200 && !done(); i++)
            {
                Application.DoEvents();
                System.Threading.Thread.Sleep(50);
            }
            Assert.True(done());
        }

        [Fact]
        public void OpensTypedPathGzThroughOpenButtonAndRecentFile()
        {
            // With the declaration gone, the root is the document's first node. The top grid still
            // lists the root and then its element children.
            File.WriteAllText(xml, Doc.Replace("<?xml version=\"1.0\"?>", ""));
            XMLEditor f = Start(xml);
            Assert.Equal(new[] { "Save", "Player", "Enemy" }, Column(f, "dgvNodes", "Nodename"));

            string gz = Gz("game.xml.gz");
            Answer("Open", gz);
            Click(f, "btnOpen");
            // The path box shows the name without .gz, and the packed file is still on disk
            // afterwards.
            Assert.Equal(Path.Combine(dir, "game.xml"), Get<TextBox>(f, "tbCurrentFile").Text);
            Assert.Equal("Save", Xml(f).DocumentElement.Name);
            Assert.True(File.Exists(gz));

            // Changed content and a comment before the root prove that the recent-file choice
            // reads the file again and that a leading comment does not shift the node list.
            File.WriteAllText(xml, Doc.Replace("Alice", "Carol").Replace("?><Save", "?><!--c--><Save"));
            ComboBox recent = Get<ComboBox>(f, "cmbReview");
            recent.Items.Add(xml);
            // Armed before the selection change, because choosing a recent entry asks a Yes/No
            // question.
            Answer("Yes");
            recent.SelectedIndex = 0;
            Assert.Equal("Carol", Xml(f).SelectSingleNode("Save/Player/Name").InnerText);
            Assert.Equal(new[] { "Save", "Player", "Enemy" }, Column(f, "dgvNodes", "Nodename"));
        }

        [Fact]
        public void BrowsesWithRowClickAndButtonsPassingCommentsAndEmptyElements()
        {
            // A comment before Player and an empty element before Enemy; Player is still row 1 and
            // Enemy is reached by Next.
            File.WriteAllText(xml, Doc.Replace("<Player>", "<!--c--><Player>").Replace("<Enemy>", "<x/><Enemy>"));
            XMLEditor f = Start(xml);
            // Clicking Player lists the path and then its non-leaf children, with attributes shown
            // as "name  key='value'". Its leaves go to the value grid.
            Raise(Get<DataGridView>(f, "dgvNodes"), "OnCellClick", 2, 1);
            Assert.Equal(new[] { "Save", "Player", "Ship  class='frigate'" }, Column(f, "dgvNodes", "Nodename"));
            Assert.Equal(new[] { "Alice", "100" }, Column(f, "dgvNodeValues", "Content"));
            Click(f, "btnChildNode");
            Assert.Equal(new[] { "50", "7" }, Column(f, "dgvNodeValues", "Content"));
            Click(f, "btnParentNode");
            Assert.Equal("Player", Current(f));
            // Next skips the empty x element and lands on Enemy.
            Click(f, "btnNextNode");
            Assert.Equal(new[] { "Bob", "20" }, Column(f, "dgvNodeValues", "Content"));
            Click(f, "btnPreviousNode");
            Assert.Equal("Player", Current(f));
            Click(f, "btnParentNode");
            Assert.Equal("Save", Current(f));
            // Child from Save skips the comment and lands on Player.
            Click(f, "btnChildNode");
            Assert.Equal("Player", Current(f));
        }

        [Fact]
        public void EditsContentAndRenamesWithAttributesUnderSeveralAttributes()
        {
            // Name gains an attribute, and Player gains two, so renames are tried under an element
            // with several attributes.
            File.WriteAllText(xml, Doc.Replace("<Name>Alice", "<Name old=\"1\">Alice").Replace("<Player>", "<Player a=\"1\" b=\"2\">"));
            XMLEditor f = Start(xml);
            Raise(Get<DataGridView>(f, "dgvNodes"), "OnCellClick", 2, 1);
            DataGridView values = Get<DataGridView>(f, "dgvNodeValues");
            values.Rows[1].Cells["Content"].Value = "555";
            // The typed text "Hero  a=1 b=2" has unquoted values. It becomes element Hero with
            // attributes a and b, and Name's old attribute is dropped.
            values.Rows[0].Cells["Node"].Value = "Hero  a=1 b=2";
            Assert.Equal("555", Xml(f).SelectSingleNode("Save/Player/Gold").InnerText);
            XmlElement hero = (XmlElement)Xml(f).SelectSingleNode("Save/Player/*[1]");
            Assert.Equal("<Hero a=\"1\" b=\"2\">Alice</Hero>", hero.OuterXml);

            // The cell as shown (quoted values); then the renamed row's path names no node.
            Click(f, "btnNextNode");
            values.Rows[0].Cells["Node"].Value = "Foe  n='x'";
            values.Rows[0].Cells["Content"].Value = "Zed";
            Assert.Equal("<Foe n=\"x\">Zed</Foe>", Xml(f).SelectSingleNode("Save/Enemy/*[1]").OuterXml);
        }

        [Fact]
        public void SearchesBelowClickedRowOneLeafHitAndChoosesAmongSeveral()
        {
            // Row 2 of the top grid is Enemy. Searching from there finds only Enemy's Gold, so the
            // editor moves straight to Enemy.
            XMLEditor f = Start(xml);
            Press(Get<DataGridView>(f, "dgvNodes"), 2);
            TextBox search = Get<TextBox>(f, "tbSearch");
            search.Text = "Gold";
            Click(f, "btnSearch");
            Assert.Equal("Enemy", Current(f));

            // From row 0 (Save) both Gold leaves match. Return in the search box starts the search
            // through KeyUp.
            Press(Get<DataGridView>(f, "dgvNodes"), 0);
            typeof(Control).GetMethod("OnKeyUp", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(search, new object[] { new KeyEventArgs(Keys.Return) });
            // The match dialog is not modal, since the test goes on while it is open; it lists
            // each match's outer XML.
            SelectNode sn = Application.OpenForms.OfType<SelectNode>().Single();
            Assert.Equal(new[] { "<Gold>100</Gold>", "<Gold>20</Gold>" }, Column(sn, "dgvMatches", "Nodename"));
            // A header click, as .NET reports it (row -1), chooses and moves nothing.
            Call(sn, "dgvMatches_CellClick", null, new DataGridViewCellEventArgs(2, -1));
            Call(f, "dgvNodes_CellClick", null, new DataGridViewCellEventArgs(2, -1));
            // The move to the chosen match happens later, hence the wait with Until.
            Raise(Get<DataGridView>(sn, "dgvMatches"), "OnCellClick", 2, 0);
            Until(() => Current(f) == "Player");
            sn.Close();
        }

        [Fact]
        public void SavesTwiceWithBackupQuestionPacksGzReloadsAndSavesAgain()
        {
            XMLEditor f = Start(xml);
            DataGridView nodes = Get<DataGridView>(f, "dgvNodes"), values = Get<DataGridView>(f, "dgvNodeValues");
            Raise(nodes, "OnCellClick", 2, 1);
            values.Rows[1].Cells["Content"].Value = "555";
            // Cancel on the backup question leaves the file untouched, but the edited node's path
            // is already stored in the settings.
            Answer("Cancel");
            Click(f, "btnSave");
            Assert.Equal(Doc, File.ReadAllText(xml));
            Assert.Contains("Save/Player/Gold", Get<Settings>(f, "_settings")._lastNodes);

            // Yes keeps the old content as .bak; No at 271 saves without touching it.
            Answer("Yes");
            Click(f, "btnSave");
            Assert.Equal(Doc, File.ReadAllText(xml + ".bak"));
            Assert.Contains("<Gold>555</Gold>", File.ReadAllText(xml));
            // After Player, the top grid shows Save, Player, Ship, so row 2 is Ship and value row
            // 0 is Hull.
            Raise(nodes, "OnCellClick", 2, 2);
            values.Rows[0].Cells["Content"].Value = "9";
            Answer("No");
            Click(f, "btnSave");
            Assert.Contains("<Hull>9</Hull>", File.ReadAllText(xml));
            // Three saves of one file leave a single recent entry.
            Assert.Equal(new[] { xml }, Get<ComboBox>(f, "cmbReview").Items.Cast<string>());

            string gz = Gz("game.xml.gz");
            // This marks a backup that already exists; opening the .gz must not overwrite it.
            File.WriteAllText(gz + ".bak", "kept");
            Get<TextBox>(f, "tbCurrentFile").Text = gz;
            Assert.Equal("kept", File.ReadAllText(gz + ".bak"));
            Raise(nodes, "OnCellClick", 2, 2);
            values.Rows[0].Cells["Content"].Value = "Zed";
            Answer("No");
            Click(f, "btnSave");
            string plain = Path.Combine(dir, "game.xml");
            // Packing ends after the save returns. The wait lasts until the unpacked game.xml is
            // gone and the .gz exists.
            Until(() => !File.Exists(plain) && File.Exists(gz));
            Assert.Contains("<Name>Zed</Name>", Unzip(gz));

            // Reload reads the packed file again. Row 2 at 290 is Enemy again, and its value row 1
            // is Gold.
            Click(f, "btnReload");
            Assert.Equal("Zed", Xml(f).SelectSingleNode("Save/Enemy/Name").InnerText);
            Raise(nodes, "OnCellClick", 2, 2);
            values.Rows[1].Cells["Content"].Value = "21";
            Answer("No");
            Click(f, "btnSave");
            // The .gz existed before this save, so only the removal of the unpacked file shows
            // that packing has finished.
            Until(() => !File.Exists(plain));
            Assert.Contains("<Gold>21</Gold>", Unzip(gz));
        }

        [Fact]
        public void ReloadDiscardsChanges()
        {
            XMLEditor f = Start(xml);
            Raise(Get<DataGridView>(f, "dgvNodes"), "OnCellClick", 2, 1);
            Get<DataGridView>(f, "dgvNodeValues").Rows[1].Cells["Content"].Value = "1";
            Click(f, "btnReload");
            Assert.Equal("100", Xml(f).SelectSingleNode("Save/Player/Gold").InnerText);
            Assert.Equal(new[] { "Save", "Player", "Enemy" }, Column(f, "dgvNodes", "Nodename"));
        }

        [Fact]
        public void HistoryDoubleClickShowsParentAndSelectsValue()
        {
            XMLEditor f = Start(xml);
            Raise(Get<DataGridView>(f, "dgvNodes"), "OnCellClick", 2, 1);
            Get<DataGridView>(f, "dgvNodeValues").Rows[1].Cells["Content"].Value = "555";
            Answer("No");
            Click(f, "btnSave");
            // Clearing the path first makes setting the same path reload the file and rebuild the
            // history grid.
            Get<TextBox>(f, "tbCurrentFile").Text = "";
            Get<TextBox>(f, "tbCurrentFile").Text = xml;
            DataGridView history = Get<DataGridView>(f, "dgvHistory");
            Assert.Equal(new[] { "Save -> Player -> Gold" }, Column(f, "dgvHistory", "Nodepath"));
            // A double click on the header (-1) goes in before the real one on row 0; the test
            // needs it not to throw.
            history.Rows[0].Selected = true;
            Call(f, "dgvHistory_CellContentDoubleClick", null, new DataGridViewCellEventArgs(1, -1));
            Raise(history, "OnCellDoubleClick", 1, 0);
            Assert.Equal("Player", Current(f));
            DataGridView values = Get<DataGridView>(f, "dgvNodeValues");
            Assert.Equal(new[] { false, true }, values.Rows.Cast<DataGridViewRow>().Select(r => r.Cells["Content"].Selected));
        }

        [Fact]
        public void SettingsWrittenOnCloseReopenLastFileRecentAndHistory()
        {
            XMLEditor f = Start(xml);
            Raise(Get<DataGridView>(f, "dgvNodes"), "OnCellClick", 2, 1);
            Get<DataGridView>(f, "dgvNodeValues").Rows[1].Cells["Content"].Value = "555";
            Answer("No");
            Click(f, "btnSave");
            // Closing the form is what writes settings.xml.
            f.Close();
            Assert.True(File.Exists(SettingsFile));

            // With no file given, the new form reopens the last file, its recent list and its
            // visited paths.
            XMLEditor next = Start();
            Assert.Equal("555", Xml(next).SelectSingleNode("Save/Player/Gold").InnerText);
            Assert.Equal(new[] { "Save", "Player", "Enemy" }, Column(next, "dgvNodes", "Nodename"));
            Assert.Equal(new[] { xml }, Get<ComboBox>(next, "cmbReview").Items.Cast<string>());
            Assert.Equal(new[] { "Save/Player/Gold" }, Column(next, "dgvHistory", "xPath"));

            Raise(Get<DataGridView>(next, "dgvNodes"), "OnCellClick", 2, 1);
            Get<DataGridView>(next, "dgvNodeValues").Rows[1].Cells["Content"].Value = "777";
            Answer("No");
            Click(next, "btnSave");
            Assert.Contains("<Gold>777</Gold>", File.ReadAllText(xml));
        }

        [Fact]
        public void SavegameAndModDialogsStartUnderAppdata()
        {
            string appdata = Environment.GetEnvironmentVariable("APPDATA");
            string games = Path.Combine(dir, "Stardrive", "Saved Games");
            Directory.CreateDirectory(games);
            string slot = Gz(Path.Combine(games, "slot.xml.gz"));
            List<string> seen = new List<string>();
            // Records the dialog's start folder and its selected filter as "folder|filter" at the
            // moment it is answered.
            Action<Form> look = d => seen.Add(d.Controls.OfType<ComboBox>().Single(c => c.GetType().Name == "DirComboBox").Text
                + "|" + d.Controls.OfType<ComboBox>().First(c => c.DropDownStyle == ComboBoxStyle.DropDownList).Text);
            try
            {
                Environment.SetEnvironmentVariable("APPDATA", dir);
                XMLEditor f = Start();
                Answer("Open", slot, look);
                Click(f, "btnOpenSavegame");
                Assert.Equal("Save", Xml(f).DocumentElement.Name);
                // The saved-games folder is removed before the mod dialog opens; that dialog is
                // expected to start in the folder above it with the XML filter.
                Directory.Delete(games, true);
                Answer("Cancel", null, look);
                Call(f, "btnOpenModFile_Click", null, EventArgs.Empty);
                Assert.Equal(new[] { "Saved Games|GZ files (*.gz)", "Stardrive|XML files (*.xml)" }, seen);
            }
            finally
            {
                // APPDATA is process-wide and must be restored even when an assert fails.
                Environment.SetEnvironmentVariable("APPDATA", appdata);
            }
        }

        [Fact]
        public void RecentFilesKeepNewestFirstTenAndExistingOnly()
        {
            Settings s = new Settings();
            string[] files = Enumerable.Range(0, 11).Select(i => Path.Combine(dir, i + ".xml")).ToArray();
            foreach (string file in files)
            {
                File.WriteAllText(file, "");
                s.AddToLastFiles(file);
            }
            // There are eleven files, 0 to 10. Only ten are kept, newest first (10 down to 1), and
            // re-adding 5 changes nothing.
            s.AddToLastFiles(files[5]);
            Assert.Equal(files.Skip(1).Reverse(), s.GetLastFiles());
            // With 10 deleted, only 9 down to 1 come back.
            File.Delete(files[10]);
            Assert.Equal(files.Skip(1).Take(9).Reverse(), s.GetLastFiles());
        }

        [Fact]
        public void VisitedNodesKeepTenNewestAndOnlyUniquePaths()
        {
            Settings s = new Settings();
            s.AddToLastVisitedNodes(new List<string> { "Save/Player/Gold", "Save/Enemy/Name" });
            s.AddToLastVisitedNodes(new List<string> { "Save/Player/Gold", "Save/*/Gold" });
            Assert.Equal(new[] { "Save/*/Gold", "Save/Enemy/Name", "Save/Player/Gold" }, s._lastNodes.Take(3));
            XmlDocument doc = new XmlDocument();
            doc.LoadXml(Doc);
            Assert.Equal(new[] { "Save/Player/Gold", "Save/Enemy/Name" }, s.GetLastVisitedNodes(doc));

            // Twelve more paths leave exactly n9 down to n0; n10, n11 and the earlier paths are
            // gone.
            s.AddToLastVisitedNodes(Enumerable.Range(0, 12).Select(i => "n" + i).ToList());
            Assert.Equal(Enumerable.Range(0, 10).Select(i => "n" + i).Reverse(), s._lastNodes);
        }

        [Fact]
        public void SequencesAndPathsCountEveryNodeAndResolveAmbiguity()
        {
            XMLEditor f = Start();
            XmlDocument doc = new XmlDocument();
            typeof(XMLEditor).GetField("_xmlFile", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(f, doc);
            // The declaration and the comment count as nodes, so r is child 2 of the document.
            doc.LoadXml("<?xml version=\"1.0\"?><!--c--><r xmlns:p=\"urn:p\" k=\"v\"><a/><b x=\"1\" y=\"2\" xmlns:q=\"urn:q\"><i>1</i><i>2</i></b></r>");
            XmlNode second = doc.DocumentElement.LastChild.LastChild;
            // Each number is a zero-based position among all child nodes, outermost first: r is 2,
            // b is 1 within r, and the second i is 1 within b.
            Assert.Equal("2_1_1", Call(f, "EvaluateXnCurrentSequenze", second));
            // Each element's attributes appear as a "[@ name='value' ...]" predicate. r's xmlns:p
            // is left out and b's xmlns:q is kept, and the last step has none.
            Assert.Equal("r[@ k='v']/b[@ x='1' y='2' xmlns:q='urn:q']/i", Call(f, "EvaluateParentxPath", "2_1_1"));
            Assert.Same(second, Call(f, "EvaluateXnCurrent", "r/b/i", "2_1_1"));
            Assert.Same(second.ParentNode, Call(f, "EvaluateXnCurrent", Call(f, "EvaluateParentxPath", "2_1"), "2_1"));
            // The path r/a yields a, its only match, though the sequence points at b.
            Assert.Same(doc.DocumentElement.FirstChild, Call(f, "EvaluateXnCurrent", "r/a", "2_1"));
        }

        [Fact]
        public void SearchTestsLeavesAndNodesWhoseFirstChildIsLeaf()
        {
            XMLEditor f = Start();
            XmlDocument doc = new XmlDocument();
            doc.LoadXml("<r><a><b>hit</b></a><t>hit<u>hit</u></t><h/></r>");
            List<XmlNode> found = (List<XmlNode>)Call(f, "searchNodes", doc.DocumentElement, "h");
            // Matches test both names and text. b and t hold "hit" and h matches by name; u is not
            // returned, though its text contains h.
            Assert.Equal(new[] { "b", "t", "h" }, found.Select(n => n.Name));
            // Matching is case-sensitive: nothing here contains "HIT".
            Assert.Empty((List<XmlNode>)Call(f, "searchNodes", doc.DocumentElement, "HIT"));
        }
    }
}
