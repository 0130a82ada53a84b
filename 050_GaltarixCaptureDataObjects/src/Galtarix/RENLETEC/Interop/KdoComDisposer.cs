/*
 * Releases one KDO COM object when disposed. Each constructor stores one database, recordset,
 * command or parameter, and Dispose checks the fields in that order. An open database or any
 * recordset is closed first, and Marshal.ReleaseComObject runs only if the object is a
 * runtime-callable wrapper.
 */
using System;
using Galtarix.IKdoLib;
using System.Runtime.InteropServices;

namespace Galtarix.RENLETEC.Interop
{
	public sealed class KdoComDisposer : IDisposable
	{
		KdoDatabase oDB = null;
		KdoRecordset oRS = null;
		KdoCommand oCM = null;
		KdoParameter oParam = null;

		public KdoComDisposer(KdoDatabase oDB)
		{
			this.oDB = oDB;
		} //KdoComDisposer

		public KdoComDisposer(KdoRecordset oRS)
		{
			this.oRS = oRS;
		} //KdoComDisposer

		public KdoComDisposer(KdoCommand oCM)
		{
			this.oCM = oCM;
		} //KdoComDisposer

		public KdoComDisposer(KdoParameter oParam)
		{
			this.oParam = oParam;
		} //KdoComDisposer

		public void Dispose()
		{
			// The else-if chain handles only the first non-null field, which is always the one the
			// constructor set.
			if (oDB != null)
			{
				if (oDB.IsOpen)
				{
					oDB.Close();
				}

				if (Marshal.IsComObject(oDB)) Marshal.ReleaseComObject(oDB);
			}
			else if (oRS != null)
			{
				oRS.Close();
				if (Marshal.IsComObject(oRS)) Marshal.ReleaseComObject(oRS);
			}
			else if (oCM != null)
			{
				if (Marshal.IsComObject(oCM)) Marshal.ReleaseComObject(oCM);
			}
			else if (oParam != null)
			{
				if (Marshal.IsComObject(oParam)) Marshal.ReleaseComObject(oParam);
			}
		} //Dispose
	}
}
