using Galtarix.IKdoLib;

namespace Galtarix.CaptureDataObjects
{
	/// <summary>
	/// Counted admin lock. The count is static, so every instance in the process shares one
	/// database semaphore: the first Seize takes it and the call that brings the count to zero
	/// frees it.
	/// </summary>
	public sealed class AdminSemaphore: BaseAdminSemaphore
	{
        private static int sm_nCount;
        private static readonly object sm_lock = new object();
        private static AdminSemaphore sm_owner;
        private bool m_bDisposeWhenFreed;

        public AdminSemaphore() { }

        public AdminSemaphore(IKdoDatabase database)
            : base(database) { }

        /// <summary>
        /// Gives up this instance's seize once. The call that brings the count to zero frees the
        /// database semaphore through the instance that took it.
        /// </summary>
        public override void Relinquish() {
            lock (sm_lock) {
                if (!Seized) return;
                Seized = false;

                if (sm_nCount > 0) {
                    sm_nCount--;
                    if (sm_nCount <= 0) {
                        sm_owner.BaseRelinquish();
                        sm_owner = null;
                    }
                }
            }
        }

        private void BaseRelinquish() {
            base.Relinquish();
            if (m_bDisposeWhenFreed) base.Dispose(true);
        }

        /// <summary>
        /// The instance that took the database semaphore keeps its connection until the last
        /// holder lets go.
        /// </summary>
        protected override void Dispose(bool bIsDisposing) {
            lock (sm_lock) {
                Relinquish();
                if (sm_owner == this) {
                    m_bDisposeWhenFreed = true;
                } else {
                    base.Dispose(bIsDisposing);
                }
            }
        }

        public void Seize() {
            lock (sm_lock) {
                if (sm_nCount > 0) {
                    sm_nCount++;
                    Seized = true;
                } else {
                    // The count rises only after SeizeWithName returns, so a failed seize leaves it at
                    // zero and the next call retries.
                    SeizeWithName("1");
                    sm_nCount++;
                    sm_owner = this;
                }
            }
        }
	}
}
