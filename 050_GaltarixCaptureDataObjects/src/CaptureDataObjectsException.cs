using System;
using System.Runtime.Serialization;
using System.Resources;
using Galtarix.RENLETEC.Error;
using Galtarix.IKfxDb;

namespace Galtarix.CaptureDataObjects
{
	/// <summary>
	/// Base exception for common exceptions thrown within the assembly.
	/// </summary>
	[Serializable]
	internal class CaptureDataObjectsException : KfxException
	{
		/// <summary>
		/// The message is resolved from resources before the base constructor runs, using the enum
		/// value as both the error number and the resource key.
		/// </summary>
		protected CaptureDataObjectsException(
			object oSource
		,	CaptureDataObjectsExceptionsEnum eError
		,	object[] oaParameters
		)
		: base("", oSource, (int)eError, GetErrorString(eError, oaParameters))
		{}

		/// <summary>
		/// Required so the exception can be deserialized.
		/// </summary>
		protected CaptureDataObjectsException(

			SerializationInfo oInfo
		,	StreamingContext oContext
		)
		: base(oInfo, oContext)
		{}

		protected static string GetErrorString(
			CaptureDataObjectsExceptionsEnum	nError
		,	object[]							oaParameters
		)
		{
			CaptureDataObjectsResourceManager	oResourceManager;
			string								strError;

			oResourceManager	= new CaptureDataObjectsResourceManager();
			strError			= oResourceManager.GetFormattedString((int)nError, oaParameters);

			return strError;
		}

		public static CaptureDataObjectsException GetAdminSemaphoreLockedException(
			object oSource
		,	string strLastOwner
		)
		{
			// The owner's name becomes the first format argument of the AdminSemaphoreLocked
			// message.
			object[] oParameters = { strLastOwner };
			return new CaptureDataObjectsException(oSource, CaptureDataObjectsExceptionsEnum.AdminSemaphoreLocked, oParameters);
		}

		/// <summary>
		/// Determines if the exception that occurred is a specific error originating from IKfxDb.
		/// </summary>
		/// <param name="ex">Exception that was passed from a method of IKfxDb.</param>
		/// <param name="eKfxDbError">Error to check.</param>
		/// <returns>True if the error occurs.</returns>
		public static bool IsKfxDbError(System.Runtime.InteropServices.COMException ex, KfxDbErrorEnum eKfxDbError)
		{
			// COM HRESULTs carry the facility and severity in the high word, so only the low 16
			// bits are compared with the error code; e.g. 0x80040123 matches the code 0x0123.
			return ((ex.ErrorCode & 0xFFFF) == (int)eKfxDbError);
		}
	}
}
