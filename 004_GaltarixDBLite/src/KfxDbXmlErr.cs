/*
 * Defines XML error codes: the first six run from KfxDbXmlErrParse at 2000 to KfxDbXmlErrNoChange
 * at 2005, and KfxDbXmlErrNotSupportedWithFolders is set at 2031.
 */
using System;
using System.Runtime.InteropServices;

namespace Galtarix.DBLite
{
	[Guid("C49DF799-F12D-11D3-A41D-009027253C28")]
	public enum KfxDbXmlErr
	{
		KfxDbXmlErrParse = 2000,
		KfxDbXmlErrVersion,
		KfxDbXmlErrExportRoutine,
		KfxDbXmlErrImportRoutine,
		KfxDbXmlErrTransImportRoutine,
		KfxDbXmlErrNoChange,
		KfxDbXmlErrNotSupportedWithFolders = 2031
	}
}
