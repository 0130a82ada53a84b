using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.Serialization;

namespace Galtarix.RENLETEC.Error
{
	///<summary>The name most callers use for DorvolinException; it is one.</summary>
	[Serializable]
	[CLSCompliant(true)]
	public class KfxException : DorvolinException
	{
		public KfxException(DorvolinException oKfxExc) : base(oKfxExc) {}
		public KfxException(string strMessage, object[] oArgArray, DorvolinException oKfxExc)
			: base(strMessage, oArgArray, oKfxExc) {}
		public KfxException(string strModuleID, int nError, string strMessage, object[] oArgArray, System.Exception oExc)
			: base(strModuleID, nError, strMessage, oArgArray, oExc) {}
		public KfxException(string strModuleID, object oSource, int nError, string strMessage, object[] oArgArray, System.Exception oExc)
			: base(strModuleID, oSource, nError, strMessage, oArgArray, oExc) {}
		public KfxException(string strModuleID, int nError, string strMessage)
			: base(strModuleID, nError, strMessage) {}
		public KfxException(string strModuleID, object oSource, int nError, string strMessage)
			: base(strModuleID, oSource, nError, strMessage) {}
		public KfxException(string strModuleID, int nError, string strMessage, object[] oArgArray)
			: base(strModuleID, nError, strMessage, oArgArray) {}
		public KfxException(string strModuleID, object oSource, int nError, string strMessage, object[] oArgArray)
			: base(strModuleID, oSource, nError, strMessage, oArgArray) {}
		public KfxException(string strModuleID, DorvolinException oExc) : base(strModuleID, oExc) {}
		public KfxException(string strModuleID, System.Exception oExc) : base(strModuleID, oExc) {}
		protected KfxException(SerializationInfo oInfo, StreamingContext oContext) : base(oInfo, oContext) {}
	}

	///<summary>The name most callers use for DorvolinResourceManager; the string table is looked up in the caller's assembly.</summary>
	[CLSCompliant(true)]
	public class KfxResourceManager : DorvolinResourceManager
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		public KfxResourceManager(string strResFileName)
			: base(strResFileName, Assembly.GetCallingAssembly()) {}
		[MethodImpl(MethodImplOptions.NoInlining)]
		public KfxResourceManager(Type oType)
			: base(GetResourceName(oType, oType.Name), Assembly.GetCallingAssembly()) {}
		[MethodImpl(MethodImplOptions.NoInlining)]
		public KfxResourceManager(Type oType, String strResourceName)
			: base(GetResourceName(oType, strResourceName), Assembly.GetCallingAssembly()) {}

		/// <summary>Declared here too, so a late-bound call on this type finds it.</summary>
		public static new string ReplaceProductTokens(string origText)
		{
			return DorvolinResourceManager.ReplaceProductTokens(origText);
		}
	}
}
