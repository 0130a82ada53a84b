using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Galtarix.Connector.TotalAgility.Runtime;
using Galtarix.Connector.TotalAgility.Properties;
using Galtarix.ReleaseLib;

namespace Galtarix.Connector.TotalAgility.UI
{
    /// <summary>
    /// Edits a folder template held as a single chain of tree nodes: the root holds the root folder
    /// path, and each node has at most one child, the next subfolder level. A node's Name holds the
    /// source name, Text the display text and Tag the KfxLinkSourceType.
    /// </summary>
    public class CustomFolderDialog : Form
    {
        private IContainer components;
        private GroupBox groupBox1;
        private Button buttonHelp;
        private Button buttonCancel;
        private Button buttonOK;
        private Button buttonDeleteFolder;
        private Button buttonAddFolder;
        private Button buttonBrowse;
        private TreeView treeViewFolders;
        private TableLayoutPanel tableLayoutPanel1;
        private TableLayoutPanel tableLayoutPanel2;
        private TableLayoutPanel tableLayoutPanel3;
        private ContextMenuStrip _browseMenuItem;
        private ToolStripMenuItem browseToolStripMenuItem;
        private ImageList directoryImages;

        private const string WindowsReservedCommands = "^(con|prn|aux|nul|com\\d|lpt\\d)$";

        //Also Windows API uses CHAR*256 per path segment -> CHAR*255 visible for chars and '\0'
        private const int MaxPathLen = 254;

        private readonly ExportValuesMenu _exportValuesMenu;
        private readonly List<ExportValue> _folderValues;
        /// <summary>
        /// True makes a menu choice replace the selected node; false makes it append a new deepest
        /// node. Add Folder sets it to false, and a right-click on a non-root node sets it to true.
        /// </summary>
        private bool _editing = true; // whether editing a node or adding a new node

        public CustomFolderDialog(ExportValuesMenu exportValuesMenu, IEnumerable<ExportValue> folderValues)
        {
            InitializeComponent();
            _exportValuesMenu = exportValuesMenu;
            _exportValuesMenu.EnableDeleteMenu = true;
            _exportValuesMenu.EnableTextConstantMenu = true;
            // The dialog edits its own copy of the values, so the caller's sequence is untouched;
            // the copy is rewritten only on OK.
            _folderValues = folderValues.ToList();
            // The tree must be built before CheckAddButton, because the button state depends on
            // whether a root node exists.
            InitTreeView();
            CheckAddButton();
            InitMenuItemsHandlers();
        }

        /// <summary>
        /// This returns the internal list itself. It reflects the tree only after OK; after Cancel
        /// it still holds the values passed in.
        /// </summary>
        public IList<ExportValue> GetFolderValues()
        {
            return _folderValues;
        }

        protected virtual DialogResult ShowMessage(string messageText, MessageBoxButtons buttons, MessageBoxIcon msgIcon)
        {
            return MessageBox.Show(messageText, Resources.MessageBoxTitle, buttons, msgIcon);
        }

        #region Special

        private void InitTreeView()
        {
            buttonDeleteFolder.Enabled = false;
            treeViewFolders.Nodes.Clear();
            if (_folderValues == null || _folderValues.Count == 0)
            {
                return;
            }

            TreeNodeCollection currentNodes = treeViewFolders.Nodes;

            // Each value is added under the previous one, so the first value becomes the root and
            // the list order becomes the nesting depth.
            foreach (ExportValue exportValue in _folderValues)
            {
                // Image 0 is the closed folder icon and image 1, shown when the node is selected,
                // is the open one.
                var newNode = currentNodes.Add(exportValue.SourceName, exportValue.GetDisplayText(), 0, 1);
                newNode.Tag = exportValue.SourceType;
                currentNodes = newNode.Nodes;
            }
            treeViewFolders.ExpandAll();
            if (treeViewFolders.Nodes.Count > 0)
            {
                treeViewFolders.SelectedNode = treeViewFolders.Nodes[0];
            }
        }

        private void CheckAddButton()
        {
            // Adding a level and saving both need a root node, so both stay disabled until a root
            // folder is chosen.
            bool showbuttons = (treeViewFolders.Nodes.Count > 0);
            buttonAddFolder.Enabled = showbuttons;
            buttonOK.Enabled = showbuttons;
        }

        private void InitMenuItemsHandlers()
        {
            _exportValuesMenu.DeleteMenuItemClicked += DeleteMenuItem_Click;
            _exportValuesMenu.DocumentIndexFieldsMenuItemClicked += DocumentIndexFieldsMenuItem_Click;
            _exportValuesMenu.FolderIndexFieldsMenuItemClicked += FolderIndexFieldsMenuItem_Click;
            _exportValuesMenu.BatchFieldsMenuItemClicked += BatchIndexFieldsMenuItem_Click;
            _exportValuesMenu.GaltarixCaptureValuesMenuItemClicked += GaltarixValuesMenuItem_Click;
            _exportValuesMenu.TextConstantMenuItemClicked += TextConstantMenuItem_Click;
        }

        private void EditTreeNode(ExportValue exportValue)
        {
            TreeNode currentNode = treeViewFolders.SelectedNode;
            currentNode.Tag = exportValue.SourceType;
            currentNode.Name = exportValue.SourceName;
            currentNode.Text = exportValue.GetDisplayText();
            // Only text constants get an inline label editor; field-based nodes show the field's
            // display text.
            if (exportValue.SourceType == KfxLinkSourceType.KFX_REL_TEXTCONSTANT)
            {
                EditTextConstantNode(currentNode);
            }
        }

        private void EditTextConstantNode(TreeNode node)
        {
            _editing = true;
            treeViewFolders.SelectedNode = node;
            treeViewFolders.LabelEdit = true;
            node.BeginEdit();
        }

        private void AddTreeNode(ExportValue exportValue)
        {
            // The walk follows Nodes[0] only, which keeps the template a single chain. It needs a
            // root node, and Add Folder is enabled only when one exists.
            TreeNode currentNode = treeViewFolders.Nodes[0];
            while (currentNode.Nodes.Count > 0)
            {
                currentNode = currentNode.Nodes[0];
            }

            var newNode = currentNode.Nodes.Add(exportValue.SourceName, exportValue.GetDisplayText(), 0, 1);
            newNode.Tag = exportValue.SourceType;
            newNode.EnsureVisible();

            treeViewFolders.SelectedNode = newNode;
            // The label editor is started only while the tree is shown.
            if (treeViewFolders.Visible && exportValue.SourceType == KfxLinkSourceType.KFX_REL_TEXTCONSTANT)
            {
                EditTextConstantNode(newNode);
            }
        }

        private void DeleteTreeNode()
        {
            TreeNode currentNode = treeViewFolders.SelectedNode;
            // The nodes below the deleted one are copied onto its parent one level at a time. This
            // must happen before Remove, because Remove also discards the original subtree.
            // Example: in root > A > B > C, deleting A leaves root > B > C.
            TreeNode childNode = currentNode;
            TreeNode baseNode = currentNode.Parent;
            while (childNode.Nodes.Count > 0)
            {
                TreeNode replaceNode = childNode.Nodes[0];
                TreeNode newNode = baseNode.Nodes.Add(replaceNode.Name, replaceNode.Text, 0, 1);
                newNode.Tag = replaceNode.Tag;
                newNode.EnsureVisible();
                childNode = replaceNode;
                baseNode = newNode;
            }
            currentNode.Remove();
            treeViewFolders.Focus();
        }

        private void ModifyFromMenuItem(object sender, KfxLinkSourceType type)
        {
            var item = sender as ToolStripItem;
            if (item == null)
            {
                return;
            }
            // The menu item's Tag carries the source name of the chosen field or value.
            string sourceName = item.Tag.ToString();
            if (_editing)
            {
                TreeNode currentNode = treeViewFolders.SelectedNode;
                // When an existing node becomes a text constant, it keeps its current text as the
                // constant, and the user then edits it in place.
                if (currentNode != null && type == KfxLinkSourceType.KFX_REL_TEXTCONSTANT)
                {
                    sourceName = currentNode.Text;
                }
                EditTreeNode(new ExportValue(sourceName, type));
            }
            else
            {
                AddTreeNode(new ExportValue(sourceName, type));
            }
        }

        private void SaveFolderLinks()
        {
            _folderValues.Clear();
            // The chain is read through Nodes[0] from the root down, so the root path is always
            // the first value. This needs at least one node, and OK is enabled only when one
            // exists.
            TreeNode navigationNode = treeViewFolders.Nodes[0];
            do
            {
                // Label edits and Browse change Text but not Name, so text constants are saved
                // from the trimmed Text. Fields are saved from Name, which holds their source
                // name.
                _folderValues.Add(new ExportValue(
                     (KfxLinkSourceType)navigationNode.Tag == KfxLinkSourceType.KFX_REL_TEXTCONSTANT ? navigationNode.Text.Trim() : navigationNode.Name,
                    (KfxLinkSourceType)navigationNode.Tag
                    ));
                navigationNode = (navigationNode.Nodes.Count > 0) ? navigationNode.Nodes[0] : null;
            } while (navigationNode != null);
        }

        #endregion

        #region Menu Item handlers

        private void DeleteMenuItem_Click(object sender, EventArgs e)
        {
            buttonDeleteFolder.PerformClick();
        }

        /// <summary>
        /// Handles click "Add Field From | Document Fields" and insert the ExportValue of document index field selected
        /// 
        /// If a valid tree-node is selected, it will be edited with the ExportValue
        /// Otherwise a new tree-node after the branch node will be created.
        /// </summary>
        private void DocumentIndexFieldsMenuItem_Click(object sender, EventArgs e)
        {
            ModifyFromMenuItem(sender, KfxLinkSourceType.KFX_REL_INDEXFIELD);
        }

        /// <summary>
        /// Handles click "Add Field From | Folder Fields" and insert the ExportValue of folder index field selected
        /// 
        /// If a valid tree-node is selected, it will be edited with the ExportValue
        /// Otherwise a new tree-node after the branch node will be created.
        /// </summary>
        private void FolderIndexFieldsMenuItem_Click(object sender, EventArgs e)
        {
            // Folder fields are stored with the same source type as document fields; only the
            // source name tells them apart.
            ModifyFromMenuItem(sender, KfxLinkSourceType.KFX_REL_INDEXFIELD);
        }

        /// <summary>
        /// Handles click "Add Field From | Batch Fields" and insert the ExportValue of batch field selected
        /// 
        /// If a valid tree-node is selected, it will be edited with the ExportValue
        /// Otherwise a new tree-node after the branch node will be created.
        /// </summary>
        private void BatchIndexFieldsMenuItem_Click(object sender, EventArgs e)
        {
            ModifyFromMenuItem(sender, KfxLinkSourceType.KFX_REL_BATCHFIELD);
        }

        /// <summary>
        /// Handles click "Add Field From | Galtarix Capture Values" and insert the ExportValue of Galtarix value selected
        /// 
        /// If a valid tree-node is selected, it will be edited with the ExportValue
        /// Otherwise a new tree-node after the branch node will be created.
        /// </summary>
        private void GaltarixValuesMenuItem_Click(object sender, EventArgs e)
        {
            ModifyFromMenuItem(sender, KfxLinkSourceType.KFX_REL_VARIABLE);
        }

        /// <summary>
        /// Handles click "Add Text Constant" and insert the ExportValue of text constant label
        /// 
        /// If a valid tree-node is selected, it will be edited with the ExportValue
        /// Otherwise a new tree-node after the branch node will be created.
        /// </summary>
        private void TextConstantMenuItem_Click(object sender, EventArgs e)
        {
            ModifyFromMenuItem(sender, KfxLinkSourceType.KFX_REL_TEXTCONSTANT);
        }

        #endregion

        #region Folder Dialog events

        /// <summary>
        /// If the user pushes "Add Folder" button, folder template can append one node at the end of last child,
        /// So shows context menustrip below "Add Folder" button
        /// </summary>
        private void OnAddFolder_Click(object sender, EventArgs e)
        {
            _editing = false;
            _exportValuesMenu.EnableDeleteMenu = false;
            _exportValuesMenu.Show(buttonAddFolder, 0, buttonAddFolder.Height);
        }
        private void OnBrowse_Click(object sender, EventArgs e)
        {
            var folderBrowserDialog = new FolderBrowserDialog
            {
                Description = Resources.SelectRootFolderDialogDescription
            };
            if (folderBrowserDialog.ShowDialog() == DialogResult.OK)
            {
                if (treeViewFolders.Nodes.Count > 0)
                {
                    // Only Text changes here, because the root is a text constant and is saved
                    // from its Text.
                    treeViewFolders.Nodes[0].Text = folderBrowserDialog.SelectedPath;
                }
                else
                {
                    var rootNode = treeViewFolders.Nodes.Add(folderBrowserDialog.SelectedPath, folderBrowserDialog.SelectedPath, 0, 1);
                    // The first folder chosen becomes the root, and every later level is added
                    // under it.
                    rootNode.Tag = KfxLinkSourceType.KFX_REL_TEXTCONSTANT;
                }
                CheckAddButton();
            }
        }

        private void OnDeleteFolder_Click(object sender, EventArgs e)
        {
            if (ShowMessage(Resources.FolderNodeDeleteConfirmation, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                DeleteTreeNode();
            }
        }

        private void OnViewFolders_MouseClick(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right)
            {
                TreeNode node = treeViewFolders.GetNodeAt(e.Location);
                if (node != null)//If the clicked point doesn't have any node, just ignore
                {
                    treeViewFolders.SelectedNode = node;
                    if (node.Parent != null)//If the clicked node is not root, show field list instead of Browse function
                    {
                        _editing = true;
                        _exportValuesMenu.EnableDeleteMenu = true;
                        // The same menu instance serves Add Folder, which turns Delete off, so it
                        // is turned back on here.
                        _exportValuesMenu.Show(Control.MousePosition);
                    }
                    else//If the clicked node is root, show Browse function only
                    {
                        _browseMenuItem.Show(Control.MousePosition);
                    }
                }
            }
        }

        /// <summary>
        /// Handle the event when the label texts of folders are edited (called automatically afetr label editing has finished)
        /// 
        /// As folder name has some restrictions, do check and display message if it cannot be acceptable
        /// 
        /// if the text becomes empty after the editing, the editing node will be deleted.
        /// </summary>
        private void OnViewFolders_AfterLabelEdit(object sender, NodeLabelEditEventArgs e)
        {
            if (e.Label == null)
            {
                // A null label means the edit was ended without a change, so the node keeps its
                // text.
                treeViewFolders.LabelEdit = false;
                return;
            }
            e.CancelEdit = true; //First cancel the change, then if the text is acceptable, apply the change to node text

            //Check the validity of folder name, as it cannot contains Windows Illegal Chars
            if (ReleaseDataHelper.IsIllegalFileFolderName(e.Label, true))
            {
                ShowMessage(Resources.ErrorFolderNameContainsInvalidChars, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            else if (Regex.IsMatch(e.Label, WindowsReservedCommands, RegexOptions.IgnoreCase))
            {
                ShowMessage(Resources.ErrorFolderNameContainsWindowsReservedCommands, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            else if (e.Label.Length > MaxPathLen)
            {
                ShowMessage(Resources.ErrorFolderNameTooLong, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            else
            {
                e.CancelEdit = false;
            }
            //If the text becomes empty, the node will be regarded to delete
            if (string.IsNullOrEmpty(e.Label.Trim()))
            {
                DeleteTreeNode();
            }
            // In-place editing stays off except while EditTextConstantNode has it open, so field
            // nodes cannot be renamed by clicking.
            treeViewFolders.LabelEdit = false;
        }

        /// <summary>
        /// When one node of folder structure is selected, enable or disable "Delete" button
        /// 
        /// The node selected doesn't have any parent, the node will be root (network path), so delete button will be disabled
        /// Otherwise "Delete" button will be enabled.
        /// </summary>
        private void OnViewFolders_AfterSelect(object sender, TreeViewEventArgs e)
        {
            buttonBrowse.Enabled = (e.Node.Parent == null);
            // The root cannot be deleted, since every other level hangs below it.
            buttonDeleteFolder.Enabled = !buttonBrowse.Enabled && (treeViewFolders.SelectedNode != null);
        }

        /// <summary>
        /// When the Delete key is pressed on a selected node that is not being edited, the node is deleted.
        /// </summary>
        private void OnViewFolders_PreviewKeyDown(object sender, PreviewKeyDownEventArgs e)
        {
            TreeNode currentNode = treeViewFolders.SelectedNode;
            if (currentNode == null)
            {
                return;
            }
            // Exclude the delete button handling when label in treeview is currently editing
            // Otherwise the letters can be entered are also deleted.
            if (e.KeyCode == Keys.Delete && !currentNode.IsEditing)
            {
                // PerformClick raises Click only while the button is enabled, so the key cannot
                // delete the root.
                buttonDeleteFolder.PerformClick();
            }
        }

        #endregion

        #region (Help, Close, Save and Cancel) Button events

        /// <summary>
        /// When "OK" button is clicked, items in the tree view will be stored into internal list
        /// </summary>
        private void OnOK_Click(object sender, EventArgs e)
        {
            // This runs before the dialog closes with OK, which is set on the button, so the
            // caller reads the saved list.
            SaveFolderLinks();
        }

        /// <summary>
        /// When the "Help" button is clicked,
        /// open the help file with its default application
        /// </summary>
        private void OnButtonHelpClick(object sender, EventArgs e)
        {
            string location = Path.GetDirectoryName((GetType().Assembly).Location);
            if (string.IsNullOrEmpty(location))
            {
                return;
            }
            string path = Resources.CustomFolderDialogHelpLocation;
            try
            {
                // Process.Start opens the file with its associated application. A missing file or
                // a missing association raises Win32Exception.
                Process.Start(Path.Combine(location, path));
            }
            catch (Win32Exception)
            {
                ShowMessage(Resources.HelpCantBeFound, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// When the dialog is invoked in Help mode (Help button in caption is pushed)
        /// and the user clickes some point in the dialog
        /// Windows framework fires HelpRequested event and invoke "OnHelpRequested" 
        /// We just open the help document like the dialog is invoked by the Help button of the dialog itself.
        /// </summary>
        private void OnHelpRequested(object sender, HelpEventArgs hlpevent)
        {
            OnButtonHelpClick(sender, hlpevent);
            // Indicate that the HelpRequest event is handled.
            hlpevent.Handled = true;
        }

        #endregion

        #region Releasing

        /// <summary>
        ///     Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(CustomFolderDialog));
            groupBox1 = new GroupBox();
            tableLayoutPanel2 = new TableLayoutPanel();
            tableLayoutPanel3 = new TableLayoutPanel();
            buttonBrowse = new Button();
            buttonAddFolder = new Button();
            buttonDeleteFolder = new Button();
            treeViewFolders = new TreeView();
            directoryImages = new ImageList(components);
            buttonHelp = new Button();
            buttonCancel = new Button();
            buttonOK = new Button();
            tableLayoutPanel1 = new TableLayoutPanel();
            _browseMenuItem = new ContextMenuStrip(components);
            browseToolStripMenuItem = new ToolStripMenuItem();
            groupBox1.SuspendLayout();
            tableLayoutPanel2.SuspendLayout();
            tableLayoutPanel3.SuspendLayout();
            tableLayoutPanel1.SuspendLayout();
            _browseMenuItem.SuspendLayout();
            SuspendLayout();
            // 
            // groupBox1
            // 
            resources.ApplyResources(groupBox1, "groupBox1");
            groupBox1.Controls.Add(tableLayoutPanel2);
            groupBox1.Name = "groupBox1";
            groupBox1.TabStop = false;
            // 
            // tableLayoutPanel2
            // 
            resources.ApplyResources(tableLayoutPanel2, "tableLayoutPanel2");
            tableLayoutPanel2.Controls.Add(tableLayoutPanel3, 1, 0);
            tableLayoutPanel2.Controls.Add(treeViewFolders, 0, 0);
            tableLayoutPanel2.Name = "tableLayoutPanel2";
            // 
            // tableLayoutPanel3
            // 
            resources.ApplyResources(tableLayoutPanel3, "tableLayoutPanel3");
            tableLayoutPanel3.Controls.Add(buttonBrowse, 0, 0);
            tableLayoutPanel3.Controls.Add(buttonAddFolder, 0, 1);
            tableLayoutPanel3.Controls.Add(buttonDeleteFolder, 0, 2);
            tableLayoutPanel3.Name = "tableLayoutPanel3";
            // 
            // buttonBrowse
            // 
            resources.ApplyResources(buttonBrowse, "buttonBrowse");
            buttonBrowse.Name = "buttonBrowse";
            buttonBrowse.UseVisualStyleBackColor = true;
            buttonBrowse.Click += OnBrowse_Click;
            // 
            // buttonAddFolder
            // 
            resources.ApplyResources(buttonAddFolder, "buttonAddFolder");
            buttonAddFolder.Name = "buttonAddFolder";
            buttonAddFolder.UseVisualStyleBackColor = true;
            buttonAddFolder.Click += OnAddFolder_Click;
            // 
            // buttonDeleteFolder
            // 
            resources.ApplyResources(buttonDeleteFolder, "buttonDeleteFolder");
            buttonDeleteFolder.Name = "buttonDeleteFolder";
            buttonDeleteFolder.UseVisualStyleBackColor = true;
            buttonDeleteFolder.Click += OnDeleteFolder_Click;
            // 
            // treeViewFolders
            // 
            resources.ApplyResources(treeViewFolders, "treeViewFolders");
            treeViewFolders.HideSelection = false;
            treeViewFolders.ImageList = directoryImages;
            treeViewFolders.Name = "treeViewFolders";
            treeViewFolders.AfterLabelEdit += OnViewFolders_AfterLabelEdit;
            treeViewFolders.AfterSelect += OnViewFolders_AfterSelect;
            treeViewFolders.MouseClick += OnViewFolders_MouseClick;
            treeViewFolders.PreviewKeyDown += OnViewFolders_PreviewKeyDown;
            // 
            // directoryImages
            // 
            directoryImages.ImageStream = (ImageListStreamer)resources.GetObject("directoryImages.ImageStream");
            directoryImages.TransparentColor = System.Drawing.Color.Transparent;
            directoryImages.Images.SetKeyName(0, "ClosedFolderIcon.ico");
            directoryImages.Images.SetKeyName(1, "FolderIcon.ico");
            // 
            // buttonHelp
            // 
            resources.ApplyResources(buttonHelp, "buttonHelp");
            buttonHelp.Name = "buttonHelp";
            buttonHelp.UseVisualStyleBackColor = true;
            buttonHelp.Click += OnButtonHelpClick;
            // 
            // buttonCancel
            // 
            resources.ApplyResources(buttonCancel, "buttonCancel");
            buttonCancel.DialogResult = DialogResult.Cancel;
            buttonCancel.Name = "buttonCancel";
            buttonCancel.UseVisualStyleBackColor = true;
            // 
            // buttonOK
            // 
            resources.ApplyResources(buttonOK, "buttonOK");
            buttonOK.DialogResult = DialogResult.OK;
            buttonOK.Name = "buttonOK";
            buttonOK.UseVisualStyleBackColor = true;
            buttonOK.Click += OnOK_Click;
            // 
            // tableLayoutPanel1
            // 
            resources.ApplyResources(tableLayoutPanel1, "tableLayoutPanel1");
            tableLayoutPanel1.Controls.Add(buttonOK, 1, 0);
            tableLayoutPanel1.Controls.Add(buttonHelp, 3, 0);
            tableLayoutPanel1.Controls.Add(buttonCancel, 2, 0);
            tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // _browseMenuItem
            // 
            _browseMenuItem.Items.AddRange(new ToolStripItem[] {
            browseToolStripMenuItem});
            _browseMenuItem.Name = "_browseMenuItem";
            resources.ApplyResources(_browseMenuItem, "_browseMenuItem");
            // 
            // browseToolStripMenuItem
            // 
            browseToolStripMenuItem.Name = "browseToolStripMenuItem";
            resources.ApplyResources(browseToolStripMenuItem, "browseToolStripMenuItem");
            browseToolStripMenuItem.Click += OnBrowse_Click;
            // 
            // CustomFolderDialog
            // 
            AcceptButton = buttonOK;
            resources.ApplyResources(this, "$this");
            AutoScaleMode = AutoScaleMode.Font;
            CancelButton = buttonCancel;
            Controls.Add(tableLayoutPanel1);
            Controls.Add(groupBox1);
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "CustomFolderDialog";
            ShowIcon = false;
            ShowInTaskbar = false;
            HelpRequested += OnHelpRequested;
            groupBox1.ResumeLayout(false);
            groupBox1.PerformLayout();
            tableLayoutPanel2.ResumeLayout(false);
            tableLayoutPanel2.PerformLayout();
            tableLayoutPanel3.ResumeLayout(false);
            tableLayoutPanel3.PerformLayout();
            tableLayoutPanel1.ResumeLayout(false);
            tableLayoutPanel1.PerformLayout();
            _browseMenuItem.ResumeLayout(false);
            ResumeLayout(false);

        }

        #endregion
    }
}
