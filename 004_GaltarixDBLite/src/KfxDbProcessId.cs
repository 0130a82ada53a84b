/*
 * Defines process identifiers; unnumbered members count from 0, so KfxDbProcessNone is 0 and
 * KfxDbProcessOperations is 8, while KfxDbProcessPdf stands apart at 14999.
 */
using System;
using System.Runtime.InteropServices;

namespace Galtarix.DBLite
{
	[Guid("C49DF77A-F12D-11D3-A41D-009027253C28")]
	public enum KfxDbProcessId
	{
		KfxDbProcessNone,
		KfxDbProcessScan,
		KfxDbProcessQualityControl,
		KfxDbProcessFormsProcessing,
		KfxDbProcessIndex,
		KfxDbProcessVerify,
		KfxDbProcessOcr,
		KfxDbProcessRelease,
		KfxDbProcessOperations,
		KfxDbProcessPdf = 14999
	}
}
