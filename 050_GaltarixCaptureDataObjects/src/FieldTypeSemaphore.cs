using System.Collections.Generic;

using IKdoLib = Galtarix.IKdoLib;

namespace Galtarix.CaptureDataObjects {
    /// <summary>
    /// Counted lock per field type ID, shared across the process through a static map guarded by
    /// lock. The first Seize for an ID takes the database semaphore "FieldTypeID=&lt;id&gt;", and
    /// later seizes only raise its count.
    /// </summary>
    public sealed class FieldTypeSemaphore : BaseAdminSemaphore {
        private static Dictionary<int, int> sm_oFieldTypeLocks = new Dictionary<int, int>();

        private int m_nFieldTypeID;

        public FieldTypeSemaphore() { }

        public FieldTypeSemaphore(IKdoLib.IKdoDatabase database)
            : base(database) { }

        public override void Relinquish() {
            lock (sm_oFieldTypeLocks) {
                Seized = false;

                if (sm_oFieldTypeLocks.ContainsKey(this.m_nFieldTypeID)) {
                    int nCount = sm_oFieldTypeLocks[this.m_nFieldTypeID];
                    if (nCount > 0) {
                        nCount--;
                        sm_oFieldTypeLocks[this.m_nFieldTypeID] = nCount;

                        // The entry is removed at zero, so the next Seize for this ID takes the
                        // database semaphore again.
                        if (sm_oFieldTypeLocks[this.m_nFieldTypeID] <= 0) {
                            base.Relinquish();
                            sm_oFieldTypeLocks.Remove(this.m_nFieldTypeID);
                        }
                    }
                }
            }
        }

        public void Seize(int nFieldTypeID) {
            lock (sm_oFieldTypeLocks) {
                // Remembered so Relinquish decrements this ID's entry. A later Seize with another
                // ID retargets the instance.
                this.m_nFieldTypeID = nFieldTypeID;

                if (sm_oFieldTypeLocks.ContainsKey(nFieldTypeID)) {
                    int nCount = sm_oFieldTypeLocks[nFieldTypeID];
                    nCount += 1;

                    sm_oFieldTypeLocks[nFieldTypeID] = nCount;

                    Seized = true;
                    return;
                }

                string strSemaphore = string.Format("FieldTypeID={0}", nFieldTypeID);

                // Few retries, so a field type held elsewhere fails quickly with the locked
                // exception.
                int nRetryCount = 2;
                SeizeWithName(strSemaphore, nRetryCount);

                // Added only after SeizeWithName succeeds, so a failed seize leaves no entry and
                // the next call tries again.
                sm_oFieldTypeLocks.Add(nFieldTypeID, 1);
            }
        }
    }
}
