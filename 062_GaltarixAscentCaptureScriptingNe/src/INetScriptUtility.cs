/*
 * COM interface that formats and validates field values by SQL type. Its methods have the same
 * names and signatures as FieldScript's private static formatting and validation methods. The
 * fixed Guid and the member order form the COM contract.
 */
using System;
using System.Runtime.InteropServices;

namespace Galtarix.AscentCapture.Scripting.NetScript
{
	/// <summary>
	/// Formatting and validation of field values by SQL type, as the modules call them.
	/// </summary>
	[ComVisible(true)]
	[Guid("0D2F6B7E-5C1A-4E39-9C4B-6A1D2E3F4A52")]
	[InterfaceType(ComInterfaceType.InterfaceIsDual)]
	public interface INetScriptUtility
	{
		/// <summary>
		/// The value is passed by reference so a new form can be handed back to the COM caller, and
		/// the bool reports whether the value was accepted.
		/// </summary>
		bool FormatDecimal(ref string strValue, int nPrecision, int nScale);
		bool FormatDouble(ref string strValue);
		bool FormatReal(ref string strValue);
		bool FormatInteger(ref string strValue);
		bool FormatSmallInteger(ref string strValue);
		bool FormatDate(ref string strValue);
		bool FormatTime(ref string strValue);
		bool ValidateDecimal(ref string strValue, int nPrecision, int nScale);
		bool ValidateDouble(ref string strValue);
		bool ValidateReal(ref string strValue);
		bool ValidateInteger(ref string strValue);
		bool ValidateSmallInteger(ref string strValue);
		bool ValidateDate(ref string strValue);
		bool ValidateTime(ref string strValue);
		/// <summary>
		/// Takes a maximum length but has no Format counterpart.
		/// </summary>
		bool ValidateVarChar(ref string strValue, int nMaxLength);
	}
}
