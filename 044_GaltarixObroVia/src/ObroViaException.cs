using System;
using System.Runtime.InteropServices;

using Galtarix.RENLETEC.Error;
using Galtarix.IObroVia;

namespace Galtarix.ObroVia
{
	public class ObroViaException : COMException
	{
		#region Constructors
		const int cm_nSeverityError = 1;
		const int cm_nFacilityControl = 10;
		/// <summary>
		/// Severity sits in bit 31, so OR-ing it into 0x80000000 changes nothing; facility 10 lands
		/// in bits 16-26, giving 0x800A0000 before the error number is added to the low 16 bits.
		/// </summary>
		const int cm_nHResultFilter = unchecked((int)0x80000000) | (cm_nSeverityError << 31) | (cm_nFacilityControl << 16);
		/// <summary>
		/// The constructor automatically constructs a COMException with the
		/// error code and the message
		/// </summary>
		/// <param name="eError"></param>
		/// <param name="strMsg"></param>
		/// <param name="strSource"></param>
		/// <param name="strStack"></param>
		public ObroViaException(ObroViaErrorEnum eError, string strMsg, string strSource, string strStack)
         : base(strMsg, cm_nHResultFilter | (int)eError)
		{
			// Add the Stack to the end of the Source
			Source = strSource + "(" + strStack + ")";
		}
		#endregion

		#region Static Functions


		/// <summary>
		/// Raise a DorvolinException with the specifed error number.
		/// </summary>
		/// <param name="eError"></param>
		static public void Raise(ObroViaErrorEnum eError)
		{
			Raise(eError, "");
		}

		/// <summary>
		/// Raise a DorvolinException with the specifed error number and message.
		/// </summary>
		/// <param name="eError"></param>
		/// <param name="strMessage"></param>
		static public void Raise(ObroViaErrorEnum eError, string strMessage)
		{
			// The current stack is captured here because no inner exception exists to supply one.
			Raise(eError, strMessage, "", Environment.StackTrace);
		}

		/// <summary>
		/// Raise an exception using the information from the given exception
		/// </summary>
		/// <param name="eError"></param>
		/// <param name="oException"></param>
		static public void Raise(ObroViaErrorEnum eError, Exception oException)
		{
			// An exception that is already coded is rethrown unchanged, so nested Raise calls keep
			// the innermost error number.
			if (oException is ObroViaException)
			{
				throw oException;
			}
			Raise(eError, oException.Message, oException.Source, oException.StackTrace);
		}

		/// <summary>
		/// Raise an exception using the information from the given exception and command object
		/// </summary>
		/// <param name="eError"></param>
		/// <param name="oException"></param>
		/// <param name="oCommand"></param>
		static public void Raise(ObroViaErrorEnum eError, Exception oException, System.Data.IDbCommand oCommand)
		{
			if (oException is ObroViaException)
			{
				throw oException;
			}
			// append the command text to the error so we can see exactly what failed
			string strMessage = String.Format("{0}\n({1})", oException, oCommand.CommandText);
			Raise(eError, strMessage, oException.Source, oException.StackTrace);
		}

		/// <summary>
		/// Build a COM exception with specific error number and message.
		/// 
		/// Note: We don't output .htm files any more.  This helps us improve our application perf.
		///       This (short) message is still hard wired in English.
		/// </summary>
		/// <param name="eError"></param>
		/// <param name="strMessage"></param>
		static public void Raise(ObroViaErrorEnum eError, string strMessage, string strSource, string strStackTrace)
		{
			// Build the exception to throw
			ObroViaException oObroViaException = new ObroViaException(eError, strMessage, strSource, strStackTrace);

			// Throw it
			throw oObroViaException;
		}
		#endregion

		/// <summary>
		/// Load the given message from the resources and format it (we can't hardcode
		/// the error message)
		/// </summary>
		/// <param name="eError"></param>
		/// <param name="strResourceName"></param>
		public static void RaiseWithResource(ObroViaErrorEnum eError, string strResourceName)
		{
			System.Reflection.Assembly	oAssembly = System.Reflection.Assembly.GetExecutingAssembly();
			System.Resources.ResourceManager oResourceManager = new System.Resources.ResourceManager("Galtarix.ObroVia.Errors", oAssembly);
			// GetString returns null for an unknown resource name, and that null is passed on to
			// token replacement.
			string	strMessage = oResourceManager.GetString(strResourceName);

         strMessage = DorvolinResourceManager.ReplaceProductTokens(strMessage);
			
			Raise(eError, strMessage);
		}

		#region Internal (Private) Methods
		
		/// <summary>
		/// Determine whether an exception is a network IO exception
		/// </summary>
		/// <param name="oException"></param>
		/// <returns></returns>
		internal static bool IsNetworkIOError(Exception oException)
		{
			bool bIsNetworkIOError = false;
			if (oException is ObroViaException)
			{
				ObroViaException oDorvolinException = (ObroViaException)oException;

            // The error number is held in the lower 16 bits of the error code.
            ObroViaErrorEnum eError = (ObroViaErrorEnum)(oDorvolinException.ErrorCode & 0xffff);
            // Only ErrorRollingBackTransaction counts as a network IO error here, so Close
            // tolerates that code and rethrows every other one.
            bIsNetworkIOError = (eError == ObroViaErrorEnum.ErrorRollingBackTransaction);
			}
			return bIsNetworkIOError;
		}
		#endregion
	}
}
