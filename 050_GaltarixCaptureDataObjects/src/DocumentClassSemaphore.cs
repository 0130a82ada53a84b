/*
 * Counts the holders of each document class ID across all instances in the process. It maps one
 * database semaphore, named "DocumentClassID=" plus the ID, to the instance that seized it first.
 * Seize either joins an existing hold by raising the count, or takes the database semaphore with
 * two retries. Relinquish lowers the count and, at zero, releases through the owner and drops both
 * dictionary entries. Dispose keeps an owner's connection open until that release happens.
 */
using System.Collections.Generic;
using IKdoLib = Galtarix.IKdoLib;

namespace Galtarix.CaptureDataObjects {
    public sealed class DocumentClassSemaphore : BaseAdminSemaphore {
        /// <summary>
        /// Also serves as the lock object for both dictionaries and for the count changes in every
        /// method of the class.
        /// </summary>
        private static Dictionary<int, int> sm_oDocClassLocks = new Dictionary<int, int>();
        private static Dictionary<int, DocumentClassSemaphore> sm_oDocClassOwners = new Dictionary<int, DocumentClassSemaphore>();

        /// <summary>
        /// Set on each Seize before the database call. Relinquish uses it to find which count to
        /// lower.
        /// </summary>
        private int m_nDocClassID;
        private bool m_bDisposeWhenFreed;

        public DocumentClassSemaphore() { }

        public DocumentClassSemaphore(IKdoLib.IKdoDatabase database)
            : base(database) { }

        private void ReleaseDatabaseSemaphore() {
            base.Relinquish();
            if (m_bDisposeWhenFreed) base.Dispose(true);
        }

        /// <summary>
        /// The instance that took the database semaphore keeps its connection until the last
        /// holder of its ID lets go.
        /// </summary>
        protected override void Dispose(bool bIsDisposing) {
            lock (sm_oDocClassLocks) {
                Relinquish();
                // ContainsValue scans every owner entry. It is true only while this instance still
                // owns an ID whose count is above zero, and in that case disposal waits for
                // ReleaseDatabaseSemaphore.
                if (sm_oDocClassOwners.ContainsValue(this)) {
                    m_bDisposeWhenFreed = true;
                } else {
                    base.Dispose(bIsDisposing);
                }
            }
        }

        public override void Relinquish() {
            lock (sm_oDocClassLocks) {
                if (!Seized) return;
                Seized = false;

                if (sm_oDocClassLocks.ContainsKey(this.m_nDocClassID)) {
                    int nCount = sm_oDocClassLocks[this.m_nDocClassID];
                    if (nCount > 0) {
                        nCount--;
                        sm_oDocClassLocks[this.m_nDocClassID] = nCount;

                        if (sm_oDocClassLocks[this.m_nDocClassID] <= 0) {
                            sm_oDocClassOwners[this.m_nDocClassID].ReleaseDatabaseSemaphore();
                            sm_oDocClassOwners.Remove(this.m_nDocClassID);
                            sm_oDocClassLocks.Remove(this.m_nDocClassID);
                        }
                    }
                }
            }
        }

        public void Seize(int nDocumentClassID) {
            lock (sm_oDocClassLocks) {
                this.m_nDocClassID = nDocumentClassID;

                // Joining holders never touch the database: they share the owner's seize and only
                // have Seized set.
                if (sm_oDocClassLocks.ContainsKey(nDocumentClassID)) {
                    int nCount = sm_oDocClassLocks[nDocumentClassID];
                    nCount += 1;

                    sm_oDocClassLocks[nDocumentClassID] = nCount;

                    Seized = true;
                    return;
                }

                string strSemaphore = string.Format("DocumentClassID={0}", nDocumentClassID);

                int nRetryCount = 2;
                SeizeWithName(strSemaphore, nRetryCount);

                sm_oDocClassLocks.Add(nDocumentClassID, 1);
                sm_oDocClassOwners[nDocumentClassID] = this;
            }
        }
    }
}
