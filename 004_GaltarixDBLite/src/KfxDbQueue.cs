/*
 * Defines queue targets numbered 1 to 5, from KfxDbQueueSame to KfxDbQueueRollback; no member has
 * the value 0.
 */
using System;
using System.Runtime.InteropServices;

namespace Galtarix.DBLite
{
	[Guid("C49DF77C-F12D-11D3-A41D-009027253C28")]
	public enum KfxDbQueue
	{
		KfxDbQueueSame = 1,
		KfxDbQueueNext,
		KfxDbQueueException,
		KfxDbQueueForcedException,
		KfxDbQueueRollback
	}
}
