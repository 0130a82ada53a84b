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

        public AdminSemaphore() { }

        public AdminSemaphore(IKdoDatabase database)
            : base(database) { }

        public override void Relinquish() {
            Seized = false;

            if (sm_nCount > 0) {
                sm_nCount--;
                if (sm_nCount <= 0) {
                    base.Relinquish();
                }
            }
        }

        public void Seize() {
            if (sm_nCount > 0) {
                sm_nCount++;
                Seized = true;
            } else {
                // The count rises only after SeizeWithName returns, so a failed seize leaves it at
                // zero and the next call retries.
                SeizeWithName("1");
                sm_nCount++;
            }
        }
	}
}
