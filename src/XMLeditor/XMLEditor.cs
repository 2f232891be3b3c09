using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Serialization;
using System.Diagnostics;
using System.Threading;

namespace XMLEditor
{
    public partial class XMLEditor : Form
    {
        #region Properties
        private XmlDocument _xmlFile;

        private Settings _settings = new Settings();
        private string _settingsPath = Application.StartupPath + "\\settings.xml";
        /// <summary>
        /// The 10 is only the initial capacity, not a limit.
        /// </summary>
        private List<string> _currentSessionLastModifiedNodes = new List<string>(10);

        private bool _isFillDGVNodeValuesAutoModeOn;
        private System.Windows.Forms.Timer _timer = new System.Windows.Forms.Timer();
        private XmlNode _xnCurrent;
        private bool _isGZIP;
        private bool _isFillPathAutoModeOn = false;
        #endregion

        #region Initialization
        public XMLEditor()
        {
            InitializeComponent();
            _timer.Interval = 100;
            _timer.Tick += new EventHandler(CheckDataContainer);

            InitializeDGVs();
            SetTooltips();

            // Settings must be loaded first because the file to reopen comes from them.
            LoadSettings();

            // lade ggf. das letzte xml-file
            this.cmbReview.Items.AddRange(_settings.GetLastFiles().ToArray());
            if (System.IO.File.Exists(_settings.LastFile))
            {
                // The box names the reopened file (the .xml name for a .gz), as saving reads it there.
                _isFillPathAutoModeOn = true;
                this.tbCurrentFile.Text = _settings.LastFile.Replace(".gz", "").Replace(".GZ", "");
                _isFillPathAutoModeOn = false;
                LoadFile(_settings.LastFile);
                bool success = LoadXMLFile();
                if (!success)
                    return;
                DGVHistoryFill();
                DGVNodesFill();
            }
        }

        /// <summary>
        /// Checks whether another window has passed a node sequence via GlobalDataContainer
        /// and, if so, shows that node.
        /// </summary>
        /// <param name="myObject"></param>
        /// <param name="myEventArgs"></param>
        void CheckDataContainer(object myObject, EventArgs myEventArgs)
        {
            // The timer polls every 100 ms for a sequence handed over by the node selection
            // window. The shared value is cleared before navigating so that each choice is handled
            // once, and the timer pauses while the grids are rebuilt.
            if (GlobalDataContainer.Sequenze != "")
            {
                _timer.Stop();
                string sequenze = GlobalDataContainer.Sequenze;
                GlobalDataContainer.Sequenze = "";
                string parentXPath = this.EvaluateParentxPath(sequenze);
                this.DGVNodesAndValuesUpdate(parentXPath, sequenze);
                _timer.Start();
            }
            if (GlobalDataContainer.FormIsOpen == false)
                _timer.Stop();
        }

        private void SetTooltips()
        {
            ToolTip tt = new ToolTip();
            tt.SetToolTip(this.btnOpen, "Click to open a new file.");
            ToolTip tts = new ToolTip();
            tts.SetToolTip(this.btnSave, "Click to save the current file.");
            ToolTip ttr = new ToolTip();
            ttr.SetToolTip(this.btnReload, "Click to discard the current changes and reload the current file.");
            ToolTip tteltern = new ToolTip();
            tteltern.SetToolTip(this.btnParentNode, "Browse to the parent node.");
            ToolTip ttKind = new ToolTip();
            ttKind.SetToolTip(this.btnChildNode, "Browse to the first child node.");
            ToolTip ttVor = new ToolTip();
            ttVor.SetToolTip(this.btnPreviousNode, "Browse to previous child node.");
            ToolTip ttNach = new ToolTip();
            ttNach.SetToolTip(this.btnNextNode, "Browse to next child node.");
            ToolTip ttUeber = new ToolTip();
            ttUeber.SetToolTip(this.btnCopyright, "Copyright by Alex Example" + Environment.NewLine + "Contact: alex@mail.example");
        }

        /// <summary>
        /// Saves the current settings to SETTINGSPATH
        /// </summary>
        public void SaveSettings()
        {
            XmlSerializer serializer = new XmlSerializer(typeof(Settings));
            // FileMode.Create overwrites the previous settings file.
            FileStream outFS = new FileStream(_settingsPath, FileMode.Create);
            serializer.Serialize(outFS, _settings);
            outFS.Close();
        }

        /// <summary>
        /// Loads the settings from SETTINGSPATH
        /// </summary>
        public void LoadSettings()
        {
            if (File.Exists(_settingsPath))
            {
                XmlSerializer serializer = new XmlSerializer(typeof(Settings));
                FileStream fs = new FileStream(_settingsPath, FileMode.Open);
                Settings loaded = serializer.Deserialize(fs) as Settings;
                fs.Close();
                // A missing or stale last file is replaced by the startup folder. File.Exists is
                // false for a folder, so nothing loads at startup.
                if (loaded.LastFile == null || loaded.LastFile == string.Empty || !File.Exists(loaded.LastFile))
                    loaded.LastFile = Application.StartupPath;
                _settings = loaded;
            }
        }
        #endregion

        #region FileHandling
        #region UI-Events
        private void btnReload_Click(object sender, EventArgs e)
        {
            // The box keeps the file name, for saving. LoadFile unpacks a gzip file again, as
            // saving packed its .xml away.
            _xmlFile = new XmlDocument();
            LoadFile(_settings.LastFile);
            LoadXMLFile();
            DGVNodesFill();

        }

        /// <summary>
        /// opens the selectionBox to select a file to load
        /// </summary>
        /// <param name="rootDirectory">the directory the dialog starts browsing in</param>
        private void OpenFile(string rootDirectory, bool onlyGZ)
        {
            OpenFileDialog openFile = new OpenFileDialog();
            openFile.InitialDirectory = rootDirectory;
            openFile.CheckFileExists = true;
            openFile.CheckPathExists = true;
            if (onlyGZ)
            {
                openFile.DefaultExt = "gz";
                openFile.Filter = "GZ files (*.gz)|*.gz";
            }
            else
            {
                openFile.DefaultExt = "xml";
                openFile.Filter = "XML files (*.xml)|*.xml|GZ files (*.gz)|*.gz";
            }
            openFile.Multiselect = false;
            openFile.ShowDialog();
            if (openFile.FileName == null || openFile.FileName == "")
                return;

            // Setting the text triggers the actual load in tbCurrentFile_TextChanged. A cancelled
            // dialog leaves FileName empty, so nothing changes.
            this.tbCurrentFile.Text = openFile.FileName;
        }

        private void btnOpen_Click(object sender, EventArgs e)
        {
            if (_settings.LastFile == null || !File.Exists(_settings.LastFile))
            {
                OpenFile(Application.StartupPath, false);
                return;
            }
            FileInfo file = new FileInfo(_settings.LastFile);
            OpenFile(file.DirectoryName, false);
        }

        /// <summary>
        /// loading a file
        /// </summary>
        /// <param name="fileName">if the given file name is a gz-file, gzip will unzip it into the corresponding 'normal' xml file and also save it as .gz file
        /// the loaded filename contains the zipped file</param>
        private void LoadFile(string fileName)
        {
            FileInfo file = new FileInfo(fileName);

            //Wenn es sich um ein zip-file(.gz) handelt, muss gziped werden, damit der _xmlFile geladen werden kann.
            //der filename bleibt allerdings unberührt, da dieser für das saven später gebraucht wird
            _isGZIP = file.Extension.ToUpper() == ".GZ";
            // gzip -d replaces the .gz with the decompressed file. The copy to ".tmp" (".bak" is
            // the backup that saving writes) lets the compressed file be restored afterwards, so
            // the .gz stays on disk next to the .xml.
            if (_isGZIP)
            {
                string tempFileName = fileName;
                if (File.Exists(tempFileName + ".tmp"))
                    File.Delete(tempFileName + ".tmp");
                File.Copy(tempFileName, tempFileName + ".tmp");

                //the second argument for gzip.exe
                string argument = "";
                argument += " -d";
                argument += " \"" + file.FullName + "\"";
                //Das Programm Gzip muss sich im selben Ordner wie der Editor befinden, um es starten zu können
                string gzipFileName = Application.StartupPath + "\\gzip.exe";
                if (!File.Exists(gzipFileName))
                {
                    MessageBox.Show("Unable to open " + fileName + "!", "Missing gzip.exe", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    _isGZIP = false;
                    return;
                }
                Process gzip = new Process();
                ProcessStartInfo info = new ProcessStartInfo(gzipFileName, argument);
                gzip.StartInfo = info;
                gzip.Start();
                // This blocks the UI thread until gzip has finished, so the .xml exists before it
                // is checked and loaded.
                while (!gzip.HasExited)
                    Thread.Sleep(100);
                if (!File.Exists(tempFileName))
                    File.Copy(tempFileName + ".tmp", tempFileName);
                File.Delete(tempFileName + ".tmp");

                //prepare fileName to show corresponding xml-File. ForLoading.
                string loadedFile = fileName.Replace(".xml.gz", ".xml");
                if (!File.Exists(loadedFile))
                {
                    MessageBox.Show("Unable to open " + fileName + "!", "Error occurred", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    _isGZIP = false;
                    return;
                }
            }
            // LastFile keeps the .gz name. LoadXMLFile derives the .xml name from it, and saving
            // compresses back to it.
            _settings.LastFile = fileName;
        }
        #endregion

        /// <summary>
        /// Saving a file
        /// </summary>
        private void btnSave_Click(object sender, EventArgs e)
        {
            string fileName = this.tbCurrentFile.Text;
            string pureFileName = fileName;
            // For gzip files the text box holds the .xml name, because the ".gz" was stripped when
            // the path was entered. The plain XML is written to that name, and gzip then packs it
            // back under the .gz name.
            if (_isGZIP)
            {
                fileName += ".gz";
            }
            _settings.AddToLastFiles(fileName);
            this.cmbReview.Items.Clear();
            this.cmbReview.Items.AddRange(_settings.GetLastFiles().ToArray());
            // Modified paths move into the settings before the backup question, so they are kept
            // and cleared even when the user cancels.
            _settings.AddToLastVisitedNodes(_currentSessionLastModifiedNodes);
            _currentSessionLastModifiedNodes.Clear();
            DialogResult backupCreating = System.Windows.Forms.MessageBox.Show("Create backup before saving?", "Backup needed?", System.Windows.Forms.MessageBoxButtons.YesNoCancel, System.Windows.Forms.MessageBoxIcon.Question);
            if (backupCreating == DialogResult.Cancel)
                return;
            if (backupCreating == DialogResult.Yes)
            {
                if (File.Exists(fileName))
                {
                    string backupFileName = fileName + ".bak";
                    File.Copy(fileName, backupFileName, true); //overwrite exiting bak-file
                }
                else
                {
                    FileInfo file = new FileInfo(fileName);
                    if (MessageBox.Show("File not found. Unable to create backup!",
                        file.Name, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) == DialogResult.Cancel)
                        return;
                }
            }

            // The saved document stays loaded, so work and saving can go on.
            _xmlFile.Save(pureFileName);
            if (_isGZIP)
            {
                //Gzip befindet sich im StartUp-Ordner
                string gzipFileName = Application.StartupPath + "\\gzip.exe";
                if (!File.Exists(gzipFileName))
                {
                    MessageBox.Show("Unable to compress " + pureFileName + "!", "Missing gzip.exe", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }
                //Alte Dateiversion löschen, da GZip sonst fragt ob überschrieben werden soll
                File.Delete(fileName);

                //Zip-Datei muss unter demselben Namen gespeichert werden, zB Default.gz
                string argument = "";
                argument += "\"" + pureFileName + "\"";
                Process gzip = new Process();
                ProcessStartInfo info = new ProcessStartInfo(gzipFileName, argument);
                gzip.StartInfo = info;
                // gzip compresses "x.xml" to "x.xml.gz" and removes the plain file. Its exit is
                // not awaited.
                gzip.Start();
            }
        }

        /// <summary>
        /// Opens a save-file
        /// </summary>
        private void btnOpenSavegame_Click(object sender, EventArgs e)
        {
            string path = Environment.GetEnvironmentVariable("APPDATA");
            // Falls back to the deepest existing folder along the expected savegame path.
            if (!Directory.Exists(path + "\\Stardrive"))
            {
                OpenFile(path, true);
                return;
            }
            path += "\\Stardrive";

            if (!Directory.Exists(path + "\\Saved Games"))
            {
                OpenFile(path, true);
                return;
            }
            OpenFile(path + "\\Saved Games", true);
        }

        private void btnOpenModFile_Click(object sender, EventArgs e)
        {
            string path = Environment.GetEnvironmentVariable("APPDATA");
            if (!Directory.Exists(path + "\\Stardrive"))
            {
                OpenFile(path, false);
                return;
            }
            path += "\\Stardrive";

            if (!Directory.Exists(path + "\\Saved Games"))
            {
                OpenFile(path, false);
                return;
            }
            OpenFile(path + "\\Saved Games", false);
        }
        #endregion

        #region Loadings
        #region UI-Events
        private void btnSearch_Click(object sender, EventArgs e)
        {
            SearchXMLFile();
        }

        /// <summary>
        /// Searches inside the currently loaded _xmlFile with the match in tbSearch.Text
        /// If one is found the actual view will change, otherwise a drop down item will be shown
        /// </summary>
        private void SearchXMLFile()
        {
            // The search covers only the subtree of the current node, using case-sensitive
            // substring matches on names and text.
            string sequenze;
            string parentXPath;

            string match = tbSearch.Text;

            List<XmlNode> results = searchNodes(_xnCurrent, match);
            // A single hit navigates at once. Any other count, including none, opens the selection
            // window, and the timer picks up the choice from it.
            if (results.Count == 1)
            {
                // A leaf hit is shown as a value row of its parent, as in the selection window.
                XmlNode wantedNode = results[0];
                if (wantedNode.FirstChild != null && wantedNode.FirstChild.FirstChild == null)
                    wantedNode = wantedNode.ParentNode;
                sequenze = EvaluateXnCurrentSequenze(wantedNode);
                parentXPath = EvaluateParentxPath(sequenze);
                DGVNodesAndValuesUpdate(parentXPath, sequenze);
                return;
            }

            List<string[]> resultData = new List<string[]>(results.Count);
            foreach (XmlNode x in results)
            {
                string[] data = new string[3];
                XmlNode wantedNode;

                // For a leaf hit the parent is shown, so the hit appears as a value row.
                if (x.FirstChild != null && x.FirstChild.FirstChild == null)
                    wantedNode = x.ParentNode;
                else if (x.FirstChild == null)
                    wantedNode = x;
                else
                    wantedNode = x;

                data[0] = EvaluateXnCurrentSequenze(wantedNode);
                data[1] = this.EvaluateParentxPath(data[0]);
                data[2] = x.OuterXml;
                resultData.Add(data);
            }

            _timer.Start();
            SelectNode sn = new SelectNode();
            sn.Owner = this;
            sn.AddData(resultData);
            sn.Show();
        }

        /// <summary>
        /// Descends only into nodes whose first child has children. Leaves and childless nodes are
        /// tested against the match instead.
        /// </summary>
        private List<XmlNode> searchNodes(XmlNode xNode, string match)
        {
            List<XmlNode> returnList = new List<XmlNode>();

            foreach (XmlNode x in xNode.ChildNodes)
            {
                if (x.FirstChild == null || x.FirstChild.FirstChild == null)
                {
                    if (x.Name.Contains(match) || x.InnerText.Contains(match))
                        returnList.Add(x);
                }
                else
                {
                    returnList.AddRange(this.searchNodes(x, match));
                }
            }
            return returnList;
        }

        void XMLEditor_FormClosing(object sender, FormClosingEventArgs e)
        {
            // The XML itself is not saved on closing, only the settings.
            SaveSettings();
            _xmlFile = new XmlDocument();
        }
        #endregion

        private bool LoadXMLFile()
        {
            string fileName = _settings.LastFile;
            if (_isGZIP) //falls vorher gzip ausgeführt wurde, wird xml den namen trotzdem behalten. das .gz wird weggepackt.
            {
                fileName = fileName.Replace(".xml.gz", ".xml");
            }
            if (!File.Exists(fileName))
                return false;

            XmlTextReader reader = new XmlTextReader(fileName);
            // Without a resolver, DTDs and external entities are not fetched while parsing.
            reader.XmlResolver = null;
            _xmlFile = new XmlDocument();
            try
            {
                _xmlFile.Load(reader);
                reader.Close();
            }
            catch (System.Exception err)
            {
                System.Windows.Forms.MessageBox.Show(err.Message);
                // On a parse error the message is shown and the previous grid contents remain.
                return false;
            }
            finally
            {
                reader.Close();
            }
            return true;
        }

        private void tbCurrentFile_TextChanged(object sender, EventArgs e)
        {
            // Setting Text inside this handler raises TextChanged again, and the flag makes that
            // nested call return at once. The flag is reset before loading so that later user
            // input is handled.
            if (_isFillPathAutoModeOn) return;

            _isFillPathAutoModeOn = true;
            string path = this.tbCurrentFile.Text;
            if (!File.Exists(path))
            {
                _isFillPathAutoModeOn = false;
                return;
            }
            FileInfo file = new FileInfo(path);
            if (file.Extension.ToUpper() != ".XML" && file.Extension.ToUpper() != ".GZ")
            {
                this.tbCurrentFile.Text = "";
                _isFillPathAutoModeOn = false;
                return;
            }
            else if (file.Extension.ToUpper() == ".GZ")
            {
                // The box shows the .xml name, but LoadFile receives the original .gz path so that
                // it decompresses.
                this.tbCurrentFile.Text = path.Replace(".gz", "").Replace(".GZ", "");
            }
            _isFillPathAutoModeOn = false;
            LoadFile(path);
            this.LoadXMLFile();
            this.DGVHistoryFill();
            this.DGVNodesFill();
        }

        private void cmbReview_SelectedIndexChanged(object sender, EventArgs e)
        {
            DialogResult result = System.Windows.Forms.MessageBox.Show("Load file " + this.cmbReview.Text + "?", "Request to load file", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question);
            if (result == DialogResult.No)
                return;
            tbCurrentFile.Text = cmbReview.Text;

        }

        private void btnParentNode_Click(object sender, EventArgs e)
        {
            // Stops at the root element, whose parent is the document.
            if (_xnCurrent.ParentNode.ParentNode == null)
                return;
            XmlNode parentNode = _xnCurrent.ParentNode;
            string parentSequence = this.EvaluateXnCurrentSequenze(parentNode);

            string xPath = this.EvaluateParentxPath(parentSequence);
            this.DGVNodesAndValuesUpdate(xPath, parentSequence);
        }

        private void btnChildNode_Click(object sender, EventArgs e)
        {
            //Wenn der Knoten keine gültigen Kindknoten hat, ändert sich nichts
            if (_xnCurrent.FirstChild == null)
                return;
            XmlNode childNode = _xnCurrent.FirstChild;
            bool success = false;
            while (!success)
            {
                if (childNode == null)
                    return;
                // Skips leaves, comments and empty elements and moves on to the next sibling,
                // because only nodes with element children can become the current node.
                if (childNode.FirstChild == null || childNode.FirstChild.InnerXml == "")
                    childNode = childNode.NextSibling;
                else
                {
                    string childSequence = this.EvaluateXnCurrentSequenze(childNode);
                    string xPath = this.EvaluateParentxPath(childSequence);
                    this.DGVNodesAndValuesUpdate(xPath, childSequence);
                    success = true;
                }
            }
        }

        private void btnPreviousNode_Click(object sender, EventArgs e)
        {
            //Wenn der Knoten keinen Vorgänger im gleichen Node-Level hat
            if (_xnCurrent.PreviousSibling == null)
                return;
            XmlNode previousNode = _xnCurrent.PreviousSibling;
            bool success = false;
            while (!success)
            {
                if (previousNode == null)
                    return;
                // Same rule as moving to a child: leaf siblings are passed over.
                if (previousNode.FirstChild == null || previousNode.FirstChild.InnerXml == "")
                    previousNode = previousNode.PreviousSibling;
                else
                {
                    string previousSequence = this.EvaluateXnCurrentSequenze(previousNode);
                    string xPath = this.EvaluateParentxPath(previousSequence);
                    this.DGVNodesAndValuesUpdate(xPath, previousSequence);
                    success = true;
                }
            }
        }

        private void btnNextNode_Click(object sender, EventArgs e)
        {
            //Wenn der Knoten keinen Nachfolgor im gleichen Node-Level hat
            if (_xnCurrent.NextSibling == null)
                return;
            XmlNode nextNode = _xnCurrent.NextSibling;
            bool success = false;
            while (!success)
            {
                if (nextNode == null)
                    return;
                // Same rule as moving to a child: leaf siblings are passed over.
                if (nextNode.FirstChild == null || nextNode.FirstChild.InnerXml == "")
                    nextNode = nextNode.NextSibling;
                else
                {
                    string nextSequence = this.EvaluateXnCurrentSequenze(nextNode);
                    string xPath = this.EvaluateParentxPath(nextSequence);
                    this.DGVNodesAndValuesUpdate(xPath, nextSequence);
                    success = true;
                }
            }
        }

        private void tbSearch_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
                this.SearchXMLFile();
        }
        #region DGVs fill
        /// <summary>
        /// Only called once to adjust DGVs
        /// </summary>
        private void InitializeDGVs()
        {
            // The hidden columns carry each row's path and sequence. Other methods look cells up
            // by these column names, so renaming one breaks them.
            this.dgvHistory.ColumnHeadersVisible = true;
            this.dgvHistory.RowHeadersVisible = false;
            this.dgvHistory.AllowUserToAddRows = false;
            this.dgvHistory.AllowUserToResizeColumns = false;
            this.dgvHistory.AllowUserToResizeRows = false;
            this.dgvHistory.ReadOnly = true;
            this.dgvHistory.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            this.dgvHistory.Columns.Add("xPath", "xPath");
            this.dgvHistory.Columns["xPath"].Visible = false;
            this.dgvHistory.Columns.Add("Nodepath", "Nodepath");


            this.dgvNodes.ColumnHeadersVisible = true;
            this.dgvNodes.RowHeadersVisible = false;
            this.dgvNodes.AllowUserToAddRows = false;
            this.dgvNodes.AllowUserToResizeColumns = false;
            this.dgvNodes.AllowUserToResizeRows = false;
            this.dgvNodes.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            this.dgvNodes.Columns.Add("Nodesequenze", "Nodesequenze");
            this.dgvNodes.Columns["Nodesequenze"].Visible = false;
            this.dgvNodes.Columns.Add("xPath", "xPath");
            this.dgvNodes.Columns["xPath"].Visible = false;
            this.dgvNodes.Columns.Add("Nodename", "Nodename");



            this.dgvNodeValues.ColumnHeadersVisible = true;
            this.dgvNodeValues.RowHeadersVisible = false;
            this.dgvNodeValues.AllowUserToAddRows = false;
            this.dgvNodeValues.AllowUserToResizeColumns = false;
            this.dgvNodeValues.AllowUserToResizeRows = false;
            this.dgvNodeValues.Columns.Add("Nodesequenze", "Nodesequenze");
            this.dgvNodeValues.Columns["Nodesequenze"].Visible = false;
            this.dgvNodeValues.Columns.Add("xPath", "Nodepath");
            this.dgvNodeValues.Columns["xPath"].Visible = false;
            this.dgvNodeValues.Columns.Add("Node", "Attribute");
            this.dgvNodeValues.Columns.Add("Content", "Value");

        }

        /// <summary>
        /// load the nodes in the dgvNode with respekt to the given rootNode & sequence
        /// </summary>
        private void DGVNodesFill()
        {
            // The document element is the root, whatever declaration or comments come before it.
            XmlNode rootNode = _xmlFile.DocumentElement;
            if (rootNode != null)
                this.DGVNodesAndValuesUpdate(rootNode.Name, EvaluateXnCurrentSequenze(rootNode));
        }

        /// <summary>
        /// Updates both sources dgvNodes und dgvNodenValues to show the childnotes of the match
        /// </summary>
        private void DGVNodesAndValuesUpdate(string xPath, string sequenze)
        {
            // An empty sequence means the call comes from the history grid. The sequence is then
            // derived from the node found by path, and the edited value is highlighted afterwards.
            bool vomDGVHistoryLoden = (sequenze == "");
            int selectionIndex = -1;

            DataGridViewCellStyle style = new DataGridViewCellStyle();
            style.BackColor = SystemColors.InactiveCaption;

            dgvNodes.Rows.Clear();
            dgvNodeValues.Rows.Clear();
            //Falls der Pfad mit einem "/" beginnt, wird diese entfernt, da SelectSingleNode sonst zu null geht
            while (xPath.Substring(0, 1) == "/")
                xPath = xPath.Substring(1);

            _xnCurrent = EvaluateXnCurrent(xPath, sequenze);
            if (_xnCurrent != null && sequenze == "")
            {
                sequenze = EvaluateXnCurrentSequenze(_xnCurrent);
            }
            //Parent-Nodes & Path once to improve speed
            List<string[]> parentNodeData = this.EvaluateParentNodeData(sequenze);
            int rowIndex = 0;
            foreach (string[] data in parentNodeData)
            {
                rowIndex = this.dgvNodes.RowCount;
                this.dgvNodes.Rows.Add();
                this.dgvNodes.Rows[rowIndex].Cells["Nodesequenze"].Value = data[0]; //oldsequenze
                this.dgvNodes.Rows[rowIndex].Cells["xPath"].Value = data[1]; //oldpath
                string nodeName = data[1].Split("/".ToCharArray()).Last();
                nodeName = nodeName.Replace("[@", " ").Replace("]", "");
                this.dgvNodes.Rows[rowIndex].Cells["Nodename"].Value = nodeName;
                this.dgvNodes.Rows[rowIndex].Cells["Nodename"].Style = style;
                selectionIndex++;
            }
            string parentNodeSequenze = parentNodeData.Last()[0];

            //Fill dgvNodes with child-xml-Nodes
            for (int childNodeIndex = 0; childNodeIndex < _xnCurrent.ChildNodes.Count; childNodeIndex++)
            {
                rowIndex = this.dgvNodes.RowCount;
                XmlNode childNode = _xnCurrent.ChildNodes[childNodeIndex];
                XmlNode noChild = childNode.FirstChild;
                if (childNode.ChildNodes.Count == 0 || noChild.InnerXml == "") //zB bei Kommentaren der Fall
                    continue;
                this.dgvNodes.Rows.Add();


                string attributes = "";
                foreach (XmlAttribute attribute in childNode.Attributes)
                {
                    attributes += " " + attribute.Name + "='" + attribute.Value + "'";
                }
                if (attributes != "")
                    attributes = "[@" + attributes + "]";
                // The index counts every child, including the skipped ones, so the sequence still
                // matches ChildNodes positions.
                this.dgvNodes.Rows[rowIndex].Cells["Nodesequenze"].Value = parentNodeSequenze + "_" + childNodeIndex; //oldsequenze
                this.dgvNodes.Rows[rowIndex].Cells["xPath"].Value = xPath + "/" + childNode.Name + attributes; //oldpath
                this.dgvNodes.Rows[rowIndex].Cells["Nodename"].Value = childNode.Name + attributes.Replace("[@", " ").Replace("]", "");
            }


            dgvNodes.Rows[selectionIndex].Selected = true;
            // Adding rows and setting cell values raises CellValueChanged. The flag keeps that
            // handler from writing these fill values back into the document.
            _isFillDGVNodeValuesAutoModeOn = true;

            //Fill dgvNodenValues with childNodes-Contents
            for (int i = 0; i < _xnCurrent.ChildNodes.Count; i++)
            {
                rowIndex = dgvNodeValues.RowCount;
                XmlNode childNode = _xnCurrent.ChildNodes[i];
                XmlNode noChild = childNode.FirstChild;
                if (noChild == null || noChild.InnerXml != "") //zB bei Kommentaren der Fall
                    continue;
                dgvNodeValues.Rows.Add();


                string attributes = "";
                foreach (XmlAttribute attribute in childNode.Attributes)
                {
                    attributes += " " + attribute.Name + "='" + attribute.Value + "'";
                }
                if (attributes != "")
                    attributes = "[@" + attributes + "]";
                dgvNodeValues.Rows[rowIndex].Cells["Nodesequenze"].Value = parentNodeSequenze + "_" + i; //oldsequenze
                dgvNodeValues.Rows[rowIndex].Cells["xPath"].Value = xPath + "/" + childNode.Name + attributes; //oldpath
                dgvNodeValues.Rows[rowIndex].Cells["Node"].Value = childNode.Name + attributes.Replace("[@", " ").Replace("]", "");
                dgvNodeValues.Rows[rowIndex].Cells["Content"].Value = childNode.InnerText;
            }

            //beim Laden aus der History den dort ausgewählten Wert markieren
            if (vomDGVHistoryLoden)
            {
                DataGridViewSelectedRowCollection rows = dgvHistory.SelectedRows;
                if (rows.Count == 1)
                {
                    DataGridViewCell selected = rows[0].Cells["xPath"];
                    string selectedText = selected.Value.ToString();
                    int selecetedIndex = 0;
                    for (int i = 0; i < dgvNodeValues.RowCount; i++)
                    {
                        string valueText = dgvNodeValues.Rows[i].Cells["xPath"].Value.ToString();
                        if (selectedText == valueText)
                        {
                            selecetedIndex = i;
                            break;
                        }
                    }
                    // If no row's path matches the history entry, the first value row is selected.
                    dgvNodeValues.Rows[selecetedIndex].Cells["Content"].Selected = true;
                }
            }
            _isFillDGVNodeValuesAutoModeOn = false;
        }
        #endregion

        #region Selection Evaluations
        /// <summary>
        /// receives the sequence of the parent. So first parent has the sequence of 0 (e.g. <Flora> = 0)
        /// a second parent would have the sequence 0_1 (e.g. <root></root>  == <Flora> = 0_!)
        /// a possible child of the second parent would have the sequence 0_1_X (where X is the position of the node starting zero (first at the top)
        /// Also the amount of "hops" can be determined data[0].Split("_").Count(). <Flora> hops 0 time, the second one 1 and any possible child 2 times.
        /// 
        /// This function evaluates the sequence at first from norm -> rootelement. 
        /// then, in the second step it will be reversed.
        /// </summary>
        private string EvaluateXnCurrentSequenze(XmlNode xnCurrent)
        {
            // Builds the sequence as underscore-joined sibling indexes, counted from the document
            // down. Every index counts all child nodes, including comments and the XML
            // declaration. Example: if the root element is the document's second child and the
            // node is its fourth child, the result is "1_3". The node must lie below the document,
            // because the leading "_" is cut off afterwards.
            string sequenze = "";
            List<int> hops = new List<int>();
            while (xnCurrent.ParentNode != null)
            {
                int index = 0;
                while (xnCurrent.PreviousSibling != null)
                {
                    xnCurrent = xnCurrent.PreviousSibling;
                    index++;
                }
                xnCurrent = xnCurrent.ParentNode;
                hops.Add(index);
            }
            hops.Reverse();
            foreach (int hop in hops)
            {
                sequenze += "_" + hop;
            }
            sequenze = sequenze.Substring(1);
            return sequenze;
        }

        /// <summary>
        /// Determines the match for the corresponding xPath and Sequenze. This match is the new "current"-node.
        /// </summary>
        private XmlNode EvaluateXnCurrent(string xPath, string sequenze)
        {
            // The XPath result is used only when it names exactly one node. Zero or several
            // matches, or a path that fails to compile, fall back to walking the sequence. So when
            // paths are ambiguous the sequence has to be correct.
            XmlNodeList current;
            try
            {
                current = _xmlFile.SelectNodes(xPath);
            }
            catch
            {
                current = null;
            }
            XmlNode newnode;
            if (current != null && current.Count == 1)
            {
                newnode = current[0];
            }
            else //Falls SelectSingleNode aufgrund eines bug nicht funktioniert, wird manuell der Node gesucht
            {
                // The first index goes into _xmlFile.ChildNodes and each later index into the
                // previous node's ChildNodes. This is the same numbering EvaluateXnCurrentSequenze
                // produces.
                string[] array = sequenze.Split("_".ToCharArray());

                newnode = _xmlFile.ChildNodes[Convert.ToInt32(array[0])];
                for (int i = 1; i < array.Length; i++)
                {
                    newnode = newnode.ChildNodes[Convert.ToInt32(array[i])];
                }
            }
            return newnode;
        }

        /// <summary>
        /// from the entire sequenze, e.g. 0_4_2_1 the parents nodeData gets evaluated. These are the 
        /// names of the parent nodes and their path's
        /// </summary>
        private List<string[]> EvaluateParentNodeData(string sequenze)
        {
            // Returns one [sequence, path] pair per prefix of the sequence, from the top node down
            // to the node itself. Example: "1_0_3" yields entries for "1", "1_0" and "1_0_3". The
            // first entry carries only the element name, without attributes.
            List<string[]> data = new List<string[]>();

            string[] array = sequenze.Split("_".ToCharArray());
            string[] newData;
            XmlNode rootNode = _xmlFile.ChildNodes[Convert.ToInt32(array[0])];
            newData = new string[2];
            //sequenze.split wird genau 1x gesplittet in 0_4_2_1, siehe rootNode.ChildNodes[Convert.ToInt32(array[0]);
            newData[0] = array[0];
            newData[1] = rootNode.Name;
            data.Add(newData);
            string oldSequenze = array[0];
            int arrayCount = array.Length;
            for (int i = 1; i < arrayCount; i++)//child-Nodes
            {
                newData = new string[2];
                oldSequenze += "_" + array[i];
                newData[0] = oldSequenze;
                newData[1] = EvaluateParentxPath(oldSequenze);
                data.Add(newData);
            }
            return data;

        }

        /// <summary>
        /// evaluates the xPath for the corresponding sequenze
        /// </summary>
        private string EvaluateParentxPath(string sequenze)
        {
            // Turns a sequence into the path text shown and stored in the grids. Attributes are
            // written as "[@ name='value' ...]". Example: "1_0" under <Save ver='2'> with first
            // child <Player> gives "Save[@ ver='2']/Player". Namespace declarations are left out
            // only on the top node; deeper nodes keep every attribute.
            string[] array = sequenze.Split("_".ToCharArray());
            XmlNode newNode = _xmlFile.ChildNodes[Convert.ToInt32(array[0])];
            string oldPath = newNode.Name;
            string attributes = "";
            foreach (XmlAttribute attribute in newNode.Attributes)
            {
                if (!attribute.Name.Contains("xmlns"))
                    attributes += " " + attribute.Name + "='" + attribute.Value + "'";
            }
            if (attributes != "")
                attributes = "[@" + attributes + "]";
            oldPath += attributes;
            for (int i = 1, max = array.Length; i < max; i++)//child-nodes
            {
                newNode = newNode.ChildNodes[Convert.ToInt32(array[i])];
                attributes = "";
                foreach (XmlAttribute attribute in newNode.Attributes)
                {
                    attributes += " " + attribute.Name + "='" + attribute.Value + "'";
                }
                if (attributes != "")
                    attributes = "[@" + attributes + "]";
                oldPath += "/" + newNode.Name + attributes;
            }
            return oldPath;
        }

        private void DGVHistoryFill()
        {
            List<string> visitedNodePath = this._settings.GetLastVisitedNodes(this._xmlFile);
            this.dgvHistory.Rows.Clear();
            foreach (string historyLine in visitedNodePath)
            {
                // Only paths that still match at least one node in the current file are listed.
                XmlNodeList path = this._xmlFile.SelectNodes(historyLine);
                if (path.Count != 0)
                {
                    int index = this.dgvHistory.RowCount;
                    this.dgvHistory.Rows.Add();
                    this.dgvHistory.Rows[index].Cells["xPath"].Value = historyLine;
                    this.dgvHistory.Rows[index].Cells["Nodepath"].Value = historyLine.Replace("/", " -> ").Replace("[@", " ").Replace("]", " ");
                }
            }
        }
        #endregion
        #endregion

        #region Saving
        private void dgvNodes_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            // A click on the column header (row -1) moves nowhere.
            if (e.RowIndex < 0)
                return;
            string xPath = dgvNodes.Rows[e.RowIndex].Cells["xPath"].Value.ToString();
            string sequenze = dgvNodes.Rows[e.RowIndex].Cells["Nodesequenze"].Value.ToString();
            this.DGVNodesAndValuesUpdate(xPath, sequenze);
        }

        private void dgvNodeValues_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (_isFillDGVNodeValuesAutoModeOn)
                return;
            //Werte vorbereiten, um Node zu finden
            string xPath = dgvNodeValues.Rows[e.RowIndex].Cells["xPath"].Value.ToString();
            // When the path does not compile (several attributes) or does not name exactly one
            // node, the row's sequence picks the one actually edited. Only edits with a unique
            // path are recorded for the history, so every recorded path resolves again later.
            XmlNodeList saveNodeCollection;
            try
            {
                saveNodeCollection = _xmlFile.SelectNodes(xPath);
            }
            catch
            {
                saveNodeCollection = null;
            }
            XmlNode saveNode;
            string sequenze;
            string[] array;
            //Falls mehrere Knoten gefunden werden, wird manuell mit der Sequenz der match ermittelt
            if (saveNodeCollection == null || saveNodeCollection.Count != 1)
            {
                sequenze = dgvNodeValues.Rows[e.RowIndex].Cells["Nodesequenze"].Value.ToString();

                array = sequenze.Split("_".ToCharArray());

                int i = Convert.ToInt32(array[0]);
                saveNode = _xmlFile.ChildNodes[i];
                for (int j = 1; j < array.Length; j++)
                {
                    i = Convert.ToInt32(array[j]);
                    saveNode = saveNode.ChildNodes[i];
                }
            }
            else
            {
                saveNode = saveNodeCollection[0];
                _currentSessionLastModifiedNodes.Add(xPath);
            }
            //Node gefunden, nun Node-Wert holen
            string selectionValue = dgvNodeValues.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString();
            string nodeName = dgvNodeValues.Columns[e.ColumnIndex].Name;
            //Wert, der geändert wurde wird geprüft um dann gespeichert zu werden.
            if (nodeName == "Content")
            {
                saveNode.InnerText = selectionValue;
            }
            else if (nodeName == "Node")
            {
                XmlNode parent = saveNode.ParentNode;
                string content = saveNode.InnerText;
                // Splitting with an empty separator array splits on whitespace. The first token
                // becomes the new element name and each later "name=value" token becomes an
                // attribute, its value freed of the quotes the cell shows around it. Old attributes
                // are kept only if they are typed again.
                string[] splittedValues = selectionValue.Split(new char[] { }); //Attribute werden so ermittelt, siehe [AW1]
                string innerText = splittedValues[0];
                XmlElement xmlElement = _xmlFile.CreateElement(innerText);
                xmlElement.InnerText = content; //Inhalt des nodes darf nie verloren gehen auch wenn diese in den Attributen eingetragen werden
                for (int i = 1; i < splittedValues.Length; i++) // [AW1] Der erste Eintrag ist nie an attributen dran (InnerText), siehe cmb.SelectedItem = "Test <text='hallo'>"
                {
                    if (splittedValues[i] == "")
                        continue;
                    string[] attr = splittedValues[i].Split("=".ToCharArray());
                    xmlElement.SetAttribute(attr[0], attr[1].Trim('\''));
                }
                // The new element carries over only the old node's text, so this rename suits leaf
                // rows, which is all this grid lists.
                parent.ReplaceChild(xmlElement, saveNode);
            }
        }
        #endregion

        #region History
        /// <summary>
        /// Load on double click the content of the selected history-ref
        /// </summary>
        private void dgvHistory_CellContentDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            // A double click on the column header (row -1) loads nothing.
            if (e.RowIndex < 0)
                return;
            string xPath = dgvHistory.Rows[e.RowIndex].Cells["xPath"].Value.ToString();
            // Cuts the last step so that the parent is shown. The empty sequence tells the update
            // to derive it and to highlight the matching value row.
            int lastIndex = xPath.LastIndexOf("/");
            xPath = xPath.Substring(0, lastIndex);
            this.DGVNodesAndValuesUpdate(xPath, "");
        }
        #endregion
    }
}
