/*
 * Wraps one named explicit database semaphore and the database connection it came from, as a base
 * for subclasses that add their own sharing rules. SeizeWithName opens a connection on first use
 * unless one was given to the constructor, then gets the semaphore by name and seizes it. A
 * locked-semaphore error becomes an exception that names the last owner. Relinquish frees the
 * database semaphore if it is held, and Dispose relinquishes it and releases both COM objects.
 */
using System;
using System.Runtime.InteropServices;
using Galtarix.IKdoLib;
using Galtarix.IKfxDb;

namespace Galtarix.CaptureDataObjects
{
    public abstract class BaseAdminSemaphore : IDisposable
    {
        /// <summary>
        /// Assigned to ActivatePassword, before OpenWithName, only on a connection that this class
        /// opens itself.
        /// </summary>
        const string mc_KdoDbPassword = "<kdo-activate-password>";
        /// <summary>
        /// Used to lock adminsemaphore for database access
        /// </summary>
        private IKdoDatabase systemDatabase;
        /// <summary>
        /// Set by SeizeWithName together with semaphoreName, and reset to null by Dispose after it
        /// is released.
        /// </summary>
        private IKdoSemaphore adminSemaphore;
        private string semaphoreName;
        private bool seized;
        private bool bDisposed;

        protected BaseAdminSemaphore() { }

        protected BaseAdminSemaphore(IKdoDatabase systemDatabase) {
            this.systemDatabase = systemDatabase;
        }

        #region IDisposable Members

        public void Dispose() {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// The cleanup runs only once, because bDisposed is set on the first pass. Relinquish is
        /// virtual, so this call reaches a subclass override first; in the subclasses shown, that
        /// override returns at once if Seized was already cleared.
        /// </summary>
        protected virtual void Dispose(bool bIsDisposing) {
            if (!bDisposed) {
                if (this.adminSemaphore != null) {
                    Relinquish();
                    // IsComObject guards ReleaseComObject, which accepts only COM wrappers. A
                    // managed IKdoDatabase given to the constructor, such as KcDatabase, is
                    // therefore only dropped here and not disposed.
                    if (Marshal.IsComObject(adminSemaphore)) Marshal.ReleaseComObject(adminSemaphore);
                    this.adminSemaphore = null;
                }

                if (this.systemDatabase != null) {
                    if (Marshal.IsComObject(this.systemDatabase)) Marshal.ReleaseComObject(this.systemDatabase);
                    this.systemDatabase = null;
                }
            }

            bDisposed = true;
        }
        #endregion

        public virtual void Relinquish() {
            seized = false;
            if (adminSemaphore.IsSeized) {
                adminSemaphore.Relinquish();
            }
        }

        protected void SeizeWithName(string strName) {
            // Uses 120 as the retry count. The per-ID subclasses call the two-argument form with 2
            // instead.
            SeizeWithName(strName, 120);
        }

        protected void SeizeWithName(string strName, int nRetryCount) {
            try {
                // The connection is made on the first seize and reused by later seizes on this
                // instance, the semaphore while they seize the same name. A database given to the
                // constructor is used instead of opening a new one.
                if(adminSemaphore == null || semaphoreName != strName) {
                    if (systemDatabase == null) {
                        systemDatabase = new KdoDatabaseClass();
                        systemDatabase.ActivatePassword = mc_KdoDbPassword;
                        systemDatabase.OpenWithName("BaseAdminSemaphore::SeizeWithName");
                    }
                    adminSemaphore = systemDatabase.GetSemaphore(SemaphoreType.SemaphoreTypeExplicit, strName);
                    semaphoreName = strName;
                }

                // This line is reached only once the semaphore object is in place, so seized
                // becomes true only when this call returns without throwing.
                adminSemaphore.Seize(true, nRetryCount, 500);
                seized = true;
            } catch(COMException ex) {
                // Only the locked case is translated. Any other COMException is rethrown unchanged
                // by the throw below.
                if(CaptureDataObjectsException.IsKfxDbError(ex, KfxDbErrorEnum.KDB_E_SEMAPHORE_LOCKED)) {
                    // translate to more
                    string strOwner = string.Empty;
                    if (adminSemaphore != null) {
                        strOwner = adminSemaphore.LastOwner;
                    }
                    throw CaptureDataObjectsException.GetAdminSemaphoreLockedException(this, strOwner);
                }

                throw;
            }
        }

        public bool Seized {
            get { return seized; }
            set { seized = value; }
        }

    }
}
