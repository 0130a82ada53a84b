/*
 * Shares one database semaphore for each batch class ID among all instances in the process. The
 * first Seize for an ID takes the database semaphore named from that ID, and later Seize calls
 * only raise a count. The Relinquish that brings the count to zero frees the semaphore through the
 * instance that took it. Both static dictionaries are guarded by a lock on the count dictionary,
 * and Dispose holds back the owner's cleanup until that moment.
 */
using System.Collections.Generic;
using IKdoLib = Galtarix.IKdoLib;

namespace Galtarix.CaptureDataObjects {
    public sealed class BatchClassSemaphore : BaseAdminSemaphore {
        /// <summary>
        /// Maps a batch class ID to its number of current holders. The entry is removed when the
        /// count reaches zero.
        /// </summary>
        private static Dictionary<int, int> sm_oBatchClassLocks = new Dictionary<int, int>();
        /// <summary>
        /// Maps an ID to the instance whose connection holds the database semaphore for that ID.
        /// </summary>
        private static Dictionary<int, BatchClassSemaphore> sm_oBatchClassOwners = new Dictionary<int, BatchClassSemaphore>();

        private int m_nBatchClassID;
        private bool m_bDisposeWhenFreed;

        public BatchClassSemaphore() { }

        public BatchClassSemaphore(IKdoLib.IKdoDatabase database)
            : base(database) { }

        private void RelinquishOwned() {
            base.Relinquish();
            if (m_bDisposeWhenFreed) base.Dispose(true);
        }

        /// <summary>
        /// The instance that took the database semaphore keeps its connection until the last
        /// holder of its ID lets go.
        /// </summary>
        protected override void Dispose(bool bIsDisposing) {
            // Monitor locks are reentrant, so the nested lock that Relinquish takes on this same
            // thread does not block.
            lock (sm_oBatchClassLocks) {
                Relinquish();
                if (sm_oBatchClassOwners.ContainsValue(this)) {
                    m_bDisposeWhenFreed = true;
                } else {
                    base.Dispose(bIsDisposing);
                }
            }
        }

        public override void Relinquish() {
            lock (sm_oBatchClassLocks) {
                if (!Seized) return;
                Seized = false;

                if (sm_oBatchClassLocks.ContainsKey(this.m_nBatchClassID)) {
                    int nCount = sm_oBatchClassLocks[this.m_nBatchClassID];
                    if (nCount > 0) {
                        nCount--;
                        sm_oBatchClassLocks[this.m_nBatchClassID] = nCount;

                        // Example: A seizes ID 5 (count 1, owner A), then B seizes 5 (count 2). A
                        // is disposed (count 1; A is only marked to dispose later). B relinquishes
                        // (count 0), so A.RelinquishOwned frees the semaphore and disposes A, and
                        // both entries for 5 are removed.
                        if (sm_oBatchClassLocks[this.m_nBatchClassID] <= 0) {
                            sm_oBatchClassOwners[this.m_nBatchClassID].RelinquishOwned();
                            sm_oBatchClassOwners.Remove(this.m_nBatchClassID);
                            sm_oBatchClassLocks.Remove(this.m_nBatchClassID);
                        }
                    }
                }
            }
        }

        public void Seize(int nBatchClassID) {
            lock (sm_oBatchClassLocks) {
                this.m_nBatchClassID = nBatchClassID;

                if (sm_oBatchClassLocks.ContainsKey(nBatchClassID)) {
                    int nCount = sm_oBatchClassLocks[nBatchClassID];
                    nCount += 1;

                    sm_oBatchClassLocks[nBatchClassID] = nCount;

                    Seized = true;
                    return;
                }

                string strSemaphore = string.Format("BatchClassID={0}", nBatchClassID);

                // If SeizeWithName throws, neither dictionary changes and this instance stays
                // unseized.
                int nRetryCount = 2;
                SeizeWithName(strSemaphore, nRetryCount);

                sm_oBatchClassLocks.Add(nBatchClassID, 1);
                sm_oBatchClassOwners[nBatchClassID] = this;
            }
        }
    }
}
