/*
 * A user control that edits the device GUI as an XML document held in memory. Init stores paths
 * and settings; InitProject then loads the item types, the IR sequences, gui.xml and
 * navigation.xml, builds the tree with each page and item node tagged with its XmlElement, and
 * fills the editor for the selection. Every edit made through the editor or the buttons changes
 * that XmlElement and its tree node together and raises ProjectModified, while _filling stops the
 * change handlers when the editor is filled by code. IsProjectValid checks the document in memory,
 * SaveConf writes it, and UnInit drops it.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Xml;
using calravia.btgui.DataAccessLayer;
using calravia.common.Logging;
using calravia.common.ResManager;

namespace calravia.btgui
{
    /// <summary>
    /// The GUI step of the configurator: shows the device's GUI pages and their items from gui.xml, and the
    /// navigation from navigation.xml, as a tree; the page or item selected is edited beside it (name, item
    /// type from btgui.config.xml, IR sequence from the project's conf.xml). Every edit raises
    /// ProjectModified; SaveConf writes gui.xml back.
    /// gui.xml: &lt;gui&gt;&lt;page name=".."&gt;&lt;item name=".." type=".." seq=".."/&gt;&lt;/page&gt;&lt;/gui&gt;.
    /// </summary>
    public class BTGUI : UserControl
    {
        #region Fields
        private BTResourceManager _strings;
        private Logger _logger;
        private string _configXmlPath;
        private string _confXmlPath;
        private string _guiXmlPath;
        private string _navigationXmlPath;
        /// <summary>
        /// Index into the tree's top-level nodes: the pages in document order, then the navigation
        /// node when navigation.xml exists. Out-of-range values select nothing.
        /// </summary>
        private int _selectedPage;
        private bool _editMode;
        private bool _irPresent;

        /// <summary>
        /// Null before InitProject and after UnInit; SaveConf writes nothing while it is null.
        /// </summary>
        private XmlDocument _guiDoc;
        /// <summary>
        /// Key is the type name and Value is true for a type whose items take an IR sequence. The
        /// type combo's entries are added in the same order, so an index here is also an index
        /// there.
        /// </summary>
        private List<KeyValuePair<string, bool>> _itemTypes = new List<KeyValuePair<string, bool>>();
        /// <summary>
        /// Key is the sequence id stored in an item's sequence attribute and Value is its
        /// description; the list is empty when the project has no IR.
        /// </summary>
        private List<KeyValuePair<string, string>> _sequences = new List<KeyValuePair<string, string>>();
        // true while the editor is filled from the selection, so that no edit is reported
        private bool _filling;

        private SplitContainer splitContainer;
        private TreeView treeViewGui;
        private FlowLayoutPanel panelButtons;
        private Button buttonAddPage;
        private Button buttonAddItem;
        private Button buttonDelete;
        private Label labelName;
        private TextBox textBoxName;
        private Label labelType;
        private ComboBox comboBoxType;
        private Label labelSeq;
        private ComboBox comboBoxSeq;
        #endregion

        #region Events
        public event ProjectModifiedEventHandler ProjectModified;

        public event DrawingInProgressEventHandler DrawStarted;

        public event DrawingInProgressEventHandler DrawEnded;
        #endregion

        public BTGUI()
        {
            InitializeComponent();
        }

        #region Public Methods

        /// <summary>
        /// Takes the files and settings of the project; InitProject then reads them. The texts come from
        /// this assembly's own table in lang (rm is the host's). selectedPage is the index of the page
        /// selected first (-1: none); editMode false shows the GUI read-only. options: "irPresent" = true
        /// when the project has IR, which lets items be bound to its IR sequences. temporaryFolder,
        /// skinFolder and skinName are the device skin's: the tree does not draw it.
        /// </summary>
        public void Init(BTResourceManager rm, string configXmlPath, string confXmlPath, string guiXmlPath, string navigationXmlPath,
            string temporaryFolder, string skinFolder, string lang, int selectedPage, bool editMode, string skinName,
            int logLevel, string logFolder, Hashtable options)
        {
            _strings = LanguageManager.InitLanguage(lang, typeof(BTGUI).Assembly, null);
            _logger = new Logger(logFolder, "btgui", logLevel);
            _configXmlPath = configXmlPath;
            _confXmlPath = confXmlPath;
            _guiXmlPath = guiXmlPath;
            _navigationXmlPath = navigationXmlPath;
            _selectedPage = selectedPage;
            _editMode = editMode;
            // With no options, or without the key, the project is treated as having no IR; the
            // value found is cast to bool.
            _irPresent = options != null && options.ContainsKey("irPresent") && (bool)options["irPresent"];
            InitCaptions();
            _logger.Log("[BTGUI][Init] gui {0}, irPresent {1}", guiXmlPath, _irPresent);
        }

        /// <summary>
        /// Reads the item types, the project's IR sequences, gui.xml and navigation.xml, and draws them.
        /// </summary>
        public void InitProject()
        {
            // DrawStarted here and DrawEnded in the finally are raised as a pair even when reading
            // a file throws.
            if (DrawStarted != null)
                DrawStarted();
            try
            {
                _itemTypes = GenericConfXMLReader.GetItemTypes(_configXmlPath);
                _sequences = _irPresent ? GenericConfXMLReader.GetIRSequences(_confXmlPath) : new List<KeyValuePair<string, string>>();
                _guiDoc = GenericConfXMLReader.Load(_guiXmlPath);

                comboBoxType.Items.Clear();
                foreach (KeyValuePair<string, bool> type in _itemTypes)
                {
                    // When the lookup returns its own key, the bare type name is shown: with no
                    // text for type.button, for example, the entry reads button.
                    string text = _strings.GetString("type." + type.Key);
                    comboBoxType.Items.Add(new Entry(type.Key, text == "type." + type.Key ? type.Key : text));
                }

                treeViewGui.BeginUpdate();
                treeViewGui.Nodes.Clear();
                foreach (XmlElement page in _guiDoc.SelectNodes("/gui/page"))
                {
                    // Pages are added first, so their positions match the page order in gui.xml.
                    TreeNode pageNode = treeViewGui.Nodes.Add(page.GetAttribute("name"));
                    pageNode.Tag = page;
                    foreach (XmlElement item in page.SelectNodes("item"))
                        pageNode.Nodes.Add(new TreeNode(item.GetAttribute("name")) { Tag = item });
                }
                // The navigation node and its children carry no Tag, so selecting them leaves the
                // editor empty and disabled.
                if (File.Exists(_navigationXmlPath))
                {
                    TreeNode navigationNode = treeViewGui.Nodes.Add(_strings.GetString("navigation"));
                    foreach (XmlElement step in GenericConfXMLReader.Load(_navigationXmlPath).DocumentElement.SelectNodes("*"))
                        navigationNode.Nodes.Add(step.GetAttribute("name"));
                }
                treeViewGui.ExpandAll();
                treeViewGui.EndUpdate();

                // Setting SelectedNode raises AfterSelect, but FillEditor is still called below so
                // the editor is also set up when nothing is selected.
                if (_selectedPage >= 0 && _selectedPage < treeViewGui.Nodes.Count)
                    treeViewGui.SelectedNode = treeViewGui.Nodes[_selectedPage];
                FillEditor();
            }
            finally
            {
                if (DrawEnded != null)
                    DrawEnded();
            }
        }

        /// <summary>
        /// Writes the GUI configuration back to gui.xml.
        /// </summary>
        public void SaveConf()
        {
            if (_guiDoc == null)
                return;
            _guiDoc.Save(_guiXmlPath);
            _logger.Log("[BTGUI][SaveConf] {0}", _guiXmlPath);
        }

        /// <summary>
        /// The GUI is valid when each item's type is one of btgui.config.xml and each item of an IR type is
        /// bound to an IR sequence of the project. projectErrors lists a line for each fault.
        /// </summary>
        public bool IsProjectValid(out List<string> projectErrors)
        {
            projectErrors = new List<string>();
            // Works on the document in memory, so edits not yet saved are checked too.
            foreach (XmlElement item in _guiDoc.SelectNodes("/gui/page/item"))
            {
                string page = ((XmlElement)item.ParentNode).GetAttribute("name");
                string type = item.GetAttribute("type");
                int typeIndex = _itemTypes.FindIndex(t => t.Key == type);
                // An item of IR type also fails when its sequence attribute matches no sequence
                // id. A missing attribute reads as an empty id, and without project IR the list is
                // empty, so every IR item fails. For example, with sequences S1 and S2, an IR item
                // bound to S3 adds an err.irSequence line naming its page, its name and S3.
                if (typeIndex < 0)
                    projectErrors.Add(_strings.GetString("err.itemType", page, item.GetAttribute("name"), type));
                else if (_itemTypes[typeIndex].Value && FindSequence(item.GetAttribute(GenericConfXMLReader.SequenceAttribute)) < 0)
                    projectErrors.Add(_strings.GetString("err.irSequence", page, item.GetAttribute("name"), item.GetAttribute(GenericConfXMLReader.SequenceAttribute)));
            }
            foreach (string error in projectErrors)
                _logger.Log("[BTGUI][IsProjectValid] {0}", error);
            return projectErrors.Count == 0;
        }

        /// <summary>
        /// Leaves the project: the edits not saved by SaveConf are dropped.
        /// </summary>
        public void UnInit()
        {
            // Only the tree and the document are dropped; the paths and settings from Init stay,
            // so InitProject can reload the files.
            treeViewGui.Nodes.Clear();
            _guiDoc = null;
        }

        /// <summary>
        /// Lays the control out again after its window was resized.
        /// </summary>
        public void UpdateSize()
        {
            PerformLayout();
            Invalidate(true);
        }
        #endregion

        #region Private Methods

        private void InitCaptions()
        {
            buttonAddPage.Text = _strings.GetString("addPage");
            buttonAddItem.Text = _strings.GetString("addItem");
            buttonDelete.Text = _strings.GetString("delete");
            labelName.Text = _strings.GetString("name");
            labelType.Text = _strings.GetString("type");
            labelSeq.Text = _strings.GetString("irSequence");
        }

        private int FindSequence(string id)
        {
            return _sequences.FindIndex(s => s.Key == id);
        }

        private XmlElement SelectedElement
        {
            // Null when nothing is selected and for the navigation nodes, which have no XmlElement
            // in their Tag.
            get { return treeViewGui.SelectedNode == null ? null : treeViewGui.SelectedNode.Tag as XmlElement; }
        }

        private bool IsItem(XmlElement element)
        {
            return element != null && element.Name == "item";
        }

        private bool IsIRType(string type)
        {
            // An unknown type counts as not IR.
            int index = _itemTypes.FindIndex(t => t.Key == type);
            return index >= 0 && _itemTypes[index].Value;
        }

        /// <summary>
        /// Shows the selected page or item in the editor.
        /// </summary>
        private void FillEditor()
        {
            // Setting Text and SelectedIndex below fires the change handlers; the flag makes them
            // return early, and the finally clears it even if filling throws.
            _filling = true;
            try
            {
                XmlElement element = SelectedElement;
                bool item = IsItem(element);
                textBoxName.Text = element == null ? string.Empty : element.GetAttribute("name");
                textBoxName.Enabled = _editMode && element != null;
                comboBoxType.Enabled = _editMode && item;
                // The indices match because the combo was filled from _itemTypes in order; an
                // unknown type gives -1 and leaves the combo blank.
                comboBoxType.SelectedIndex = item ? _itemTypes.FindIndex(t => t.Key == element.GetAttribute("type")) : -1;
                FillSequences(element);
                // Adding a page needs only a loaded document, while adding an item or deleting
                // needs a page or item to be selected.
                buttonAddPage.Enabled = _editMode && _guiDoc != null;
                buttonAddItem.Enabled = _editMode && element != null;
                buttonDelete.Enabled = _editMode && element != null;
            }
            finally
            {
                _filling = false;
            }
        }

        /// <summary>
        /// The sequence list of an item of IR type: none, then the project's sequences; a sequence the
        /// project lacks is shown with its id alone.
        /// </summary>
        private void FillSequences(XmlElement element)
        {
            comboBoxSeq.Items.Clear();
            bool ir = IsItem(element) && IsIRType(element.GetAttribute("type"));
            // Stays disabled without project IR even for an IR-type item, whose stored sequence is
            // still listed.
            comboBoxSeq.Enabled = _editMode && ir && _irPresent;
            if (!ir)
                return;
            // The empty entry at position 0 stands for no sequence, so each list position is the
            // sequence index plus one.
            comboBoxSeq.Items.Add(new Entry(string.Empty, string.Empty));
            foreach (KeyValuePair<string, string> sequence in _sequences)
                comboBoxSeq.Items.Add(new Entry(sequence.Key, sequence.Key + " - " + sequence.Value));
            string seq = element.GetAttribute(GenericConfXMLReader.SequenceAttribute);
            // For example, with sequences S1 and S2 and seq S2, FindSequence gives 1 and the index
            // is 2. Seq S9 gives 0 here, so an entry S9 is appended at position 3 and selected,
            // while an empty seq selects the empty entry.
            int index = FindSequence(seq) + 1;
            if (index == 0 && seq.Length > 0)
                index = comboBoxSeq.Items.Add(new Entry(seq, seq));
            // Raises comboBoxSeq_SelectedIndexChanged, so callers set _filling around this method
            // to keep the selection from being written back.
            comboBoxSeq.SelectedIndex = index;
        }

        private void OnModified(ModificationSource source, XmlElement element)
        {
            if (ProjectModified != null)
                ProjectModified(this, source, element, true);
        }

        private ModificationSource SourceOf(XmlElement element)
        {
            return IsItem(element) ? ModificationSource.item : ModificationSource.page;
        }

        private void treeViewGui_AfterSelect(object sender, TreeViewEventArgs e)
        {
            FillEditor();
        }

        private void textBoxName_TextChanged(object sender, EventArgs e)
        {
            XmlElement element = SelectedElement;
            if (_filling || element == null)
                return;
            // Each keystroke writes the attribute, renames the node and raises ProjectModified; an
            // empty name is stored as it is.
            element.SetAttribute("name", textBoxName.Text);
            treeViewGui.SelectedNode.Text = textBoxName.Text;
            OnModified(SourceOf(element), element);
        }

        private void comboBoxType_SelectedIndexChanged(object sender, EventArgs e)
        {
            XmlElement element = SelectedElement;
            if (_filling || !IsItem(element) || comboBoxType.SelectedIndex < 0)
                return;
            element.SetAttribute("type", ((Entry)comboBoxType.SelectedItem).Value);
            // Leaving an IR type drops the bound sequence, so a later change back to an IR type
            // starts unbound.
            if (!IsIRType(element.GetAttribute("type")))
                element.RemoveAttribute(GenericConfXMLReader.SequenceAttribute);
            // The refill selects an index in the sequence combo; the flag keeps that from counting
            // as a second edit.
            _filling = true;
            try
            {
                FillSequences(element);
            }
            finally
            {
                _filling = false;
            }
            OnModified(ModificationSource.item, element);
        }

        private void comboBoxSeq_SelectedIndexChanged(object sender, EventArgs e)
        {
            XmlElement element = SelectedElement;
            if (_filling || !IsItem(element) || comboBoxSeq.SelectedIndex < 0)
                return;
            string seq = ((Entry)comboBoxSeq.SelectedItem).Value;
            // The empty entry removes the attribute rather than storing an empty value.
            if (seq.Length == 0)
                element.RemoveAttribute(GenericConfXMLReader.SequenceAttribute);
            else
                element.SetAttribute(GenericConfXMLReader.SequenceAttribute, seq);
            OnModified(ModificationSource.item, element);
        }

        private void buttonAddPage_Click(object sender, EventArgs e)
        {
            // New pages are appended to the end of the document, so the new page's index is the
            // page count minus one. With three pages, for example, the count after appending is
            // four and the node goes in at 3, in front of the navigation node.
            XmlElement page = _guiDoc.CreateElement("page");
            page.SetAttribute("name", _strings.GetString("newPage"));
            _guiDoc.DocumentElement.AppendChild(page);
            TreeNode node = new TreeNode(page.GetAttribute("name")) { Tag = page };
            // pages stay before the navigation node
            treeViewGui.Nodes.Insert(_guiDoc.SelectNodes("/gui/page").Count - 1, node);
            // Selecting the new node raises AfterSelect, which fills the editor for it.
            treeViewGui.SelectedNode = node;
            OnModified(ModificationSource.page, page);
        }

        private void buttonAddItem_Click(object sender, EventArgs e)
        {
            // With an item selected, the new item goes to that item's page. The button is enabled
            // only when a page or item is selected, so pageNode is a page node tagged with its
            // element.
            TreeNode pageNode = IsItem(SelectedElement) ? treeViewGui.SelectedNode.Parent : treeViewGui.SelectedNode;
            XmlElement item = _guiDoc.CreateElement("item");
            item.SetAttribute("name", _strings.GetString("newItem"));
            // The first configured type is the default; with no types an empty type is stored,
            // which IsProjectValid reports.
            item.SetAttribute("type", _itemTypes.Count > 0 ? _itemTypes[0].Key : string.Empty);
            ((XmlElement)pageNode.Tag).AppendChild(item);
            TreeNode node = new TreeNode(item.GetAttribute("name")) { Tag = item };
            pageNode.Nodes.Add(node);
            treeViewGui.SelectedNode = node;
            OnModified(ModificationSource.item, item);
        }

        private void buttonDelete_Click(object sender, EventArgs e)
        {
            XmlElement element = SelectedElement;
            // Removing a page element and its node removes the page's items along with them.
            element.ParentNode.RemoveChild(element);
            treeViewGui.SelectedNode.Remove();
            // Refills the editor for whichever node is selected after the removal.
            FillEditor();
            // The removed element keeps its name, so SourceOf can still tell a page from an item.
            OnModified(SourceOf(element), element);
        }

        private void InitializeComponent()
        {
            this.splitContainer = new SplitContainer();
            this.treeViewGui = new TreeView();
            this.panelButtons = new FlowLayoutPanel();
            this.buttonAddPage = new Button();
            this.buttonAddItem = new Button();
            this.buttonDelete = new Button();
            this.labelName = new Label();
            this.textBoxName = new TextBox();
            this.labelType = new Label();
            this.comboBoxType = new ComboBox();
            this.labelSeq = new Label();
            this.comboBoxSeq = new ComboBox();
            this.splitContainer.Panel1.SuspendLayout();
            this.splitContainer.Panel2.SuspendLayout();
            this.splitContainer.SuspendLayout();
            this.SuspendLayout();

            this.splitContainer.Dock = DockStyle.Fill;
            this.splitContainer.Name = "splitContainer";
            this.splitContainer.Size = new Size(990, 539);
            this.splitContainer.SplitterDistance = 300;
            this.splitContainer.Panel1.Controls.Add(this.treeViewGui);
            this.splitContainer.Panel1.Controls.Add(this.panelButtons);
            this.splitContainer.Panel2.Controls.AddRange(new Control[] { this.labelName, this.textBoxName, this.labelType,
                this.comboBoxType, this.labelSeq, this.comboBoxSeq });

            this.treeViewGui.Dock = DockStyle.Fill;
            this.treeViewGui.HideSelection = false;
            this.treeViewGui.Name = "treeViewGui";
            this.treeViewGui.AfterSelect += new TreeViewEventHandler(this.treeViewGui_AfterSelect);

            this.panelButtons.Dock = DockStyle.Bottom;
            this.panelButtons.Name = "panelButtons";
            this.panelButtons.Size = new Size(300, 32);
            this.panelButtons.Controls.AddRange(new Control[] { this.buttonAddPage, this.buttonAddItem, this.buttonDelete });

            this.buttonAddPage.Name = "buttonAddPage";
            this.buttonAddPage.Size = new Size(90, 24);
            this.buttonAddPage.AutoSize = true;
            this.buttonAddPage.Click += new EventHandler(this.buttonAddPage_Click);
            this.buttonAddItem.Name = "buttonAddItem";
            this.buttonAddItem.Size = new Size(90, 24);
            this.buttonAddItem.AutoSize = true;
            this.buttonAddItem.Click += new EventHandler(this.buttonAddItem_Click);
            this.buttonDelete.Name = "buttonDelete";
            this.buttonDelete.Size = new Size(90, 24);
            this.buttonDelete.AutoSize = true;
            this.buttonDelete.Click += new EventHandler(this.buttonDelete_Click);

            this.labelName.Location = new Point(12, 15);
            this.labelName.Name = "labelName";
            this.labelName.Size = new Size(110, 20);
            this.textBoxName.Location = new Point(130, 12);
            this.textBoxName.Name = "textBoxName";
            this.textBoxName.Size = new Size(250, 20);
            this.textBoxName.TextChanged += new EventHandler(this.textBoxName_TextChanged);

            this.labelType.Location = new Point(12, 45);
            this.labelType.Name = "labelType";
            this.labelType.Size = new Size(110, 20);
            this.comboBoxType.DropDownStyle = ComboBoxStyle.DropDownList;
            this.comboBoxType.Location = new Point(130, 42);
            this.comboBoxType.Name = "comboBoxType";
            this.comboBoxType.Size = new Size(250, 21);
            this.comboBoxType.SelectedIndexChanged += new EventHandler(this.comboBoxType_SelectedIndexChanged);

            this.labelSeq.Location = new Point(12, 75);
            this.labelSeq.Name = "labelSeq";
            this.labelSeq.Size = new Size(110, 20);
            this.comboBoxSeq.DropDownStyle = ComboBoxStyle.DropDownList;
            this.comboBoxSeq.Location = new Point(130, 72);
            this.comboBoxSeq.Name = "comboBoxSeq";
            this.comboBoxSeq.Size = new Size(250, 21);
            this.comboBoxSeq.SelectedIndexChanged += new EventHandler(this.comboBoxSeq_SelectedIndexChanged);

            this.Controls.Add(this.splitContainer);
            this.Name = "BTGUI";
            this.Size = new Size(990, 539);
            this.splitContainer.Panel1.ResumeLayout(false);
            this.splitContainer.Panel2.ResumeLayout(false);
            this.splitContainer.Panel2.PerformLayout();
            this.splitContainer.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion

        /// <summary>
        /// A value shown in a list with its text.
        /// </summary>
        private class Entry
        {
            public readonly string Value;
            private readonly string _text;

            public Entry(string value, string text)
            {
                Value = value;
                _text = text;
            }

            /// <summary>
            /// A ComboBox displays each item's ToString, so the list shows the text while the
            /// handlers read Value.
            /// </summary>
            public override string ToString()
            {
                return _text;
            }
        }
    }
}
