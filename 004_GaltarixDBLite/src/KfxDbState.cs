/*
 * Defines batch states as single bits, 2, 4, 8, 32, 64, 128 and 512, with no member for 1, 16 or
 * 256.
 */
using System;
using System.Runtime.InteropServices;

namespace Galtarix.DBLite
{
	[Guid("C49DF77B-F12D-11D3-A41D-009027253C28")]
	public enum KfxDbState
	{
		KfxDbBatchReady = 2,
		KfxDbBatchInProgress = 4,
		KfxDbBatchSuspended = 8,
		KfxDbBatchError = 32,
		KfxDbBatchCompleted = 64,
		KfxDbBatchReserved = 128,
		KfxDbBatchInProgress2 = 512
	}
}
