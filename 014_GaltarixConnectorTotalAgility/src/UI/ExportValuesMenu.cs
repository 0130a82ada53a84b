/*
 * Context menu from which a user picks the source of an export value: document index fields,
 * folder index fields grouped by folder class, batch fields, batch variable names, a text
 * constant, or a delete entry. Init fills the submenus from setup data once, reading each field's
 * properties through the overridable RetrieveProperty. Each time the menu opens, the Opening
 * handler clears the top-level items and re-adds only the non-empty submenus. The delete and
 * text-constant entries are added only when their flags are set. Clicks are re-raised as public
 * events with the clicked item as sender, and its Tag carries the chosen name.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.ComponentModel;
using Galtarix.Connector.TotalAgility.Runtime;

namespace Galtarix.Connector.TotalAgility.UI
{
    public class ExportValuesMenu : ContextMenuStrip
    {
        private IContainer components;

        private ToolStripMenuItem deleteMenuItem;
        private ToolStripMenuItem documentIndexFieldsMenuItem;
        private ToolStripMenuItem folderIndexFieldsMenuItem;
        private ToolStripMenuItem batchFieldsMenuItem;
        private ToolStripMenuItem galtarixCaptureValuesMenuItem;
        private ToolStripMenuItem textConstantMenuItem;
        private ToolStripMenuItem exportLocationMenuItem;
        private ToolStripMenuItem ktaValuesMenuItem;
        //to be able to show or not Delete menu item
        // add a seperator in between to separate the 'Delete' from the others
        private readonly ToolStripSeparator _separator = new ToolStripSeparator();

        public ExportValuesMenu()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Adding the menu to the container first means the container disposes it together with its
        /// other components.
        /// </summary>
        public ExportValuesMenu(IContainer container)
        {
            container.Add(this);
            InitializeComponent();
        }

        public event EventHandler DeleteMenuItemClicked;
        public event EventHandler DocumentIndexFieldsMenuItemClicked;
        public event EventHandler FolderIndexFieldsMenuItemClicked;
        public event EventHandler BatchFieldsMenuItemClicked;
        public event EventHandler GaltarixCaptureValuesMenuItemClicked;
        public event EventHandler TextConstantMenuItemClicked;
        /// <summary>
        /// Read on every Opening, so a change takes effect the next time the menu opens.
        /// </summary>
        public bool EnableDeleteMenu { get; set; }
        public bool EnableTextConstantMenu { get; set; }


        /// <summary>
        /// With null setup data nothing is built and no Click handlers are attached. A second Init
        /// skips the already-filled submenus, and the delete and text-constant handlers stay
        /// attached only once.
        /// </summary>
        public void Init(SetupDataAdapterWrapper setupData)
        {
            if (setupData == null)
            {
                return;
            }

            deleteMenuItem.Click -= DeleteMenuItem_Click;
            deleteMenuItem.Click += DeleteMenuItem_Click;

            BuildDocIndexFieldsMenu(setupData);
            BuildFolderIndexFieldsMenu(setupData);
            BuildBatchFieldsMenu(setupData);
            BuildGaltarixCaptureValuesMenu(setupData);

            // Gives the text-constant item a Tag equal to its resource-loaded text, matching the
            // Tags that the built items carry.
            textConstantMenuItem.Tag = textConstantMenuItem.Text;
            textConstantMenuItem.Click -= TextConstantMenuItem_Click;
            textConstantMenuItem.Click += TextConstantMenuItem_Click;
        }

        /// <summary>
        /// Virtual, so a derived class can change how property values are read from setup data
        /// objects; every Build method reads through it.
        /// </summary>
        protected virtual T RetrieveProperty<T>(object target, string propertyName)
        {
            return ReleaseDataHelper.RetrieveProperty<T>(target, propertyName);
        }

        private void BuildDocIndexFieldsMenu(SetupDataAdapterWrapper setupData)
        {
            // An already-filled submenu is left as it is. A second Init therefore adds no
            // duplicates, and the submenu does not pick up changed setup data after the first
            // fill.
            if (documentIndexFieldsMenuItem.DropDownItems.Count > 0)
            {
                return;
            }
            foreach (var indexField in setupData.IIndexFieldsNet)
            {
                var folderClassName = RetrieveProperty<string>(indexField, "FolderClassName");
                var fieldName = RetrieveProperty<string>(indexField, "Name");

                // Fields with no folder class go to the document submenu, with the field name as
                // both text and Tag.
                if (string.IsNullOrEmpty(folderClassName))
                {
                    documentIndexFieldsMenuItem.DropDownItems.Add(fieldName, null, DocumentIndexFieldsMenuItem_Click).Tag = fieldName;
                }
            }
        }

        private void BuildFolderIndexFieldsMenu(SetupDataAdapterWrapper setupData)
        {
            // Holds the previous field's folder class, so consecutive fields of one class share a
            // submenu.
            var currentFolderClass = string.Empty;
            ToolStripMenuItem menuItem = null;
            if (folderIndexFieldsMenuItem.DropDownItems.Count > 0)
            {
                return;
            }
            foreach (var indexField in setupData.IIndexFieldsNet)
            {
                var folderClassName = RetrieveProperty<string>(indexField, "FolderClassName");
                var fieldName = RetrieveProperty<string>(indexField, "Name");

                if (String.IsNullOrEmpty(folderClassName))
                {
                    continue;
                }

                // A new submenu starts whenever the class name differs from the previous field's,
                // so grouping depends on order. For example, classes A, A, B, A produce three
                // submenus: A, B and A.
                if (currentFolderClass != folderClassName)
                {
                    currentFolderClass = folderClassName;
                    menuItem = new ToolStripMenuItem(currentFolderClass);
                    folderIndexFieldsMenuItem.DropDownItems.Add(menuItem);
                }

                if (menuItem != null)
                {
                    var folderIndexFieldName = RetrieveProperty<string>(indexField, "FolderIndexFieldName");
                    // The visible text is the FolderIndexFieldName, but the Tag holds the field's
                    // Name.
                    menuItem.DropDownItems.Add(folderIndexFieldName, null, FolderIndexFieldsMenuItem_Click).Tag = fieldName;
                }
            }
        }

        private void BuildBatchFieldsMenu(SetupDataAdapterWrapper setupData)
        {
            if (batchFieldsMenuItem.DropDownItems.Count > 0)
            {
                return;
            }
            foreach (var batchField in setupData.IBatchFieldsNet)
            {
                var fieldName = RetrieveProperty<string>(batchField, "Name");
                // Every batch field is listed, without filtering.
                batchFieldsMenuItem.DropDownItems.Add(fieldName, null, BatchFieldsMenuItem_Click).Tag = fieldName;
            }
        }

        private void BuildGaltarixCaptureValuesMenu(SetupDataAdapterWrapper setupData)
        {
            if (galtarixCaptureValuesMenuItem.DropDownItems.Count > 0)
            {
                return;
            }
            // BatchVariableNames is enumerated non-generically, and each entry's ToString serves
            // as both text and Tag.
            foreach (var variableName in (System.Collections.IEnumerable)setupData.BatchVariableNames)
            {
                galtarixCaptureValuesMenuItem.DropDownItems.Add(variableName.ToString(), null, GaltarixCaptureValuesMenuItem_Click).Tag = variableName.ToString();
            }
        }

        /// <summary>
        /// Rebuilds the top-level list on each open. Submenu entries live inside their parent
        /// items, so they survive the Clear, and a parent with no entries stays hidden.
        /// </summary>
        private void ExportValuesMenu_Opening(object sender, CancelEventArgs e)
        {
            Items.Clear();
            // The separator is shown only together with the delete entry.
            if (EnableDeleteMenu)
            {
                Items.Add(deleteMenuItem);
                Items.Add(_separator);
            }
            if (documentIndexFieldsMenuItem.DropDownItems.Count > 0)
            {
                Items.Add(documentIndexFieldsMenuItem);
            }
            if (folderIndexFieldsMenuItem.DropDownItems.Count > 0)
            {
                Items.Add(folderIndexFieldsMenuItem);
            }
            if (batchFieldsMenuItem.DropDownItems.Count > 0)
            {
                Items.Add(batchFieldsMenuItem);
            }
            if (galtarixCaptureValuesMenuItem.DropDownItems.Count > 0)
            {
                Items.Add(galtarixCaptureValuesMenuItem);
            }
            if (EnableTextConstantMenu)
            {
                Items.Add(textConstantMenuItem);
            }
        }

        /// <summary>
        /// This handler and the ones below forward to their event only when it has a subscriber;
        /// with none, the click does nothing. The sender passed on is the clicked item.
        /// </summary>
        private void DeleteMenuItem_Click(object sender, EventArgs e)
        {
            if (DeleteMenuItemClicked != null)
            {
                DeleteMenuItemClicked(sender, e);
            }
        }

        private void DocumentIndexFieldsMenuItem_Click(object sender, EventArgs e)
        {
            if (DocumentIndexFieldsMenuItemClicked != null)
            {
                DocumentIndexFieldsMenuItemClicked(sender, e);
            }
        }

        /// <summary>
        /// The sender's Tag holds the index field's Name, not the folder field name shown as its
        /// text.
        /// </summary>
        private void FolderIndexFieldsMenuItem_Click(object sender, EventArgs e)
        {
            if (FolderIndexFieldsMenuItemClicked != null)
            {
                FolderIndexFieldsMenuItemClicked(sender, e);
            }
        }

        private void BatchFieldsMenuItem_Click(object sender, EventArgs e)
        {
            if (BatchFieldsMenuItemClicked != null)
            {
                BatchFieldsMenuItemClicked(sender, e);
            }
        }

        /// <summary>
        /// The sender's Tag holds the batch variable name.
        /// </summary>
        private void GaltarixCaptureValuesMenuItem_Click(object sender, EventArgs e)
        {
            if (GaltarixCaptureValuesMenuItemClicked != null)
            {
                GaltarixCaptureValuesMenuItemClicked(sender, e);
            }
        }

        private void TextConstantMenuItem_Click(object sender, EventArgs e)
        {
            if (TextConstantMenuItemClicked != null)
            {
                TextConstantMenuItemClicked(sender, e);
            }
        }

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Disposes the designer container, if any, before the base strip releases its own
            // resources.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates the menu items, applies their localized properties from the class resources,
        /// adds them in a fixed order and hooks Opening. The first Opening replaces that order with
        /// the filtered list.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ExportValuesMenu));
            this.deleteMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.documentIndexFieldsMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.folderIndexFieldsMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.batchFieldsMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.galtarixCaptureValuesMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.textConstantMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.exportLocationMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ktaValuesMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.SuspendLayout();
            // 
            // deleteMenuItem
            // 
            this.deleteMenuItem.Name = "deleteMenuItem";
            resources.ApplyResources(this.deleteMenuItem, "deleteMenuItem");
            // 
            // documentIndexFieldsMenuItem
            // 
            this.documentIndexFieldsMenuItem.Name = "documentIndexFieldsMenuItem";
            resources.ApplyResources(this.documentIndexFieldsMenuItem, "documentIndexFieldsMenuItem");
            // 
            // folderIndexFieldsMenuItem
            // 
            this.folderIndexFieldsMenuItem.Name = "folderIndexFieldsMenuItem";
            resources.ApplyResources(this.folderIndexFieldsMenuItem, "folderIndexFieldsMenuItem");
            // 
            // batchFieldsMenuItem
            // 
            this.batchFieldsMenuItem.Name = "batchFieldsMenuItem";
            resources.ApplyResources(this.batchFieldsMenuItem, "batchFieldsMenuItem");
            // 
            // galtarixCaptureValuesMenuItem
            // 
            this.galtarixCaptureValuesMenuItem.Name = "galtarixCaptureValuesMenuItem";
            resources.ApplyResources(this.galtarixCaptureValuesMenuItem, "galtarixCaptureValuesMenuItem");
            // 
            // textConstantMenuItem
            // 
            this.textConstantMenuItem.Name = "textConstantMenuItem";
            resources.ApplyResources(this.textConstantMenuItem, "textConstantMenuItem");
            // 
            // exportLocationMenuItem
            // 
            this.exportLocationMenuItem.Name = "exportLocationMenuItem";
            resources.ApplyResources(this.exportLocationMenuItem, "exportLocationMenuItem");
            // 
            // ktaValuesMenuItem
            // 
            this.ktaValuesMenuItem.Name = "ktaValuesMenuItem";
            resources.ApplyResources(this.ktaValuesMenuItem, "ktaValuesMenuItem");
            // 
            // ExportValuesMenu
            // 
            this.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.deleteMenuItem,
            this.documentIndexFieldsMenuItem,
            this.folderIndexFieldsMenuItem,
            this.batchFieldsMenuItem,
            this.galtarixCaptureValuesMenuItem,
            this.textConstantMenuItem,
            this.exportLocationMenuItem,
            this.ktaValuesMenuItem});
            resources.ApplyResources(this, "$this");
            this.Opening += new System.ComponentModel.CancelEventHandler(this.ExportValuesMenu_Opening);
            this.ResumeLayout(false);

        }
    }
}
