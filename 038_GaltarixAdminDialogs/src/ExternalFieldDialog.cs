/*
 * Lets the user pick one entry from the validation plugin subkeys registered under the local
 * machine registry key read below. On load, each subkey's Name and Assembly values become an Item
 * in the list, and OK is accepted only when an entry is selected. The caller reads the choice
 * through SelectedItem after the dialog closes with OK.
 */
using System;
using System.Windows.Forms;
using Microsoft.Win32;
namespace Galtarix.AdminDialogs
{
    public partial class ExternalFieldDialog : Form
    {
        #region Constructor
        public ExternalFieldDialog()
        {
            InitializeComponent();
        }
        #endregion
        #region Public Properties
        public Item SelectedItem
        {
            get
            {
                return this.extFieldList.SelectedItem as Item;
            }
        }
        #endregion
        #region Private EventHadlers
        private void ExternalFieldDialog_Load(object sender, EventArgs e)
        {
            RegistryKey key = Registry.LocalMachine.OpenSubKey(@"Software\Galtarix Image Products\Validation Plugins");
            // A missing key, or one without subkeys, shows a message and closes the form from
            // Load.
            if (key == null || key.SubKeyCount == 0)
            {
                MessageBox.Show(ExternalFieldResources.NoExternalFields);
                this.Close();
                return;
            }
            string[] names = key.GetSubKeyNames();
            RegistryKey item;
            Item data;
            foreach (string name in names)
            {
                item = key.OpenSubKey(name);
                data = new Item();
                // GetValue combined with as string yields null for a missing or non-string value,
                // which gives an entry with no name.
                data.Name = item.GetValue("Name") as string;
                data.Asssembly = item.GetValue("Assembly") as string;
                extFieldList.Items.Add(data);
            }
            // A single entry is preselected so OK works without a click.
            if (extFieldList.Items.Count == 1)
                this.extFieldList.SelectedIndex = 0;
        }
        /// <summary>
        /// btnOk has no DialogResult of its own, so without a selection the dialog stays open.
        /// </summary>
        private void btnOk_Click(object sender, EventArgs e)
        {
            Item item = this.extFieldList.SelectedItem as Item;
            if (item == null)
            {
                MessageBox.Show(ExternalFieldResources.NoSourceSelected);
                return;
            }
            this.DialogResult = DialogResult.OK;
        }
        #endregion
        #region Item class
        public class Item
        {
            public string Name { get; set; }
            public string Asssembly { get; set; }
            /// <summary>
            /// The list box displays each Item through this ToString.
            /// </summary>
            public override string ToString()
            {
                return Name;
            }
        }
        #endregion
    }
}
