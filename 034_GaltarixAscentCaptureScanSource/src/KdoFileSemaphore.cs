using System;
using System.IO;
using System.Threading;

namespace Galtarix.AC_RENLETEC
{
    /// <summary>
    /// A lock on a folder that every process of the suite respects: held while a lock file in
    /// the folder is open for this process alone.
    /// </summary>
    public class KdoFileSemaphore : IDisposable
    {
        private const string cm_strLockFileName = "kfxsem.lck";
        private const int cm_nTimeoutMilliseconds = 10000;
        private readonly string m_strLockFile;
        private FileStream m_oLock;

        public KdoFileSemaphore(string strFolder)
        {
            m_strLockFile = Path.Combine(strFolder, cm_strLockFileName);
        }

        /// <summary>Waits up to ten seconds for the lock; false when another holder keeps it, or the folder is missing.</summary>
        public bool Seize()
        {
            if (null != m_oLock)
            {
                return true;
            }
            DateTime dtGiveUp = DateTime.Now.AddMilliseconds(cm_nTimeoutMilliseconds);
            while (true)
            {
                try
                {
                    m_oLock = new FileStream(m_strLockFile, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None, 1, FileOptions.DeleteOnClose);
                    return true;
                }
                catch (DirectoryNotFoundException)
                {
                    return false;
                }
                catch (IOException)
                {
                    if (DateTime.Now > dtGiveUp)
                    {
                        return false;
                    }
                    Thread.Sleep(100);
                }
            }
        }

        public void Relinquish()
        {
            if (null != m_oLock)
            {
                m_oLock.Dispose();
                m_oLock = null;
            }
        }

        public void Dispose()
        {
            Relinquish();
        }
    }
}
