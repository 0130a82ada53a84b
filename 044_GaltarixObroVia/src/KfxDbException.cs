using System;
using System.Runtime.InteropServices;
using Galtarix.IKfxDb;

namespace Galtarix.ObroVia
{
	/// <summary>
	/// Error numbers of the table import and export, raised as KfxDbErrorEnum values.
	/// </summary>
	internal enum KfxDbErrors
	{
		KFXDB_E_CANNOT_EXECUTE_STMT = 0x180,
		KFXDB_E_CANNOT_EXPORT_XML,
		KFXDB_E_CANNOT_IMPORT_XML
	}

	/// <summary>
	/// A COM exception whose HRESULT carries a KfxDbErrorEnum number in its low 16 bits.
	/// </summary>
	public class KfxDbException : COMException
	{
		const int cm_nHResultFilter = unchecked((int)0x800A0000);

		public KfxDbException(KfxDbErrorEnum eError, string strMsg, string strSource, string strStack)
			: base(strMsg, cm_nHResultFilter | (int)eError)
		{
			Source = strSource + "(" + strStack + ")";
		}

		/// <summary>
		/// Raises the error with the message of the exception that caused it; an exception that is
		/// already a KfxDbException is rethrown unchanged.
		/// </summary>
		public static void Raise(KfxDbErrorEnum eError, Exception oException)
		{
			if (oException is KfxDbException)
				throw oException;
			throw new KfxDbException(eError, oException.Message, oException.Source, oException.StackTrace);
		}
	}
}
