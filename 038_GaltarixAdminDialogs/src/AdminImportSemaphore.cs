using System;
using System.Collections.Generic;
using Galtarix.AbsDB;
using Galtarix.CaptureDataObjects;

namespace Galtarix.AdminDialogs
{
	/// <summary>
	/// Locks the batch classes that an import or export touches, each with the batch class
	/// semaphore that editing a batch class takes, and frees them all together.
	/// </summary>
	public sealed class AdminImportSemaphore
	{
		private readonly AbsAdminSession m_oAdminSession;
		private readonly List<BatchClassSemaphore> m_oLocks = new List<BatchClassSemaphore>();

		public AdminImportSemaphore(AbsAdminSession oAdminSession)
		{
			m_oAdminSession = oAdminSession;
		}

		/// <summary>
		/// Throws the admin-locked KfxException when another holds the class. A name the
		/// database does not hold yet has nothing to lock.
		/// </summary>
		public void SeizeBatchClass(string strName)
		{
			foreach (AbsBatchDef oBatchDef in m_oAdminSession.GetBatchDefColl(2, AbsCollType.AbsCollNames))
			{
				if (string.Equals(oBatchDef.Name, strName, StringComparison.OrdinalIgnoreCase))
				{
					BatchClassSemaphore oLock = new BatchClassSemaphore();
					oLock.Seize(oBatchDef.BatchDefID);
					m_oLocks.Add(oLock);
				}
			}
		}

		public void Relinquish()
		{
			foreach (BatchClassSemaphore oLock in m_oLocks)
			{
				oLock.Dispose();
			}
			m_oLocks.Clear();
		}
	}
}
