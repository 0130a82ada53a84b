/*
 * Exposed to COM, swaps every null character in a string for 'Ā' and back; an 'Ā' already in the
 * input also becomes a null on restore.
 */
using System;
using System.Runtime.InteropServices;

namespace Galtarix.AC_RENLETEC
{
	[ClassInterface(ClassInterfaceType.None)]
	[Guid("4F6A93F2-01F4-4674-B5E7-2C2FA8D94EB1")]
	[ComVisible(true)]
	[ProgId("Galtarix.RENLETEC.NullReplacer")]
	public class NullReplacer : INullReplacer
	{
		public string ReplaceNulls(string strInput)
		{
			return strInput.Replace('\0','Ā');
		}

		public string RestoreNulls(string strInput)
		{
			return strInput.Replace('Ā','\0');
		}
	}
}
