// Stand-in for the native BatchNotifier: polls the stand-in batch queues (the unattended modules' batch files and the batch catalog of the suite's database) and raises BatchAvailableEventHandler.
using System.Threading;

namespace Galtarix.AscentCapture.BatchNotification
{
    public delegate void BatchAvailableEventHandler();

    public class BatchNotifier : System.IDisposable
    {
        /// <summary>The notifiers of this process that watch a queue.</summary>
        private static readonly System.Collections.Generic.List<BatchNotifier> s_listening = new System.Collections.Generic.List<BatchNotifier>();

        private Timer m_timer;
        private int m_pid;
        private int m_busy;
        private readonly object m_checking = new object();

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
            lock (s_listening)
                s_listening.Add(this);
        }

        /// <summary>Tells the notifiers of this process that watch the queue of the process that a batch arrived there; other processes find it when they poll.</summary>
        public void RaiseBatchAvailableEvent(int pid)
        {
            BatchNotifier[] listening;
            lock (s_listening)
                listening = s_listening.FindAll(n => n.m_pid == pid).ToArray();
            foreach (BatchNotifier n in listening)
                n.BatchAvailableEventHandler?.Invoke();
        }

        public void Dispose() => DisableBatchNotificationEvents();

        private string m_strNotificationXml = "";

        /// <summary>The notification settings of a batch: an XML text whose {Name} tokens are macros.</summary>
        public void KFSSetNotificationXML(string strXml)
        {
            m_strNotificationXml = strXml ?? "";
        }

        /// <summary>The macros of the notification settings and their names (the token without braces).</summary>
        public void KFSGetMacros(ref string[] astrMacros, ref string[] astrNames)
        {
            var oMacros = new System.Collections.Generic.List<string>();
            foreach (System.Text.RegularExpressions.Match oMatch in System.Text.RegularExpressions.Regex.Matches(m_strNotificationXml, @"\{[^{}]+\}"))
                if (!oMacros.Contains(oMatch.Value))
                    oMacros.Add(oMatch.Value);
            astrMacros = oMacros.ToArray();
            astrNames = oMacros.ConvertAll(m => m.Substring(1, m.Length - 2)).ToArray();
        }

        /// <summary>The notification settings with each macro replaced by its value.</summary>
        public string KFSSetMacroValues(string[] astrMacros, string[] astrNames, string[] astrValues)
        {
            string strXml = m_strNotificationXml;
            for (int n = 0; n < astrMacros.Length; n++)
                strXml = strXml.Replace(astrMacros[n], System.Security.SecurityElement.Escape(astrValues[n]));
            m_strNotificationXml = strXml;
            return strXml;
        }

        public void DisableBatchNotificationEvents()
        {
            Timer timer = m_timer;
            m_timer = null;
            lock (s_listening)
                s_listening.Remove(this);
            if (timer != null)
                timer.Dispose();
            // A look at the queues under way ends before the notifier counts as stopped.
            lock (m_checking) { }
        }

        /// <summary>Whether a batch of the suite's database is ready and free in the queue of the process.</summary>
        private static bool CatalogHasBatchFor(int pid)
        {
            string strFile = System.IO.Path.Combine(Galtarix.RENLETEC.Configuration.AscentInfo.ServerPath, "Database", "ACSystem.xml");
            if (!System.IO.File.Exists(strFile))
                return false;
            Galtarix.IKdoLib.KdoDatabase oDatabase = new Galtarix.IKdoLib.KdoDatabaseClass();
            oDatabase.Open();
            try
            {
                Galtarix.IKdoLib.KdoRecordset oRows = oDatabase.OpenRecordset("SELECT * FROM BatchCatalog WHERE ProcessID = " + pid);
                for (oRows.MoveFirst(); !oRows.EOF; oRows.MoveNext())
                    if (oRows.get_FieldValueLong("State") == 2 && oRows.get_FieldValueString("LockID") == "")
                        return true;
                return false;
            }
            catch (System.Exception)
            {
                // The catalog was being written by another session of the process; the next poll looks again.
                return false;
            }
            finally
            {
                oDatabase.Close();
            }
        }

        private void Poll(object state)
        {
            // One notification at a time; the handler processes the whole queue.
            if (Interlocked.Exchange(ref m_busy, 1) == 1)
                return;
            try
            {
                bool available;
                lock (m_checking)
                    available = m_timer != null && (Galtarix.Ascent.Session.HasBatchFor(m_pid) || CatalogHasBatchFor(m_pid));
                if (available)
                    BatchAvailableEventHandler?.Invoke();
            }
            finally
            {
                Interlocked.Exchange(ref m_busy, 0);
            }
        }
    }
}
