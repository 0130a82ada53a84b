/*
 * Shows the batch class import, batch class export and external field dialogs for a COM caller and
 * returns their results through out parameters and return values. The import and external field
 * dialogs are created and disposed within one call. The export dialog is kept in a field instead,
 * so ShowBatchExportDialog must come before CloseExportDialog, which transfers the export, reads
 * its profile items and disposes the dialog. ShowExternalFieldProperties reuses
 * ShowExternalFieldDialog and copies the picked name and assembly into an existing field
 * definition.
 */
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Galtarix.AbsDB;

namespace Galtarix.AdminDialogs
{
	/// <summary>
	/// The COM class that Administration creates to open its batch class import and export
	/// dialogs and the external field dialog. The export dialog stays open between
	/// ShowBatchExportDialog and CloseExportDialog.
	/// </summary>
	[ComVisible(true)]
	[Guid("0B5E3C1A-6F2D-4E7B-9A41-38D2C7E5F106")]
	[ProgId("Galtarix.AdminDialogs.AdminDialogCom")]
	[ClassInterface(ClassInterfaceType.None)]
	public class AdminDialogCom : IAdminDialogCom
	{
		/// <summary>
		/// Set by ShowBatchExportDialog and used by CloseExportDialog, which disposes it and sets
		/// it back to null.
		/// </summary>
		private BatchExportDialog m_oExportDialog;

		public int ShowBatchImportDialog(string strCabFile, AbsAdminSession oAdSession, out int[] nBatchID, out string[] strOldBCNames, out int nBatchClassCount, out bool bBatchCatalogUpdated, out string[] strBCNames, out string[] strUsers, out string[] strGroups)
		{
			using (BatchImportDialog oDialog = new BatchImportDialog(strCabFile))
			{
				oDialog.InitDialog(oAdSession);
				DialogResult eResult = oDialog.ShowDialog();
				// The imported items are read after the modal dialog closes, whatever result it
				// gave.
				nBatchClassCount = oDialog.GetImportedItems(out nBatchID, out strOldBCNames);
				bBatchCatalogUpdated = oDialog.BatchCatalogUpdated;
				oDialog.GetImportedProfileItems(out strBCNames, out strUsers, out strGroups);
				// The DialogResult is returned as its integer value, for example 1 for OK and 2
				// for Cancel.
				return (int)eResult;
			}
		}

		public int ShowBatchExportDialog(AbsAdminSession oAdSession, out int[] nBatchID, out string[] strBCNames, out int nBatchClassCount)
		{
			m_oExportDialog = new BatchExportDialog();
			m_oExportDialog.InitDialog(oAdSession);
			DialogResult eResult = m_oExportDialog.ShowDialog();
			nBatchClassCount = m_oExportDialog.GetExportedItems(out nBatchID, out strBCNames);
			return (int)eResult;
		}

		public void CloseExportDialog(bool bCleanupOnly, out string[] strUsers, out string[] strGroups, out string strCabName)
		{
			// These defaults are what a cleanup-only call returns; strUsers and strGroups share
			// one empty array.
			strUsers = strGroups = new string[0];
			strCabName = string.Empty;
			if (!bCleanupOnly)
			{
				m_oExportDialog.TransferAndClose();
				m_oExportDialog.GetExportedProfileItems(out strUsers, out strGroups, out strCabName);
			}
			m_oExportDialog.Dispose();
			m_oExportDialog = null;
		}

		public AbsFieldDef ShowExternalFieldDialog(AbsAdminSession session)
		{
			using (ExternalFieldDialog oDialog = new ExternalFieldDialog())
			{
				// Any result other than OK gives null, which ShowExternalFieldProperties treats as
				// nothing picked.
				if (oDialog.ShowDialog() != DialogResult.OK)
					return null;
				return new AbsFieldDef { Name = oDialog.SelectedItem.Name, Assembly = oDialog.SelectedItem.Asssembly };
			}
		}

		/// <summary>
		/// Lets the user pick the field's source again; true when one was picked.
		/// </summary>
		public bool ShowExternalFieldProperties(AbsAdminSession session, AbsFieldDef fieldDef)
		{
			AbsFieldDef oPicked = ShowExternalFieldDialog(session);
			if (oPicked == null)
				return false;
			// fieldDef is changed only after a pick came back.
			fieldDef.Name = oPicked.Name;
			fieldDef.Assembly = oPicked.Assembly;
			return true;
		}
	}
}
