/*
 * Gives each folder class ID a shared, counted hold. Only the first Seize for an ID seizes the
 * database semaphore, and later ones join it. Relinquish counts down, and at zero the owning
 * instance frees the semaphore and both static entries for that ID are removed. A disposed owner
 * keeps its connection until that last release, then disposes itself.
 */
using System.Collections.Generic;
using IKdoLib = Galtarix.IKdoLib;

namespace Galtarix.CaptureDataObjects {
    public sealed class FolderClassSemaphore : BaseAdminSemaphore {
        private static Dictionary<int, int> sm_oFolderClassLocks = new Dictionary<int, int>();
        private static Dictionary<int, FolderClassSemaphore> sm_oFolderClassOwners = new Dictionary<int, FolderClassSemaphore>();

        /// <summary>
        /// Remembers which ID this instance last seized, so Relinquish knows which count to lower.
        /// </summary>
        private int m_nFolderClassID;
        private bool m_bDisposeWhenFreed;

        public FolderClassSemaphore() { }

        public FolderClassSemaphore(IKdoLib.IKdoDatabase database)
            : base(database) { }

        /// <summary>
        /// Called only on the owner, from the Relinquish that empties the count. base.Relinquish
        /// frees the database semaphore before any held-back disposal releases the connection.
        /// </summary>
        private void RelinquishOwned() {
            base.Relinquish();
            if (m_bDisposeWhenFreed) base.Dispose(true);
        }

        /// <summary>
        /// The instance that took the database semaphore keeps its connection until the last
        /// holder of its ID lets go.
        /// </summary>
        protected override void Dispose(bool bIsDisposing) {
            lock (sm_oFolderClassLocks) {
                Relinquish();
                if (sm_oFolderClassOwners.ContainsValue(this)) {
                    m_bDisposeWhenFreed = true;
                } else {
                    base.Dispose(bIsDisposing);
                }
            }
        }

        public override void Relinquish() {
            lock (sm_oFolderClassLocks) {
                if (!Seized) return;
                Seized = false;

                if (sm_oFolderClassLocks.ContainsKey(this.m_nFolderClassID)) {
                    int nCount = sm_oFolderClassLocks[this.m_nFolderClassID];
                    if (nCount > 0) {
                        nCount--;
                        sm_oFolderClassLocks[this.m_nFolderClassID] = nCount;

                        if (sm_oFolderClassLocks[this.m_nFolderClassID] <= 0) {
                            // The owner can be a different instance from the one relinquishing.
                            // Releasing through the owner is needed because only the owner's
                            // connection holds the database semaphore.
                            sm_oFolderClassOwners[this.m_nFolderClassID].RelinquishOwned();
                            sm_oFolderClassOwners.Remove(this.m_nFolderClassID);
                            sm_oFolderClassLocks.Remove(this.m_nFolderClassID);
                        }
                    }
                }
            }
        }

        public void Seize(int nFolderClassID) {
            lock (sm_oFolderClassLocks) {
                this.m_nFolderClassID = nFolderClassID;

                if (sm_oFolderClassLocks.ContainsKey(nFolderClassID)) {
                    int nCount = sm_oFolderClassLocks[nFolderClassID];
                    nCount += 1;

                    sm_oFolderClassLocks[nFolderClassID] = nCount;

                    Seized = true;
                    return;
                }

                // Equal IDs always give the same semaphore name; for example, ID 12 gives
                // FolderClassID=12.
                string strSemaphore = string.Format("FolderClassID={0}", nFolderClassID);

                // Uses 2 retries instead of the base default of 120, so a semaphore held elsewhere
                // fails this Seize after fewer attempts, with the exception that SeizeWithName
                // throws.
                int nRetryCount = 2;
                SeizeWithName(strSemaphore, nRetryCount);

                sm_oFolderClassLocks.Add(nFolderClassID, 1);
                sm_oFolderClassOwners[nFolderClassID] = this;
            }
        }
    }
}
