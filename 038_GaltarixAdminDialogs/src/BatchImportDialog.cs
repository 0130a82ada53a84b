/*
 * Modal dialog that unpacks a package file when it is first shown, lists its batch classes in two
 * list boxes (available and selected), and on Import transfers the chosen batch classes and,
 * optionally, the package's profiles to the server path. A single Work object carries state across
 * the whole lifetime: the Shown handler unpacks into it and fills the lists, the Import handler
 * sets its options and runs the transfer, and after the dialog closes, callers read the results
 * back from it. Callers must construct the dialog with the package path and call InitDialog before
 * showing it, because the Shown handler needs the database obtained there. When the import would
 * overwrite, the selected batch classes are locked for the transfer and released afterwards.
 * Dialog layout is restored in InitDialog and saved on close.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using Galtarix.RENLETEC.Error;
using Galtarix.ACIS.ACISConfiguration;
using Galtarix.RENLETEC.Configuration;
using Galtarix.AscentCapture.ImportExport;
using Galtarix.AbsDB;
using System.Runtime.InteropServices;
using Galtarix.IKdoLib;
using Galtarix.AscentCapture.UserInterface;
using Galtarix.RENLETEC.Forms;

using Galtarix.RENLETEC.ACLicClnt;

using System.Threading;

namespace Galtarix.AdminDialogs
{
	public class BatchImportDialog : HelpForm
	{
		// constants
		private const int cm_nBatchClassTabHelpID			= 158473;
		private const int cm_nKCNSProfilesTabHelpID			= 158474;
		private const int cm_nUserProfilesTabHelpID			= 158475;
		/// <summary>
		/// Passed to GetKdoDatabase in InitDialog.
		/// </summary>
		private const string	cm_strActivate			= "<ACTIVATION-KEY>";
		// data
		private Work		 m_work;
		/// <summary>
		/// Package path, used only by the Shown handler's Unpack call.
		/// </summary>
		private string		 m_strCABFile;
		private KdoDatabase	 m_oKdbObj;
		/// <summary>
		/// Only set true by a transfer that completes without throwing.
		/// </summary>
		private bool         m_bBatchCatUpdated;
		private AbsAdminSession m_oAbsAdminSession;
		/// <summary>
		/// Non-null only between LockBatchesForImport and UnlockBatchesAfterImport; null means no
		/// locks are held.
		/// </summary>
		private AdminImportSemaphore m_oAdminImportSemaphore;
		private System.ComponentModel.IContainer components;

		#region Construction
		//
		// construction
		//
		private BatchImportDialog()
		{
			// Runs before InitializeComponent so any thread language it sets is already in force
			// when the designer code applies resources.
			AscentInfo.SetThreadUILanguage(Thread.CurrentThread);
			m_work = new Work();
			
			InitializeComponent();

			// Must follow InitializeComponent, since the control texts it rewrites exist only
			// after the designer code has run.
			KfxFormResourceManager.ReplaceProductTokens(this);
		}

		//
		// construction
		//
		public BatchImportDialog(String strCABFile) : this()
		{
			// Stored only; nothing is unpacked until the form is shown.
			m_strCABFile    = strCABFile;
			this.HelpRequested += new HelpEventHandler(this.HelpForm_HelpRequested);
		}
		#endregion

		//
		// initialize the dialog
		//
		public void InitDialog(AbsAdminSession oAdminSession)
		{
			m_oAbsAdminSession = oAdminSession;
			// Must happen before the form is shown: BatchImportForm_Shown casts and uses this
			// object without a null check.
			m_oKdbObj = oAdminSession.GetKdoDatabase(cm_strActivate);

			DialogPersist oPersist = new DialogPersist(KfxResourceManager.ReplaceProductTokens((Utility.ApplicationTitle)));
			oPersist.RetrieveStates(this);
			UpdateButtons();

			lstAvailableBC.Focus();

			// Reset so BatchCatalogUpdated reports only imports made during this showing.
			m_bBatchCatUpdated = false;
		}

		//
		// initialize dialog state
		//
		private void BatchImportForm_Shown(System.Object sender, System.EventArgs e)
		{
			// initialize selected profile technologies
			// when batch class has KCNS or User profile assigned, then an import
			// can't switched off properly.

		   	bool bDisabledResourceLookup = false;

		   	// The original DisabledResourceLookup value is read first so the finally block can put
		   	// it back whether unpacking succeeds or throws.
		   	try
		   	{
			  bDisabledResourceLookup = ((IKdoDatabase)m_oKdbObj).DisabledResourceLookup;
			  ((IKdoDatabase)m_oKdbObj).DisabledResourceLookup = true;

			  m_work.SetDatabase( (IKdoDatabase)m_oKdbObj );
			  // Clears any items left in m_work before the package is unpacked into the local
			  // path.
			  m_work.RemoveAll();
			  m_work.SourceDirectory = AscentInfo.LocalPath;

			  frmMain mainForm = new frmMain( m_work );
			  mainForm.lblCaption.Text = AdminDialogResources.ImportUnpacking;

			  mainForm.Unpack(m_strCABFile);

			  // Profile checkboxes are disabled and forced unchecked when the package holds none,
			  // so UpdateButtons cannot enable Import on an empty profile choice.
			  bool bHaveKCNSProfilesToImport = HaveKCNSProfilesToImport();
			  chkImportKCNSProfiles.Enabled = bHaveKCNSProfilesToImport;
			  if (!chkImportKCNSProfiles.Enabled)
			  {
				  chkImportKCNSProfiles.Checked = false;
			  }

			  bool bHaveUserProfilesToImport = HaveUserProfilesToImport();
			  chkImportUserProfiles.Enabled = bHaveUserProfilesToImport;
			  if (!chkImportUserProfiles.Enabled)
			  {
				  chkImportUserProfiles.Checked = false;
			  }

			  // Importing batch class assignments needs batch definition rights; without them the
			  // box is also unchecked so buttonImport_Click passes false.
			  chkImportBCAssignment.Enabled = m_work.HaveBatchDefRights;
			  if (!chkImportBCAssignment.Enabled)
			  {
				  chkImportBCAssignment.Checked = false;
			  }


			  int nNoOfBatchClasses = InitAvailableBCList();

			  // The warning appears only when there is nothing at all to import, for example 0
			  // batch classes and no profiles of either kind; the dialog still stays open.
			  if (nNoOfBatchClasses < 1 &&
				  !bHaveKCNSProfilesToImport &&
				  !bHaveUserProfilesToImport)
			  {
				  Utility.ShowExclamationBox( KfxResourceManager.ReplaceProductTokens(
					  AdminDialogResources.NoBatchClasses ));
			  }
		   	}
		 	catch( COMException comException )
		 	{
			  Utility.ShowExclamationBox (comException.Message);
			  Utility.LogError(comException.Source, comException.ErrorCode, comException.Message);
			 
			  // Abort plus Close ends the dialog here, since the package could not be read.
			  DialogResult = DialogResult.Abort;
			  Close();
		   	}
		   	finally
		   	{
			   ((IKdoDatabase)m_oKdbObj).DisabledResourceLookup = bDisabledResourceLookup;
		   	}

		   	// Runs after the try block so the buttons match the lists and checkboxes even when
		   	// unpacking failed.
		   	UpdateButtons();
		}

		// populate the available batch class list
		private int InitAvailableBCList()
		{
			lstAvailableBC.Items.Clear();
			lstSelectedBC.Items.Clear();

			// Both lists are cleared first, so on return every batch class read from the package
			// sits in the available list and none is preselected.
			m_work.PopFromSrc();
			int nCount = m_work.Count;

			for (int nIndex = 0; nIndex < nCount; nIndex++)
			{
				lstAvailableBC.Items.Add(m_work.Item(nIndex));
			}

			return lstAvailableBC.Items.Count;
		}

		//
		// Indicate if the import operation has updated
		//   one or more batch classes with new or
		//   modified rename info
		//
		public Boolean BatchCatalogUpdated
		{
			get
			{
				return m_bBatchCatUpdated;
			}
		}

		#region Button event handling
		//
		// Enable and disable buttons
		//
		private void UpdateButtons(System.Object sender, System.EventArgs e)
		{
			UpdateButtons();
		}

		/// <summary>
		/// Import is allowed with an empty selected list only when a profile import is checked;
		/// e.g. 0 batch classes with user profiles checked enables it.
		/// </summary>
		private void UpdateButtons()
		{
			//If profile transfer is not selected, selected batch list should not be empty.
			buttonImport.Enabled = ((lstSelectedBC.Items.Count > 0) || chkImportUserProfiles.Checked || chkImportKCNSProfiles.Checked);
			buttonAddAll.Enabled = (lstAvailableBC.Items.Count > 0);	// any in the left list box?
			buttonRemoveAll.Enabled = (lstSelectedBC.Items.Count > 0);	// any in the right list box?
			buttonRemove.Enabled = (lstSelectedBC.SelectedIndex != -1);	// any item selected in right?
			buttonAdd.Enabled = (lstAvailableBC.SelectedIndex != -1);	// any item selected in left?
			grpKCNSTransferMode.Enabled = chkImportKCNSProfiles.Checked;
		}

		/// <summary>
		/// The Add button was clicked, move the selected items from the Available
		/// to the Selected list.
		/// </summary>
		private void buttonAdd_Click(object sender, System.EventArgs e)
		{
			// Each Remove drops the item from SelectedItems, so the loop ends once every selected
			// item has moved; both lists are sorted, so order is restored by the ListBox.
			while (lstAvailableBC.SelectedItems.Count > 0)
			{
				string strSelectedAvailable = lstAvailableBC.SelectedItems[0] as string;
				lstSelectedBC.Items.Add(strSelectedAvailable);
				lstAvailableBC.Items.Remove(strSelectedAvailable);
			}
			lstSelectedBC.Focus();
			UpdateButtons();
		}

		/// <summary>
		/// The Remove button was clicked. Move the selected items from the 
		/// Selected to the Available list.
		/// </summary>
		private void buttonRemove_Click(object sender, System.EventArgs e)
		{
			while (lstSelectedBC.SelectedItems.Count > 0)
			{
				string strSelectedBC = lstSelectedBC.SelectedItems[0] as string;
				lstAvailableBC.Items.Add(strSelectedBC);
				lstSelectedBC.Items.Remove(strSelectedBC);
			}
			lstAvailableBC.Focus();
			UpdateButtons();
		}

		//
		// The Add All button was clicked.
		// Put all of the Available batch classes in the Selected list.
		//
		private void buttonAddAll_Click(System.Object sender, System.EventArgs e)
		{
			// Items are copied during enumeration and the source is cleared only afterwards,
			// because a collection must not change while foreach walks it.
			foreach (string strBC in lstAvailableBC.Items)
			{
				lstSelectedBC.Items.Add(strBC);
			}
			lstSelectedBC.Focus();
			lstAvailableBC.Items.Clear();
			UpdateButtons();
		}

		//
		// The Remove All button was clicked.
		// Put all of the Selected batch classes back in the Available list.
		//
		private void buttonRemoveAll_Click(object sender, System.EventArgs e)
		{
			foreach (string strBC in lstSelectedBC.Items)
			{
				lstAvailableBC.Items.Add(strBC);
			}
			lstAvailableBC.Focus();
			lstSelectedBC.Items.Clear();
			UpdateButtons();
		}

		//
		// The import button was clicked.
		// Import all of the selected batch classes.
		// 
		private void buttonImport_Click(object sender, System.EventArgs e)
		{
			int nSelectedBCCount   = lstSelectedBC.Items.Count;
			bool bImportKCNSProfile = chkImportKCNSProfiles.Checked;
			bool bImportUserProfile = chkImportUserProfiles.Checked;

			try
			{
				// The designer also gives this button DialogResult OK, so the form closes after
				// the handler unless a path below sets None; Cancel is set on COM errors.
				DialogResult = DialogResult.OK;

				m_work.RemoveAll();

				int nIndex;
				for (nIndex = 0; nIndex < nSelectedBCCount; nIndex++)
				{
					string strBatchClass = lstSelectedBC.Items[nIndex].ToString();
					m_work.Add(strBatchClass);
				}


				// Batch class data flags are set only when at least one batch class was chosen;
				// otherwise only the profile flags drive the transfer.
				if (nSelectedBCCount > 0)
				{
					m_work.ImportExportBatchClassData = true;
					m_work.ImportBatchClassAssignmentData = chkImportBCAssignment.Checked;
				}

				m_work.ImportExportKCNSProfile = bImportKCNSProfile;
				m_work.ImportExportUserProfile = bImportUserProfile;
				m_work.DestinationDirectory = AscentInfo.ServerPath;

				frmMain mainForm = new frmMain( m_work );
				mainForm.lblCaption.Text = AdminDialogResources.Importing;
				m_work.CopySamplePages = true;
				mainForm.ClearScreen();

				// set the Transfer Mode
				Work.TransferModes TransferMode = Work.TransferModes.Overwrite;
				if (optBCSkip.Checked)
				{
					TransferMode = Work.TransferModes.Skip;
				}
				else if (optBCRename.Checked)
				{
					TransferMode = Work.TransferModes.Rename;
				}
				m_work.TransferMode = TransferMode;

				// set the KCNS Transfer Mode
				Work.TransferModes KCNSTransferMode = Work.TransferModes.Overwrite;
				if (optKCNSSkip.Checked)
				{
					KCNSTransferMode = Work.TransferModes.Skip;
				}
				m_work.KCNSTransferMode = KCNSTransferMode;

				try
				{
					// Lock affected batch classes; throws if not all available.
					if (m_work.TransferMode == Work.TransferModes.Overwrite || m_work.KCNSTransferMode == Work.TransferModes.Overwrite)
					{
						try 
						{
							LockBatchesForImport();
						}
						catch(KfxException oException)
						{
							MessageBox.Show(AdminDialogResources.BatchClassLocked,
								KfxResourceManager.ReplaceProductTokens(Utility.ApplicationTitle), 
								MessageBoxButtons.OK, 
								MessageBoxIcon.Exclamation);
							Utility.LogError(oException.Source, 0, oException.Message);
							// None keeps the dialog open so the user can change the selection or
							// mode and retry; the outer finally still releases any locks taken
							// before the failure.
							DialogResult = DialogResult.None;
							return;
						}
					}

					string strNewName = string.Empty;

					// An empty new name is passed; batch class renaming is governed by
					// TransferMode set above.
					mainForm.Transfer(strNewName);

					if (bImportKCNSProfile || nSelectedBCCount > 0)
					{
						// Batchclass import and KCNS profile import also updates license session information in
						// the f_SESSION table of the database. With course of time, few entries become obsolete, but
						// the API to clean the table is not available. Using AcisProfileManager UpdateAllProfiles
						// and BroadcastChangeNotification tp internally call the API which removes the obsolete
						// entries in the f_SESSION table.
						try
						{
							using(AcisProfileManager profileManager = new AcisProfileManager())
							{
								profileManager.DisabledResourceLookup = true;
								profileManager.InitAdminExtensions();
								profileManager.Refresh();
								profileManager.UpdateAllProfiles(false);
								profileManager.BroadcastChangeNotification();
							}
						}
						catch(LicClientException oLicClientEx)
						{
							// A license client failure is reported and logged but does not change
							// DialogResult, so the dialog still closes as OK after a completed
							// transfer.
							MessageBox.Show(KfxResourceManager.ReplaceProductTokens(AdminDialogResources.LicenseServerExceptionOnImport),
							KfxResourceManager.ReplaceProductTokens(Utility.ApplicationTitle), 
							MessageBoxButtons.OK, 
							MessageBoxIcon.Exclamation);
							Utility.LogError(oLicClientEx.Source, 0, oLicClientEx.Message);
						}
					}

					// Reached only if Transfer did not throw; a KCNS-only import does not set the
					// flag.
					if (bImportUserProfile || nSelectedBCCount > 0)
					{
						m_bBatchCatUpdated = true;
					}
				}

				finally
				{
					//release lock on previously locked batch classes
					UnlockBatchesAfterImport();
				}
			}
			catch( COMException comException )
			{
				// Any COM failure in the import path lands here after the finally has released
				// locks, and the dialog closes as Cancel.
				Utility.ShowExclamationBox (comException.Message);
				Utility.LogError(comException.Source, (short) comException.ErrorCode, comException.Message);

				DialogResult = DialogResult.Cancel;
			}
		}
		#endregion

		//
		// Get imported batch classes (both names and IDs.
		// Must return the names so that the form displays 
		// a usable list of batch classes and IDs to pass on to
		// the batch class import dialog
		//
		public int GetImportedItems(out int[] nBatchClassIDs, out string[] strOldBatchClassNames)
		{
			// Arrays are sized from the selected list, so index i of both outputs refers to the
			// same batch class, in the list's sorted order.
			int nCount = 0;

			nBatchClassIDs = new int[lstSelectedBC.Items.Count];
			strOldBatchClassNames = new string[lstSelectedBC.Items.Count];

			foreach (string strBCName in lstSelectedBC.Items)
			{
				strOldBatchClassNames[nCount] = strBCName;
				// Maps each originally selected name to the ID the transfer assigned, which may
				// differ from the name's old ID when a batch class was renamed or replaced.
				nBatchClassIDs[nCount] = m_work.GetNewBatchDefIDFromOldName(strOldBatchClassNames[nCount]);
				nCount++;
			}

			return nCount;
		}

		private bool HaveKCNSProfilesToImport()
		{
			return m_work.HaveKCNSProfiles;
		}

		private bool HaveUserProfilesToImport()
		{
			return m_work.HaveUserProfiles;
		}

		/// <summary>
		/// A new semaphore is created per call; if a seizure throws partway, the seizures already
		/// made stay in it for UnlockBatchesAfterImport to release.
		/// </summary>
		private void LockBatchesForImport()
		{
			//Lock affected batch classes. 
			//An exception will be thrown and bubbled up if one or more batch classes cannot
			//be exclusively locked from other processes.
			m_oAdminImportSemaphore = new AdminImportSemaphore(m_oAbsAdminSession);

			int nSelectedBCCount = lstSelectedBC.Items.Count;
			for (int i=0; i<nSelectedBCCount;i++)
			{				
				string strBatchClass = lstSelectedBC.Items[i].ToString();
				//NOTE: you can only lock batch classes, not profiles.
				//Lock affected batch class. An exception will be thrown and bubbled up if
				//batch class cannot be exclusively locked from other processes.
				m_oAdminImportSemaphore.SeizeBatchClass(strBatchClass);
			}			
		}

		private void UnlockBatchesAfterImport()
		{
			// Safe to call when no locks were taken; nulling the field keeps a later call from
			// relinquishing twice.
			if(m_oAdminImportSemaphore != null)
			{
				m_oAdminImportSemaphore.Relinquish();
				m_oAdminImportSemaphore = null;
			}
		}
		
		#region Event Handlers
		private void buttonHelp_Click(System.Object sender, System.EventArgs e)
		{
			ShowHelp();
		}

		//
		// show help topics based on the active tab
		//
		protected void ShowHelp()
		{
			// Help topics are chosen by comparing the active tab's index with each page's index;
			// no topic opens if none match.
			int nIndex = tabImport.SelectedIndex;

			if( nIndex == tabImport.TabPages.IndexOf(tabBatchClasses) ) 
			{
				base.ShowHelpTopic(cm_nBatchClassTabHelpID );
			} 
			else if( nIndex == tabImport.TabPages.IndexOf(tabKCNSProfiles) ) 
			{
				base.ShowHelpTopic(cm_nKCNSProfilesTabHelpID );
			} 
			else if( nIndex == tabImport.TabPages.IndexOf(tabUserProfiles) ) 
			{
				base.ShowHelpTopic(cm_nUserProfilesTabHelpID );
			}
		}

		//
		// F1 key was pressed - show help topics based on the active tab
		//
		protected void HelpForm_HelpRequested (Object oSender, HelpEventArgs oHelpEventArgs)
		{
			ShowHelp();

			// Setting the Handle property to true indicates that 
			// the HelpRequested event has been handled
			// and will not be processed.
			oHelpEventArgs.Handled = true;
		}

		//
		// BatchImportForm unloading
		//
		private void BatchImportForm_FormClosed(Object sender, System.Windows.Forms.FormClosedEventArgs e)
		{
			// Saves the layout under the same key InitDialog restores it from.
			DialogPersist oPersist = new DialogPersist(KfxResourceManager.ReplaceProductTokens((Utility.ApplicationTitle)));
			oPersist.SaveStates(this);
		}
		#endregion

		public void GetImportedProfileItems(out string[] strBCNames, out string[] strUsers, out string[] strGroups)
		{
			// Reads names recorded by the last transfer on m_work, so call this after a successful
			// import.
			strBCNames = m_work.TranferredBatchClassNames;
			strUsers = m_work.TranferredUserProfileNames;
			strGroups = m_work.TranferredGroupProfileNames;
		}
		
		protected override void Dispose(bool disposing)
		{
			// Managed members are disposed only when disposing is true, while the COM references
			// below are released on both paths and then nulled so a second call does nothing.
			if (disposing && components != null) {components.Dispose();}
			if (disposing && m_work != null) {m_work.Dispose(); m_work = null;}
            if (m_oKdbObj != null) { if (Marshal.IsComObject(m_oKdbObj)) Marshal.ReleaseComObject(m_oKdbObj); m_oKdbObj = null; }
            if (m_oAbsAdminSession != null) { if (Marshal.IsComObject(m_oAbsAdminSession)) Marshal.ReleaseComObject(m_oAbsAdminSession); m_oAbsAdminSession = null; }
			base.Dispose(disposing);
		}

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			ComponentResourceManager resources = new ComponentResourceManager(typeof(BatchImportDialog));
			this.buttonCancel = new System.Windows.Forms.Button();
			this.buttonHelp = new System.Windows.Forms.Button();
			this.buttonImport = new System.Windows.Forms.Button();
			this.tabImport = new System.Windows.Forms.TabControl();
			this.tabBatchClasses = new System.Windows.Forms.TabPage();
			this.chkImportBCAssignment = new System.Windows.Forms.CheckBox();
			this.grpBCTransferMode = new System.Windows.Forms.GroupBox();
			this.optBCReplace = new System.Windows.Forms.RadioButton();
			this.optBCRename = new System.Windows.Forms.RadioButton();
			this.optBCSkip = new System.Windows.Forms.RadioButton();
			this.buttonRemoveAll = new System.Windows.Forms.Button();
			this.buttonRemove = new System.Windows.Forms.Button();
			this.buttonAddAll = new System.Windows.Forms.Button();
			this.buttonAdd = new System.Windows.Forms.Button();
			this.lblSelected = new System.Windows.Forms.Label();
			this.lstSelectedBC = new System.Windows.Forms.ListBox();
			this.lstAvailableBC = new System.Windows.Forms.ListBox();
			this.lblAvailable = new System.Windows.Forms.Label();
			this.tabKCNSProfiles = new System.Windows.Forms.TabPage();
			this.chkImportKCNSProfiles = new System.Windows.Forms.CheckBox();
			this.grpKCNSTransferMode = new System.Windows.Forms.GroupBox();
			this.optKCNSReplace = new System.Windows.Forms.RadioButton();
			this.optKCNSSkip = new System.Windows.Forms.RadioButton();
			this.tabUserProfiles = new System.Windows.Forms.TabPage();
			this.chkImportUserProfiles = new System.Windows.Forms.CheckBox();
			this.tabImport.SuspendLayout();
			this.tabBatchClasses.SuspendLayout();
			this.grpBCTransferMode.SuspendLayout();
			this.tabKCNSProfiles.SuspendLayout();
			this.grpKCNSTransferMode.SuspendLayout();
			this.tabUserProfiles.SuspendLayout();
			this.SuspendLayout();
			// 
			// buttonCancel
			// 
			this.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			resources.ApplyResources(this.buttonCancel, "buttonCancel");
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
			// buttonImport
			// 
			this.buttonImport.DialogResult = System.Windows.Forms.DialogResult.OK;
			resources.ApplyResources(this.buttonImport, "buttonImport");
			this.buttonImport.Name = "buttonImport";
			this.buttonImport.UseVisualStyleBackColor = true;
			this.buttonImport.Click += new System.EventHandler(this.buttonImport_Click);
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
			this.tabBatchClasses.Controls.Add(this.chkImportBCAssignment);
			this.tabBatchClasses.Controls.Add(this.grpBCTransferMode);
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
			// chkImportBCAssignment
			// 
			resources.ApplyResources(this.chkImportBCAssignment, "chkImportBCAssignment");
			this.chkImportBCAssignment.Name = "chkImportBCAssignment";
			this.chkImportBCAssignment.UseVisualStyleBackColor = false;
			// 
			// grpBCTransferMode
			// 
			this.grpBCTransferMode.Controls.Add(this.optBCReplace);
			this.grpBCTransferMode.Controls.Add(this.optBCRename);
			this.grpBCTransferMode.Controls.Add(this.optBCSkip);
			resources.ApplyResources(this.grpBCTransferMode, "grpBCTransferMode");
			this.grpBCTransferMode.Name = "grpBCTransferMode";
			this.grpBCTransferMode.TabStop = false;
			// 
			// optBCReplace
			// 
			resources.ApplyResources(this.optBCReplace, "optBCReplace");
			this.optBCReplace.Name = "optBCReplace";
			this.optBCReplace.UseVisualStyleBackColor = true;
			// 
			// optBCRename
			// 
			resources.ApplyResources(this.optBCRename, "optBCRename");
			this.optBCRename.Checked = true;
			this.optBCRename.Name = "optBCRename";
			this.optBCRename.TabStop = true;
			this.optBCRename.UseVisualStyleBackColor = true;
			// 
			// optBCSkip
			// 
			resources.ApplyResources(this.optBCSkip, "optBCSkip");
			this.optBCSkip.Name = "optBCSkip";
			this.optBCSkip.UseVisualStyleBackColor = true;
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
			this.tabKCNSProfiles.Controls.Add(this.chkImportKCNSProfiles);
			this.tabKCNSProfiles.Controls.Add(this.grpKCNSTransferMode);
			resources.ApplyResources(this.tabKCNSProfiles, "tabKCNSProfiles");
			this.tabKCNSProfiles.Name = "tabKCNSProfiles";
			this.tabKCNSProfiles.UseVisualStyleBackColor = true;
			// 
			// chkImportKCNSProfiles
			// 
			resources.ApplyResources(this.chkImportKCNSProfiles, "chkImportKCNSProfiles");
			this.chkImportKCNSProfiles.Name = "chkImportKCNSProfiles";
			this.chkImportKCNSProfiles.UseVisualStyleBackColor = false;
			this.chkImportKCNSProfiles.CheckedChanged += new System.EventHandler(this.UpdateButtons);
			// 
			// grpKCNSTransferMode
			// 
			this.grpKCNSTransferMode.Controls.Add(this.optKCNSReplace);
			this.grpKCNSTransferMode.Controls.Add(this.optKCNSSkip);
			resources.ApplyResources(this.grpKCNSTransferMode, "grpKCNSTransferMode");
			this.grpKCNSTransferMode.Name = "grpKCNSTransferMode";
			this.grpKCNSTransferMode.TabStop = false;
			// 
			// optKCNSReplace
			// 
			resources.ApplyResources(this.optKCNSReplace, "optKCNSReplace");
			this.optKCNSReplace.Name = "optKCNSReplace";
			this.optKCNSReplace.UseVisualStyleBackColor = true;
			// 
			// optKCNSSkip
			// 
			resources.ApplyResources(this.optKCNSSkip, "optKCNSSkip");
			this.optKCNSSkip.Checked = true;
			this.optKCNSSkip.Name = "optKCNSSkip";
			this.optKCNSSkip.TabStop = true;
			this.optKCNSSkip.UseVisualStyleBackColor = true;
			// 
			// tabUserProfiles
			// 
			this.tabUserProfiles.Controls.Add(this.chkImportUserProfiles);
			resources.ApplyResources(this.tabUserProfiles, "tabUserProfiles");
			this.tabUserProfiles.Name = "tabUserProfiles";
			this.tabUserProfiles.UseVisualStyleBackColor = true;
			// 
			// chkImportUserProfiles
			// 
			resources.ApplyResources(this.chkImportUserProfiles, "chkImportUserProfiles");
			this.chkImportUserProfiles.Name = "chkImportUserProfiles";
			this.chkImportUserProfiles.UseVisualStyleBackColor = false;
			this.chkImportUserProfiles.CheckedChanged += new System.EventHandler(this.UpdateButtons);
			// 
			// BatchImportDialog
			// 
			this.AcceptButton = this.buttonImport;
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.buttonCancel;
			this.Controls.Add(this.tabImport);
			this.Controls.Add(this.buttonImport);
			this.Controls.Add(this.buttonHelp);
			this.Controls.Add(this.buttonCancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "BatchImportDialog";
			this.ShowIcon = false;
			this.ShowInTaskbar = false;
			this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.BatchImportForm_FormClosed);
			this.Shown += new System.EventHandler(this.BatchImportForm_Shown);
			this.tabImport.ResumeLayout(false);
			this.tabBatchClasses.ResumeLayout(false);
			this.tabBatchClasses.PerformLayout();
			this.grpBCTransferMode.ResumeLayout(false);
			this.grpBCTransferMode.PerformLayout();
			this.tabKCNSProfiles.ResumeLayout(false);
			this.tabKCNSProfiles.PerformLayout();
			this.grpKCNSTransferMode.ResumeLayout(false);
			this.grpKCNSTransferMode.PerformLayout();
			this.tabUserProfiles.ResumeLayout(false);
			this.tabUserProfiles.PerformLayout();
			this.ResumeLayout(false);
		}
		private System.Windows.Forms.Button buttonCancel;
		private System.Windows.Forms.Button buttonHelp;
		private System.Windows.Forms.Button buttonImport;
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
		private System.Windows.Forms.GroupBox grpBCTransferMode;
		private System.Windows.Forms.RadioButton optBCRename;
		private System.Windows.Forms.RadioButton optBCSkip;
		/// <summary>
		/// Never read directly; its checked state yields Overwrite by elimination in
		/// buttonImport_Click.
		/// </summary>
		private System.Windows.Forms.RadioButton optBCReplace;
		private System.Windows.Forms.CheckBox chkImportKCNSProfiles;
		private System.Windows.Forms.CheckBox chkImportUserProfiles;
		private System.Windows.Forms.GroupBox grpKCNSTransferMode;
		/// <summary>
		/// Also read only by elimination: if Skip is not checked, KCNS profiles are overwritten.
		/// </summary>
		private System.Windows.Forms.RadioButton optKCNSReplace;
		private System.Windows.Forms.RadioButton optKCNSSkip;
		private System.Windows.Forms.CheckBox chkImportBCAssignment;
	}
}
