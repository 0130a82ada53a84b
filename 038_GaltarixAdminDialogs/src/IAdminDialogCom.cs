/*
 * Declares a COM-visible dual interface, so clients can call it through either the vtable or
 * IDispatch, for dialogs that import and export batch classes and define external fields within an
 * admin session.
 */
using System;
using System.Runtime.InteropServices;

namespace Galtarix.AdminDialogs
{
	[ComVisible(true)]
	[Guid("77519FFE-868C-46e1-B7FE-F177C13D8A1A")]
	[InterfaceType(ComInterfaceType.InterfaceIsDual)]
	public interface IAdminDialogCom
	{
		 /// <summary>
		 /// Results come back only through out parameters, including arrays, alongside the int
		 /// return value.
		 /// </summary>
		 int ShowBatchImportDialog(string strCabFile, Galtarix.AbsDB.AbsAdminSession oAdSession, out int [] nBatchID, out String[] strOldBCNames, out int nBatchClassCount, out bool bBatchCatalogUpdated, out String[] strBCNames, out String[] strUsers, out String[] strGroups);
		 int ShowBatchExportDialog(Galtarix.AbsDB.AbsAdminSession oAdSession, out int[] nBatchID, out String[] strBCNames, out int nBatchClassCount);
		 void CloseExportDialog(bool bCleanupOnly, out String[] strUsers, out String[] strGroups, out string strCabName);
		 Galtarix.AbsDB.AbsFieldDef ShowExternalFieldDialog(Galtarix.AbsDB.AbsAdminSession session);

             bool ShowExternalFieldProperties(Galtarix.AbsDB.AbsAdminSession session, Galtarix.AbsDB.AbsFieldDef fieldDef);
	}
}
