// Stand-in for the native runtime session: login, station connection and the modules' batch queue,
// kept as one XML file per batch under <ServerPath>\Batches (AscentInfo.ServerPath).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml;
using Galtarix.RENLETEC.Configuration;

namespace Galtarix.Ascent
{
    public enum BatchCloseState { Done, Suspended, Error }

    public class Session
    {
        private static readonly object s_lock = new object();

        public string ApplicationName { get; set; }
        public int ProcessID { get; set; }
        public string UserID { get; private set; }
        public bool LoggedIn { get; private set; }
        public bool Connected { get; private set; }

        /// <summary>Folder that holds the queue. Every module of this machine reads the same folder.</summary>
        public static string BatchFolder => Path.Combine(AscentInfo.ServerPath ?? "", "Batches");

        /// <summary>Logs the user in; user security is not enforced by this stand-in.</summary>
        public void Login(string userID, string password)
        {
            UserID = string.IsNullOrEmpty(userID) ? Environment.UserName : userID;
            LoggedIn = true;
        }

        /// <summary>Joins the station to the server; the server folder must exist.</summary>
        public void Connect()
        {
            if (!LoggedIn)
                throw new System.Runtime.InteropServices.COMException("The session is not logged in.", unchecked((int)0x80004005));
            if (!Directory.Exists(AscentInfo.ServerPath ?? ""))
                throw new System.Runtime.InteropServices.COMException(
                    "The server folder '" + AscentInfo.ServerPath + "' cannot be reached.", unchecked((int)0x80004005));
            Directory.CreateDirectory(BatchFolder);
            Connected = true;
        }

        /// <summary>Appends the message to the server's error log.</summary>
        public void LogError(int errorCode, string message)
        {
            string folder = AscentInfo.ServerPath;
            if (string.IsNullOrEmpty(folder) || !Directory.Exists(folder))
                return;
            lock (s_lock)
                File.AppendAllText(Path.Combine(folder, "err.log"), string.Format("{0:s}\t{1}\t{2}\t{3}\t{4}{5}",
                    DateTime.Now, ApplicationName, ProcessID, errorCode, message, Environment.NewLine));
        }

        /// <summary>True when a batch waits in the queue of the module with this process ID.</summary>
        public static bool HasBatchFor(int pid)
        {
            lock (s_lock)
                return ReadyFiles(pid).Any();
        }

        /// <summary>Opens the oldest batch waiting for the module, or returns null.</summary>
        public Batch OpenNextBatch(int pid)
        {
            lock (s_lock)
            {
                foreach (string file in ReadyFiles(pid))
                    return Open(file);
                return null;
            }
        }

        /// <summary>Opens the batch with this ID when it waits for the module, or returns null.</summary>
        public Batch OpenBatch(int batchID, int pid)
        {
            lock (s_lock)
            {
                string file = Path.Combine(BatchFolder, batchID + ".xml");
                return ReadyFiles(pid).Contains(file) ? Open(file) : null;
            }
        }

        /// <summary>
        /// Closes the batch: when done it goes to the next module of its batch class (or is finished),
        /// when suspended it waits in this module's queue again, on error it is marked in error.
        /// </summary>
        public void CloseBatch(Batch batch, int pid, BatchCloseState state)
        {
            lock (s_lock)
            {
                XmlElement e = batch.Element;
                if (state == BatchCloseState.Suspended)
                {
                    e.SetAttribute("State", "Ready");
                }
                else if (state == BatchCloseState.Done)
                {
                    List<string> modules = e.GetAttribute("Modules").Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries).ToList();
                    int i = modules.IndexOf(pid.ToString());
                    string next = i >= 0 && i + 1 < modules.Count ? modules[i + 1] : "0";
                    e.SetAttribute("QueuePid", next);
                    e.SetAttribute("State", next == "0" ? "Finished" : "Ready");
                }
                else
                {
                    e.SetAttribute("State", "Error");
                }
                e.RemoveAttribute("Station");
                batch.Save();
            }
        }

        private Batch Open(string file)
        {
            var xml = new XmlDocument();
            xml.Load(file);
            var batch = new Batch(xml, file);
            batch.Element.SetAttribute("State", "InProgress");
            batch.Element.SetAttribute("Station", AscentInfo.StationID);
            batch.Save();
            return batch;
        }

        private static IEnumerable<string> ReadyFiles(int pid)
        {
            if (!Directory.Exists(BatchFolder))
                return Enumerable.Empty<string>();
            return Directory.GetFiles(BatchFolder, "*.xml")
                .Select(f => new { File = f, Xml = LoadRoot(f) })
                .Where(b => b.Xml != null && b.Xml.GetAttribute("QueuePid") == pid.ToString() && b.Xml.GetAttribute("State") == "Ready")
                .OrderBy(b => int.TryParse(b.Xml.GetAttribute("ID"), out int id) ? id : int.MaxValue)
                .Select(b => b.File)
                .ToList();
        }

        private static XmlElement LoadRoot(string file)
        {
            try
            {
                var xml = new XmlDocument();
                xml.Load(file);
                return xml.DocumentElement;
            }
            catch (XmlException)
            {
                return null;
            }
        }
    }
}
