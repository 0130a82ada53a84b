/*
 * Lets several instances in the process hold the same field type ID at once while only one
 * database semaphore per ID is taken. A static count per ID records the holders, and a static
 * owner map records which instance took the semaphore. Releases are counted down under one lock;
 * the last release frees the semaphore through the owner, which is then disposed if its own
 * Dispose was already called.
 */
using System.Collections.Generic;

using IKdoLib = Galtarix.IKdoLib;

namespace Galtarix.CaptureDataObjects {
    public sealed class FieldTypeSemaphore : BaseAdminSemaphore {
        /// <summary>
        /// Holder counts per field type ID. Together with sm_oFieldTypeOwners, it is changed only
        /// under the lock on this dictionary.
        /// </summary>
        private static Dictionary<int, int> sm_oFieldTypeLocks = new Dictionary<int, int>();
        private static Dictionary<int, FieldTypeSemaphore> sm_oFieldTypeOwners = new Dictionary<int, FieldTypeSemaphore>();

        private int m_nFieldTypeID;
        /// <summary>
        /// Set only on the owning instance, by Dispose. RelinquishOwned then disposes that instance
        /// after freeing the database semaphore.
        /// </summary>
        private bool m_bDisposeWhenFreed;

        public FieldTypeSemaphore() { }

        public FieldTypeSemaphore(IKdoLib.IKdoDatabase database)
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
            lock (sm_oFieldTypeLocks) {
                Relinquish();
                if (sm_oFieldTypeOwners.ContainsValue(this)) {
                    m_bDisposeWhenFreed = true;
                } else {
                    base.Dispose(bIsDisposing);
                }
            }
        }

        public override void Relinquish() {
            lock (sm_oFieldTypeLocks) {
                // Clearing Seized first means that a second Relinquish on the same instance, such
                // as the one Dispose makes, changes nothing.
                if (!Seized) return;
                Seized = false;

                if (sm_oFieldTypeLocks.ContainsKey(this.m_nFieldTypeID)) {
                    int nCount = sm_oFieldTypeLocks[this.m_nFieldTypeID];
                    if (nCount > 0) {
                        nCount--;
                        sm_oFieldTypeLocks[this.m_nFieldTypeID] = nCount;

                        // Example: three holders of ID 7 give a count of 3. The third Relinquish,
                        // whichever instance makes it, brings the count to 0 and releases through
                        // the owner, not through the caller.
                        if (sm_oFieldTypeLocks[this.m_nFieldTypeID] <= 0) {
                            sm_oFieldTypeOwners[this.m_nFieldTypeID].RelinquishOwned();
                            sm_oFieldTypeOwners.Remove(this.m_nFieldTypeID);
                            sm_oFieldTypeLocks.Remove(this.m_nFieldTypeID);
                        }
                    }
                }
            }
        }

        public void Seize(int nFieldTypeID) {
            lock (sm_oFieldTypeLocks) {
                this.m_nFieldTypeID = nFieldTypeID;

                if (sm_oFieldTypeLocks.ContainsKey(nFieldTypeID)) {
                    int nCount = sm_oFieldTypeLocks[nFieldTypeID];
                    nCount += 1;

                    sm_oFieldTypeLocks[nFieldTypeID] = nCount;

                    Seized = true;
                    return;
                }

                string strSemaphore = string.Format("FieldTypeID={0}", nFieldTypeID);

                int nRetryCount = 2;
                SeizeWithName(strSemaphore, nRetryCount);

                sm_oFieldTypeLocks.Add(nFieldTypeID, 1);
                sm_oFieldTypeOwners[nFieldTypeID] = this;
            }
        }
    }
}
