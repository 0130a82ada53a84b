/*
 * Defines named numeric error codes in blocks that start at 4006, 4020, 4030 and 4040.
 */
using System;
using System.Runtime.InteropServices;

namespace Galtarix.DBLite
{
	[Guid("C49DF798-F12D-11D3-A41D-009027253C28")]
	public enum KfxDbError
	{
		/// <summary>
		/// A member without a value counts up from the one before it, so KfxDbTooManyPages is 4013;
		/// inserting a member shifts every later value in its block.
		/// </summary>
		KfxDbInvalidProcessId = 4006,
		KfxDbInvalidArgument,
		KfxDbNotSupported,
		KfxDbBatchIsAlreadyLocked,
		KfxDbOnlyOneBatchMayBeLocked,
		KfxDbBatchIsNotLocked,
		KfxDbWrongProcess,
		KfxDbTooManyPages,
		KfxDbInvalidState = 4020,
		KfxDbInvalidFilter,
		KfxDbInvalidQueue,
		KfxDbInvalidUniqueId,
		KfxDbInvalidUser,
		KfxDbNoRights,
		KfxDbObsoleteInterface1 = 4030,
		/// <summary>
		/// This block runs from 4040 up to KfxDbFailedToCreateChildBatch at 4049.
		/// </summary>
		KfxDbLoggedIn = 4040,
		KfxDbBadResponse,
		KfxDbInvalidPubBatchDefID,
		KfxDbNoVolume,
		KfxDbAlreadyLoggedOut,
		KfxDbChildBatchStillOpen,
		KfxDbCannotCreateChildWhenThereIsBatchTotal,
		KfxDbCannotCreateChildFromChildBatch,
		KfxDbCannotCreateChildFromPartialReleasedBatch,
		KfxDbFailedToCreateChildBatch
	}
}
