/*
 * Exposes the non-public formatting and validation routines of FieldScript through a COM-visible
 * class. Each public method packs its string, plus any precision, scale or length, into an
 * argument array. It hands that array and the matching method name to InvokeMethod, which finds
 * the FieldScript method by reflection and calls it. InvokeMethod then copies the first array
 * element back into the caller's ref string. The bool returned is the FieldScript method's own
 * result.
 */
using System;
using System.Reflection;
using System.Runtime.InteropServices;

namespace Galtarix.AscentCapture.Scripting.NetScript
{
	/// <summary>
	/// Provides 'helper' methods that mimic those in .NET 2.0
	/// </summary>
	[ComVisible(true)]
	[ProgId("NetScript.NetScriptUtility")]
	[Guid("4B686FE5-4CF3-4fb1-8834-0B217D8A5A3C")]
	[ClassInterface(ClassInterfaceType.None)]
	[ComDefaultInterface(typeof(INetScriptUtility))]
	public class NetScriptUtility : INetScriptUtility
	{
		#region Methods

		/// <summary>
		/// The array order is value, precision, scale, so the reflected FieldScript method must
		/// take its parameters in that order or Invoke throws.
		/// </summary>
		public bool FormatDecimal(ref string strValue, int nPrecision, int nScale)
		{
			object[] oParams = new object[] { strValue, nPrecision, nScale };
			return InvokeMethod("FormatDecimal", oParams, ref strValue);
		}

		public bool FormatDouble(ref string strValue)
		{
			object[] oParams = new object[] { strValue };
			return InvokeMethod("FormatDouble", oParams, ref strValue);
		}

		public bool FormatReal(ref string strValue)
		{
			object[] oParams = new object[] { strValue };
			return InvokeMethod("FormatReal", oParams, ref strValue);
		}

		public bool FormatInteger(ref string strValue)
		{
			object[] oParams = new object[] { strValue };
			return InvokeMethod("FormatInteger", oParams, ref strValue);
		}

		public bool FormatSmallInteger(ref string strValue)
		{
			object[] oParams = new object[] { strValue };
			return InvokeMethod("FormatSmallInteger", oParams, ref strValue);
		}

		public bool FormatDate(ref string strValue)
		{
			object[] oParams = new object[] { strValue };
			return InvokeMethod("FormatDate", oParams, ref strValue);
		}

		public bool FormatTime(ref string strValue)
		{
			object[] oParams = new object[] { strValue };
			return InvokeMethod("FormatTime", oParams, ref strValue);
		}

		public bool ValidateDecimal(ref string strValue, int nPrecision, int nScale)
		{
			object[] oParams = new object[] { strValue, nPrecision, nScale };
			return InvokeMethod("ValidateDecimal", oParams, ref strValue);
		}

		public bool ValidateDouble(ref string strValue)
		{
			object[] oParams = new object[] { strValue };
			return InvokeMethod("ValidateDouble", oParams, ref strValue);
		}

		public bool ValidateReal(ref string strValue)
		{
			object[] oParams = new object[] { strValue };
			return InvokeMethod("ValidateReal", oParams, ref strValue);
		}

		public bool ValidateInteger(ref string strValue)
		{
			object[] oParams = new object[] { strValue };
			return InvokeMethod("ValidateInteger", oParams, ref strValue);
		}

		public bool ValidateSmallInteger(ref string strValue)
		{
			object[] oParams = new object[] { strValue };
			return InvokeMethod("ValidateSmallInteger", oParams, ref strValue);
		}

		public bool ValidateDate(ref string strValue)
		{
			object[] oParams = new object[] { strValue };
			return InvokeMethod("ValidateDate", oParams, ref strValue);
		}

		public bool ValidateTime(ref string strValue)
		{
			object[] oParams = new object[] { strValue };
			return InvokeMethod("ValidateTime", oParams, ref strValue);
		}

		/// <summary>
		/// Only strValue is copied back afterwards, and nMaxLength is never changed for the caller.
		/// </summary>
		public bool ValidateVarChar(ref string strValue, int nMaxLength)
		{
			object[] oParams = new object[] { strValue, nMaxLength };
			return InvokeMethod("ValidateVarChar", oParams, ref strValue);
		}

		/// <summary>
		/// Shared by every public method, and it caches nothing, so GetMethod runs again on every
		/// call.
		/// </summary>
		private bool InvokeMethod(string strMethodName, object[] oParams, ref string strValue)
		{
			bool bResult = false;

			// All of the methods we are interested in accessing are private.
			Type oFieldScriptType = typeof(FieldScript);
			// NonPublic together with both Instance and Static lets a private method of either
			// kind match, and GetMethod returns null when no method has that name.
			MethodInfo oMethodInfo = oFieldScriptType.GetMethod(strMethodName, BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static);
			// The Type object is passed as the target, which Invoke ignores for a static method.
			// Invoke writes any ref results back into oParams.
			bResult = (bool)oMethodInfo.Invoke(oFieldScriptType, oParams);
			// If the reflected method takes the value by ref, this picks up its rewritten text;
			// otherwise the caller's string is left as it was.
			strValue = (string)oParams[0];
			return bResult;
		}

		#endregion

		#region Constructors

		/// <summary>
		/// A public parameterless constructor lets COM clients create the class through its ProgId.
		/// </summary>
		public NetScriptUtility()
		{
		}

		#endregion
	}
}
