/*
 * Presents a tabbed dialog where the user moves batch class names from an available list to a
 * selected list, ticks whether the two profile kinds are exported, and picks a target file.
 * InitDialog must run first: it gets the database object and session, fills both lists and the
 * name-to-ID map, and restores the saved layout. The Export button only configures the shared Work
 * object and seizes per-class locks. TransferAndClose then runs the transfer to the chosen file
 * and releases those locks. GetExportedItems and GetExportedProfileItems report what was chosen
 * and transferred.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Galtarix.CaptureDataObjects;
using Galtarix.AbsDB;
using Galtarix.IKdoLib;
using Galtarix.RENLETEC.Error;
using Galtarix.RENLETEC.Log;
using Galtarix.RENLETEC.Configuration;
using Galtarix.AscentCapture.ImportExport;
using Galtarix.AscentCapture.UserInterface;

#endregion
namespace Galtarix.AdminDialogs
{
	/// <summary>
	/// Dialog state lives in the fields below and is released in Dispose; COM references are
	/// released even when Dispose runs without disposing.
	/// </summary>
	public class BatchExportDialog : HelpForm 
	{
		#region Member Variables
        /// <summary>
        /// Collects the export settings and selected class names in buttonExport_Click and performs
        /// the transfer through frmMain in TransferAndClose. Afterwards it holds the transferred
        /// profile names that GetExportedProfileItems reads. Disposed in Dispose.
        /// </summary>
        private Work m_work;
        /// <summary>
        /// Passed unchanged to GetKdoDatabase in InitDialog.
        /// </summary>
        private const string cm_strActivate = "#dDF*W4oP[";
        /// <summary>
        /// Holds only the most recent collection returned by GetBatchClassColl, so that Dispose can
        /// release it.
        /// </summary>
        private AbsBatchDefColl m_oBatchClasses;
        private AbsAdminSession m_oAdminSession;
        /// <summary>
        /// Created for each lock attempt in LockBatchClassesForExport and set back to null on
        /// release; null means this dialog holds no class locks.
        /// </summary>
        private AdminImportSemaphore m_oAdminImportSemaphore;
        private KdoDatabase m_oKdbObj;
        /// <summary>
        /// Maps each batch class name to its BatchDefID as loaded in InitListAvailableBC; names are
        /// the keys, so two classes with one name make Dictionary.Add throw.
        /// </summary>
        private System.Collections.Generic.Dictionary<string, int> m_oBCIndexer;
        /// <summary>
        /// Help topic IDs that ShowHelp chooses from according to the selected tab.
        /// </summary>
        private const int cm_nBatchClassTabHelpID = 158471;
        private const int cm_nKCNSProfilesTabHelpID = 158472;
        private const int cm_nUserProfilesTabHelpID = 158476;

		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.Button buttonCancel;
		private System.Windows.Forms.Button buttonHelp;
		private System.Windows.Forms.Button buttonExport;
		private System.Windows.Forms.TabControl tabImport;
		private System.Windows.Forms.TabPage tabBatchClasses;
		private System.Windows.Forms.TabPage tabKCNSProfiles;
		private System.Windows.Forms.TabPage tabUserProfiles;
		private System.Windows.Forms.ListBox lstAvailableBC;
		private System.Windows.Forms.Label lblAvailable;
		private System.Windows.Forms.Button buttonAdd;
		private System.Windows.Forms.Label lblSelected;
		private System.Windows.Forms.ListBox lstSelectedBC;
		private System.Windows.Forms.Button buttonRemoveAll;
		private System.Windows.Forms.Button buttonRemove;
		private System.Windows.Forms.Button buttonAddAll;
		private System.Windows.Forms.CheckBox chkExportKCNSProfiles;
		private System.Windows.Forms.CheckBox chkExportUserProfiles;
		private System.Windows.Forms.Button btnSaveAs;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.TextBox txtSaveAs;
		private System.Windows.Forms.SaveFileDialog saveFileDialog;
		private System.Windows.Forms.TableLayoutPanel tlbLayoutPanelFileName;
		#endregion		
		#region Constructor
        /// <summary>
        /// The thread language is set before InitializeComponent, which applies the localized
        /// resources, so that language is in effect when they load.
        /// </summary>
        public BatchExportDialog() 
        {
            Galtarix.RENLETEC.Configuration.AscentInfo.SetThreadUILanguage(System.Threading.Thread.CurrentThread);
            InitializeComponent();
            m_work = new Work();
            m_oBCIndexer = new System.Collections.Generic.Dictionary<string, int>();

            // Routes F1 help to the same tab-based topic as the Help button.
            this.HelpRequested += new HelpEventHandler(HelpForm_HelpRequested);
            // Runs after InitializeComponent because it works on the controls that method creates.
            Galtarix.RENLETEC.Forms.KfxFormResourceManager.ReplaceProductTokens(this); 
        }
		#endregion		
		#region Public Methods
        public void InitDialog(AbsAdminSession oAdminSession)
        {
            try
            {
                // Fetched first in the try block, so a COMException here leaves the lists empty
                // and the result Cancel.
                m_oKdbObj = oAdminSession.GetKdoDatabase(cm_strActivate);
                m_oAdminSession = oAdminSession;
                InitListAvailableBC();
                InitSaveAsPath();
                DialogPersist oDialogPersist = new DialogPersist(KfxResourceManager.ReplaceProductTokens(Utility.ApplicationTitle));
                // Restores the layout that BatchExportForm_FormClosed saved under the same
                // token-replaced title.
                oDialogPersist.RetrieveStates(this);

                // Sets the buttons from the freshly filled lists; both profile boxes are checked
                // by default, so Export starts enabled even with no class selected.
                UpdateButtons();
                lstAvailableBC.Focus();
            }
            catch (System.Runtime.InteropServices.COMException e)
            {
                Utility.ShowExclamationBox(e.Message);
                // The HRESULT is narrowed to short, keeping only the low 16 bits: 0x80070002 is
                // logged as 2.
                Utility.LogError(e.Source, (short)e.ErrorCode, e.Message);
                this.DialogResult = DialogResult.Cancel;
            }
        }
        /// <summary>
        /// Builds the default target as Documents folder, then DefaultExportSubDirectory, then
        /// DefaultExportFile, creating the folder if it is missing. It points the save dialog at
        /// the same folder and file name.
        /// </summary>
        private void InitSaveAsPath()
        {
            string strPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) + System.IO.Path.DirectorySeparatorChar + AdminDialogResources.DefaultExportSubDirectory;
            if (!System.IO.Directory.Exists(strPath))
            {
                System.IO.Directory.CreateDirectory(strPath);
            }
            txtSaveAs.Text = strPath + System.IO.Path.DirectorySeparatorChar + AdminDialogResources.DefaultExportFile;
            saveFileDialog.FileName = AdminDialogResources.DefaultExportFile;
            saveFileDialog.DefaultExt = ".cab";
            saveFileDialog.InitialDirectory = strPath;
            // With AddExtension on, a name typed without an extension gets .cab appended.
            saveFileDialog.AddExtension = true;
            saveFileDialog.Filter = AdminDialogResources.ExportFileFilter;
        }
        private void InitListAvailableBC()
        {
            // Both lists are cleared before filling, so the selected list never keeps names from
            // an earlier load.
            lstSelectedBC.Items.Clear();
            lstAvailableBC.Items.Clear();
            foreach (AbsBatchDef oBatchClass in GetBatchClassColl())
            {
                lstAvailableBC.Items.Add(oBatchClass.Name);
                m_oBCIndexer.Add(oBatchClass.Name, oBatchClass.BatchDefID);
            }
        }
        /// <summary>
        /// Queries the session anew on every call, including at export time, so the export checks
        /// selections against the current server list rather than the one shown at start.
        /// </summary>
        private AbsBatchDefColl GetBatchClassColl()
        {
            m_oBatchClasses = m_oAdminSession.GetBatchDefColl(2, AbsCollType.AbsCollNames);
            return m_oBatchClasses;
        }
        /// <summary>
        /// Event-handler form, wired to selection changes in both lists and to both checkboxes.
        /// </summary>
        private void UpdateButtons(object sender, System.EventArgs e)
        {
            this.UpdateButtons();
        }
        private void UpdateButtons()
        {
            // Export needs at least one selected class or one checked profile box; zero classes
            // with both boxes cleared disables it.
            this.buttonExport.Enabled = (this.lstSelectedBC.Items.Count > 0 || this.chkExportKCNSProfiles.Checked || this.chkExportUserProfiles.Checked);
            this.buttonAddAll.Enabled = this.lstAvailableBC.Items.Count > 0;
            this.buttonRemoveAll.Enabled = this.lstSelectedBC.Items.Count > 0;
            this.buttonRemove.Enabled = this.lstSelectedBC.SelectedIndex != -1;
            this.buttonAdd.Enabled = this.lstAvailableBC.SelectedIndex != -1;
        }
        private void buttonAdd_Click(object sender, System.EventArgs e)
        {
            // Each move removes the item from the source list, which also drops it from
            // SelectedItems, so the loop ends once every selected item has moved. Both lists are
            // sorted, so moved names take their alphabetical place.
            while (this.lstAvailableBC.SelectedItems.Count > 0)
            {
                string strTemp = lstAvailableBC.SelectedItems[0] as string;
                lstSelectedBC.Items.Add(strTemp);
                lstAvailableBC.Items.Remove(strTemp);
            }

            lstSelectedBC.Focus();
            this.UpdateButtons();
        }

        private void buttonRemove_Click(object sender, System.EventArgs e)
        {
            // Mirror of buttonAdd_Click; it also runs on a double-click in the selected list.
            while (this.lstSelectedBC.SelectedItems.Count > 0)
            {
                string strTemp = lstSelectedBC.SelectedItems[0] as string;
                lstAvailableBC.Items.Add(strTemp);
                lstSelectedBC.Items.Remove(strTemp);
            }

            lstAvailableBC.Focus();
            this.UpdateButtons();
        }

        private void buttonAddAll_Click(object sender, System.EventArgs e)
        {
            // A list cannot be modified while it is enumerated, so the source is cleared only
            // after the copy loop.
            foreach (string item in this.lstAvailableBC.Items)
            {
                this.lstSelectedBC.Items.Add(item);
            }
            this.lstAvailableBC.Items.Clear();
            this.UpdateButtons();
        }

        private void buttonRemoveAll_Click(object sender, System.EventArgs e)
        {
            foreach (string item in this.lstSelectedBC.Items)
            {
                this.lstAvailableBC.Items.Add(item);
            }
            this.lstSelectedBC.Items.Clear();
            this.UpdateButtons();
        }
        private void btnSaveAs_Click(object sender, System.EventArgs e)
        {
            // Cancelling the save dialog leaves the read-only path box unchanged; after
            // InitSaveAsPath, this is the only place it changes.
            DialogResult oResult = saveFileDialog.ShowDialog();
            if (oResult.Equals(DialogResult.OK))
            {
                txtSaveAs.Text = saveFileDialog.FileName;
            }
        }
        /// <summary>
        /// buttonExport has DialogResult OK, so after this handler the modal dialog closes with OK
        /// unless the handler sets None (stays open) or Abort. The handler only prepares m_work and
        /// locks classes; nothing is written to the target file here.
        /// </summary>
        private void buttonExport_Click(object sender, System.EventArgs e)
        {
            // Saves the current flag so the finally block restores it on every exit, including the
            // early return.
            bool bEnableResLookup = m_oKdbObj.DisabledResourceLookup;
            try
            {
                m_oKdbObj.DisabledResourceLookup = true;
                m_work.SetDatabase(m_oKdbObj);
                m_work.SourceDirectory = AscentInfo.ServerPath;
                m_work.DestinationDirectory = AscentInfo.LocalPath;
                // The destination is cleared and recreated before any content is added to m_work.
                m_work.ClearDestinationDirectory();
                m_work.CreateDestinationDirectory();

                using (AdminSemaphore oAdminSemaphore = new AdminSemaphore())
                {
                    // Held for the rest of this block; leaving the using block, also by exception,
                    // disposes it.
                    oAdminSemaphore.Seize();

                    List<string> lstBatchClassNames = new List<string>(lstAvailableBC.Items.Count);
                    // A fresh list of class names from the server, compared against the selection
                    // below.
                    foreach(AbsBatchDef oBatchClass in GetBatchClassColl())
                    {
                        lstBatchClassNames.Add(oBatchClass.Name);
                    }
                    
                    bool bExportBatchClassData = lstSelectedBC.Items.Count > 0; 
                    if (bExportBatchClassData)
                    {
                        try
                        {
                            // Locks are taken before any name is added to m_work. If a seize
                            // throws, the catch releases what was seized and keeps the dialog open
                            // by setting None.
                            LockBatchClassesForExport();
                        }
                        catch (KfxException ex)
                        {
                            MessageBox.Show(AdminDialogResources.BatchClassLocked, KfxResourceManager.ReplaceProductTokens(Utility.ApplicationTitle), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            Utility.LogError(ex.Source, 0, ex.Message);
                            UnlockBatchClassesAfterExport();
                            this.DialogResult = DialogResult.None;
                            return;
                        }

                        foreach (string strTemp in lstSelectedBC.Items)
                        {
                            // A selected class deleted since the dialog loaded raises a
                            // COMException, and the outer catch unlocks and ends with Abort. Names
                            // that came before it in the list remain added to m_work.
                            if (!lstBatchClassNames.Contains(strTemp))
                            {
                                throw new System.Runtime.InteropServices.COMException(string.Format(AdminDialogResources.BatchClassMissing, Environment.NewLine));
                            }
                            m_work.Add(strTemp);
                        }
                    }
                    // False when nothing was selected, so only the two profile flags drive the
                    // export.
                    m_work.ImportExportBatchClassData = bExportBatchClassData;

                    m_work.ImportExportKCNSProfile = chkExportKCNSProfiles.Checked;
                    m_work.ImportExportUserProfile = chkExportUserProfiles.Checked;
                    // Both transfer modes are fixed to Overwrite and sample pages are always
                    // copied; no control changes these.
                    m_work.KCNSTransferMode = Work.TransferModes.Overwrite;
                    m_work.TransferMode = Work.TransferModes.Overwrite;
                    m_work.CopySamplePages = true;
                }
            }
            catch (System.Runtime.InteropServices.COMException ex)
            {
                Utility.ShowExclamationBox(ex.Message);
                Utility.LogError(ex.Source, (short)ex.ErrorCode, ex.Message);
                UnlockBatchClassesAfterExport();
                this.DialogResult = DialogResult.Abort;
            }
            catch (KfxException ex)
            {
                Utility.ShowExclamationBox(ex.Message);
                Utility.LogError(ex.Source, (short)ex.Error, ex.Message);
                this.DialogResult = DialogResult.Abort;
            }
            finally
            {
                m_oKdbObj.DisabledResourceLookup = bEnableResLookup;
            }
        }
        /// <summary>
        /// Runs the transfer configured in buttonExport_Click and writes to the path in txtSaveAs.
        /// The finally block releases the class locks whether the transfer succeeds or fails. A
        /// COMException shows a message and sets Cancel; other exceptions propagate after the
        /// unlock.
        /// </summary>
        public void TransferAndClose()
        {
            try
            {
                string strFileName = txtSaveAs.Text;
                frmMain oFormMain = new frmMain(m_work);
                oFormMain.Transfer(strFileName);
                this.DialogResult = DialogResult.OK;
            }
            catch (System.Runtime.InteropServices.COMException ex)
            {
                Utility.ShowExclamationBox(ex.Message);
                Utility.LogError(ex.Source, (short)ex.ErrorCode, ex.Message);
                this.DialogResult = DialogResult.Cancel;
            }
            finally
            {
                UnlockBatchClassesAfterExport();
            }
        }
        /// <summary>
        /// Returns the selected names and their IDs in parallel arrays, in the list's sorted order,
        /// plus their count. A name missing from the map gets ID 0, because TryGetValue sets its
        /// out value to the default on a miss.
        /// </summary>
        public int GetExportedItems(out int[] nBatchClassIDs, out string[] strBatchClassNames)
        {
            int nCount = 0;
            nBatchClassIDs = new int[this.lstSelectedBC.Items.Count];
            strBatchClassNames = new string[this.lstSelectedBC.Items.Count];
            int nID;
            foreach (string strName in this.lstSelectedBC.Items)
            {
                strBatchClassNames[nCount] = strName;
                m_oBCIndexer.TryGetValue(strName, out nID);
                nBatchClassIDs[nCount] = nID;
                nCount++;

            }
            return nCount;
        }
        #endregion
        #region Event Handlers
        private void buttonHelp_Click(object sender, System.EventArgs e)
        {
            this.ShowHelp();
        }

        /// <summary>
        /// Maps the selected tab to its help ID; a tab that is not one of the three shows no help.
        /// </summary>
        protected void ShowHelp()
        {
            int nCurrTab = this.tabImport.SelectedIndex;

            if (nCurrTab == tabImport.TabPages.IndexOf(this.tabBatchClasses))
            {
                this.ShowHelpTopic(cm_nBatchClassTabHelpID);
            }
            else if (nCurrTab == tabImport.TabPages.IndexOf(this.tabKCNSProfiles))
            {
                this.ShowHelpTopic(cm_nKCNSProfilesTabHelpID);
            }
            else if (nCurrTab == tabImport.TabPages.IndexOf(this.tabUserProfiles))
            {
                this.ShowHelpTopic(cm_nUserProfilesTabHelpID);
            }
        }

        protected void HelpForm_HelpRequested(object oSender, HelpEventArgs oHelpEventArgs)
        {
            this.ShowHelp();
            // Marks the request handled so it is not passed on to parent controls.
            oHelpEventArgs.Handled = true;
        }
        /// <summary>
        /// Saves the layout on every close, Cancel included, for RetrieveStates to restore in
        /// InitDialog.
        /// </summary>
        private void BatchExportForm_FormClosed(object sender, System.Windows.Forms.FormClosedEventArgs e)
        {
            DialogPersist oDialogPersist = new DialogPersist(KfxResourceManager.ReplaceProductTokens(Utility.ApplicationTitle));
            oDialogPersist.SaveStates(this);
        }
        #endregion
        #region AP resource
        /// <summary>
        /// Creates a new semaphore on the session and seizes each selected class by name in list
        /// order. A failing seize throws out of the loop while earlier classes are still held by
        /// m_oAdminImportSemaphore, which the caller then releases.
        /// </summary>
        private void LockBatchClassesForExport()
        {
            m_oAdminImportSemaphore = new AdminImportSemaphore(m_oAdminSession);
            for (int i = 0; i < lstSelectedBC.Items.Count; i++)
            {
                string strBCName = lstSelectedBC.Items[i].ToString();
                m_oAdminImportSemaphore.SeizeBatchClass(strBCName);
            }
        }

        private void UnlockBatchClassesAfterExport()
        {
            if (m_oAdminImportSemaphore != null)
            {
                // Calls Relinquish on the same semaphore object that seized the classes.
                m_oAdminImportSemaphore.Relinquish();
                // Cleared so a second call does nothing. The lock-failure path, the
                // missing-class path and TransferAndClose call this.
                m_oAdminImportSemaphore = null;
            }
        }
        /// <summary>
        /// Reports the profile names that m_work holds when this is called, plus the target file
        /// path.
        /// </summary>
        public void GetExportedProfileItems(out string[] strUsers, out string[] strGroups, out string strCabName)
        {
            strUsers = this.m_work.TranferredUserProfileNames;
            strGroups = this.m_work.TranferredGroupProfileNames;
            strCabName = this.txtSaveAs.Text;
        }

        #endregion
        #region IDisposable Members

        /// <summary>
        /// components and m_work are disposed only on an explicit Dispose, while the COM fields are
        /// released on both paths. IsComObject guards each release, since ReleaseComObject throws
        /// for a non-COM object. Each field is then set to null so a second call skips it.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
                if (m_work != null)
                {
                    m_work.Dispose();
                    m_work = null;
                }
            }
            if (m_oKdbObj != null)
            {
                if (System.Runtime.InteropServices.Marshal.IsComObject(m_oKdbObj)) System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oKdbObj);
                m_oKdbObj = null;
            }
            if (m_oBatchClasses != null)
            {
                if (System.Runtime.InteropServices.Marshal.IsComObject(m_oBatchClasses)) System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oBatchClasses);
                m_oBatchClasses = null;
            }
            if (m_oAdminSession != null)
            {
                if (System.Runtime.InteropServices.Marshal.IsComObject(m_oAdminSession)) System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oAdminSession);
                m_oAdminSession = null;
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(BatchExportDialog));
            this.tlbLayoutPanelFileName = new System.Windows.Forms.TableLayoutPanel();
            this.label1 = new System.Windows.Forms.Label();
            this.btnSaveAs = new System.Windows.Forms.Button();
            this.txtSaveAs = new System.Windows.Forms.TextBox();
            this.buttonCancel = new System.Windows.Forms.Button();
            this.buttonHelp = new System.Windows.Forms.Button();
            this.buttonExport = new System.Windows.Forms.Button();
            this.tabImport = new System.Windows.Forms.TabControl();
            this.tabBatchClasses = new System.Windows.Forms.TabPage();
            this.buttonRemoveAll = new System.Windows.Forms.Button();
            this.buttonRemove = new System.Windows.Forms.Button();
            this.buttonAddAll = new System.Windows.Forms.Button();
            this.buttonAdd = new System.Windows.Forms.Button();
            this.lblSelected = new System.Windows.Forms.Label();
            this.lstSelectedBC = new System.Windows.Forms.ListBox();
            this.lstAvailableBC = new System.Windows.Forms.ListBox();
            this.lblAvailable = new System.Windows.Forms.Label();
            this.tabKCNSProfiles = new System.Windows.Forms.TabPage();
            this.chkExportKCNSProfiles = new System.Windows.Forms.CheckBox();
            this.tabUserProfiles = new System.Windows.Forms.TabPage();
            this.chkExportUserProfiles = new System.Windows.Forms.CheckBox();
            this.saveFileDialog = new System.Windows.Forms.SaveFileDialog();
            this.tlbLayoutPanelFileName.SuspendLayout();
            this.tabImport.SuspendLayout();
            this.tabBatchClasses.SuspendLayout();
            this.tabKCNSProfiles.SuspendLayout();
            this.tabUserProfiles.SuspendLayout();
            this.SuspendLayout();
            // 
            // tlbLayoutPanelFileName
            // 
            resources.ApplyResources(this.tlbLayoutPanelFileName, "tlbLayoutPanelFileName");
            this.tlbLayoutPanelFileName.Controls.Add(this.label1, 0, 0);
            this.tlbLayoutPanelFileName.Controls.Add(this.btnSaveAs, 2, 0);
            this.tlbLayoutPanelFileName.Controls.Add(this.txtSaveAs, 1, 0);
            this.tlbLayoutPanelFileName.Name = "tlbLayoutPanelFileName";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // btnSaveAs
            // 
            resources.ApplyResources(this.btnSaveAs, "btnSaveAs");
            this.btnSaveAs.Name = "btnSaveAs";
            this.btnSaveAs.UseVisualStyleBackColor = true;
            this.btnSaveAs.Click += new System.EventHandler(this.btnSaveAs_Click);
            // 
            // txtSaveAs
            // 
            resources.ApplyResources(this.txtSaveAs, "txtSaveAs");
            this.txtSaveAs.Name = "txtSaveAs";
            this.txtSaveAs.ReadOnly = true;
            // 
            // buttonCancel
            // 
            resources.ApplyResources(this.buttonCancel, "buttonCancel");
            this.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.buttonCancel.Name = "buttonCancel";
            this.buttonCancel.UseVisualStyleBackColor = true;
            // 
            // buttonHelp
            // 
            resources.ApplyResources(this.buttonHelp, "buttonHelp");
            this.buttonHelp.Name = "buttonHelp";
            this.buttonHelp.UseVisualStyleBackColor = true;
            this.buttonHelp.Click += new System.EventHandler(this.buttonHelp_Click);
            // 
            // buttonExport
            // 
            resources.ApplyResources(this.buttonExport, "buttonExport");
            this.buttonExport.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.buttonExport.Name = "buttonExport";
            this.buttonExport.UseVisualStyleBackColor = true;
            this.buttonExport.Click += new System.EventHandler(this.buttonExport_Click);
            // 
            // tabImport
            // 
            this.tabImport.Controls.Add(this.tabBatchClasses);
            this.tabImport.Controls.Add(this.tabKCNSProfiles);
            this.tabImport.Controls.Add(this.tabUserProfiles);
            resources.ApplyResources(this.tabImport, "tabImport");
            this.tabImport.Name = "tabImport";
            this.tabImport.SelectedIndex = 0;
            // 
            // tabBatchClasses
            // 
            this.tabBatchClasses.Controls.Add(this.buttonRemoveAll);
            this.tabBatchClasses.Controls.Add(this.buttonRemove);
            this.tabBatchClasses.Controls.Add(this.buttonAddAll);
            this.tabBatchClasses.Controls.Add(this.buttonAdd);
            this.tabBatchClasses.Controls.Add(this.lblSelected);
            this.tabBatchClasses.Controls.Add(this.lstSelectedBC);
            this.tabBatchClasses.Controls.Add(this.lstAvailableBC);
            this.tabBatchClasses.Controls.Add(this.lblAvailable);
            resources.ApplyResources(this.tabBatchClasses, "tabBatchClasses");
            this.tabBatchClasses.Name = "tabBatchClasses";
            this.tabBatchClasses.UseVisualStyleBackColor = true;
            // 
            // buttonRemoveAll
            // 
            resources.ApplyResources(this.buttonRemoveAll, "buttonRemoveAll");
            this.buttonRemoveAll.Name = "buttonRemoveAll";
            this.buttonRemoveAll.UseVisualStyleBackColor = true;
            this.buttonRemoveAll.Click += new System.EventHandler(this.buttonRemoveAll_Click);
            // 
            // buttonRemove
            // 
            resources.ApplyResources(this.buttonRemove, "buttonRemove");
            this.buttonRemove.Name = "buttonRemove";
            this.buttonRemove.UseVisualStyleBackColor = true;
            this.buttonRemove.Click += new System.EventHandler(this.buttonRemove_Click);
            // 
            // buttonAddAll
            // 
            resources.ApplyResources(this.buttonAddAll, "buttonAddAll");
            this.buttonAddAll.Name = "buttonAddAll";
            this.buttonAddAll.UseVisualStyleBackColor = true;
            this.buttonAddAll.Click += new System.EventHandler(this.buttonAddAll_Click);
            // 
            // buttonAdd
            // 
            resources.ApplyResources(this.buttonAdd, "buttonAdd");
            this.buttonAdd.Name = "buttonAdd";
            this.buttonAdd.UseVisualStyleBackColor = true;
            this.buttonAdd.Click += new System.EventHandler(this.buttonAdd_Click);
            // 
            // lblSelected
            // 
            resources.ApplyResources(this.lblSelected, "lblSelected");
            this.lblSelected.Name = "lblSelected";
            // 
            // lstSelectedBC
            // 
            this.lstSelectedBC.FormattingEnabled = true;
            resources.ApplyResources(this.lstSelectedBC, "lstSelectedBC");
            this.lstSelectedBC.Name = "lstSelectedBC";
            this.lstSelectedBC.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended;
            this.lstSelectedBC.Sorted = true;
            this.lstSelectedBC.SelectedIndexChanged += new System.EventHandler(this.UpdateButtons);
            this.lstSelectedBC.DoubleClick += new System.EventHandler(this.buttonRemove_Click);
            // 
            // lstAvailableBC
            // 
            this.lstAvailableBC.FormattingEnabled = true;
            resources.ApplyResources(this.lstAvailableBC, "lstAvailableBC");
            this.lstAvailableBC.Name = "lstAvailableBC";
            this.lstAvailableBC.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended;
            this.lstAvailableBC.Sorted = true;
            this.lstAvailableBC.SelectedIndexChanged += new System.EventHandler(this.UpdateButtons);
            this.lstAvailableBC.DoubleClick += new System.EventHandler(this.buttonAdd_Click);
            // 
            // lblAvailable
            // 
            resources.ApplyResources(this.lblAvailable, "lblAvailable");
            this.lblAvailable.Name = "lblAvailable";
            // 
            // tabKCNSProfiles
            // 
            this.tabKCNSProfiles.Controls.Add(this.chkExportKCNSProfiles);
            resources.ApplyResources(this.tabKCNSProfiles, "tabKCNSProfiles");
            this.tabKCNSProfiles.Name = "tabKCNSProfiles";
            this.tabKCNSProfiles.UseVisualStyleBackColor = true;
            // 
            // chkExportKCNSProfiles
            // 
            resources.ApplyResources(this.chkExportKCNSProfiles, "chkExportKCNSProfiles");
            this.chkExportKCNSProfiles.Checked = true;
            this.chkExportKCNSProfiles.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkExportKCNSProfiles.Name = "chkExportKCNSProfiles";
            this.chkExportKCNSProfiles.UseVisualStyleBackColor = false;
            this.chkExportKCNSProfiles.CheckedChanged += new System.EventHandler(this.UpdateButtons);
            // 
            // tabUserProfiles
            // 
            this.tabUserProfiles.Controls.Add(this.chkExportUserProfiles);
            resources.ApplyResources(this.tabUserProfiles, "tabUserProfiles");
            this.tabUserProfiles.Name = "tabUserProfiles";
            this.tabUserProfiles.UseVisualStyleBackColor = true;
            // 
            // chkExportUserProfiles
            // 
            resources.ApplyResources(this.chkExportUserProfiles, "chkExportUserProfiles");
            this.chkExportUserProfiles.Checked = true;
            this.chkExportUserProfiles.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkExportUserProfiles.Name = "chkExportUserProfiles";
            this.chkExportUserProfiles.UseVisualStyleBackColor = true;
            this.chkExportUserProfiles.CheckedChanged += new System.EventHandler(this.UpdateButtons);
            // 
            // BatchExportDialog
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.buttonCancel;
            this.Controls.Add(this.tlbLayoutPanelFileName);
            this.Controls.Add(this.tabImport);
            this.Controls.Add(this.buttonExport);
            this.Controls.Add(this.buttonHelp);
            this.Controls.Add(this.buttonCancel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "BatchExportDialog";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.BatchExportForm_FormClosed);
            this.tlbLayoutPanelFileName.ResumeLayout(false);
            this.tlbLayoutPanelFileName.PerformLayout();
            this.tabImport.ResumeLayout(false);
            this.tabBatchClasses.ResumeLayout(false);
            this.tabBatchClasses.PerformLayout();
            this.tabKCNSProfiles.ResumeLayout(false);
            this.tabKCNSProfiles.PerformLayout();
            this.tabUserProfiles.ResumeLayout(false);
            this.tabUserProfiles.PerformLayout();
            this.ResumeLayout(false);
        }
        #endregion
    }
}
