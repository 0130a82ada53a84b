/*
 * Defines filter and sort options with the values 1, 2 and 4, each a separate bit.
 */
using System;
using System.Runtime.InteropServices;

namespace Galtarix.DBLite
{
	[Guid("C49DF779-F12D-11D3-A41D-009027253C28")]
	public enum KfxDbFilter
	{
		KfxDbFilterOnProcess = 1,
		KfxDbFilterOnStates,
		KfxDbSortOnPriorityDescending = 4
	}
}
