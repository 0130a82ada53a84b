// Stand-in for the native BatchNotifier: polls the stand-in batch queue and raises BatchAvailableEventHandler.
using System.Threading;

namespace Galtarix.AscentCapture.BatchNotification
{
    public delegate void BatchAvailableEventHandler();

    public class BatchNotifier
    {
        private Timer m_timer;
        private int m_pid;
        private int m_busy;

        public event BatchAvailableEventHandler BatchAvailableEventHandler;

        /// <summary>
        /// Polls the queue of the module with this process ID every pollInterval ms; the module looks
        /// for waiting batches itself when it starts.
        /// </summary>
        public void EnableBatchNotificationEvents(int pid, int pollInterval)
        {
            DisableBatchNotificationEvents();
            m_pid = pid;
            int interval = pollInterval > 0 ? pollInterval : 1000;
            m_timer = new Timer(Poll, null, interval, interval);
        }

        public void DisableBatchNotificationEvents()
        {
            Timer timer = m_timer;
            m_timer = null;
            if (timer != null)
                timer.Dispose();
        }

        private void Poll(object state)
        {
            // One notification at a time; the handler processes the whole queue.
            if (Interlocked.Exchange(ref m_busy, 1) == 1)
                return;
            try
            {
                if (m_timer != null && Galtarix.Ascent.Session.HasBatchFor(m_pid))
                    BatchAvailableEventHandler?.Invoke();
            }
            finally
            {
                Interlocked.Exchange(ref m_busy, 0);
            }
        }
    }
}
