// Stand-in for the native runtime session: login, station connection and the modules' batch queue, kept in the
// batch catalog and batch tables of the suite's database (IKdoLib stand-in), where the custom-module runtime keeps its batches.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml;
using Galtarix.IKdoLib;
using Galtarix.RENLETEC.Configuration;

namespace Galtarix.Ascent
{
    public enum BatchCloseState { Done, Suspended, Error }

    public class Session
    {
        // Batch states of the catalog (KfxDbState), as the custom-module runtime keeps them.
        internal const int StateReady = 2, StateInProgress = 4, StateError = 32, StateCompleted = 64;

        private static readonly object s_lock = new object();
        private readonly string m_lockID = Guid.NewGuid().ToString("B");

        public string ApplicationName { get; set; }
        public int ProcessID { get; set; }
        public string UserID { get; private set; }
        public bool LoggedIn { get; private set; }
        public bool Connected { get; private set; }

        /// <summary>Statements (one a line, "--" starts a comment) that the next connect runs against the database once.</summary>
        public static string ImportFile => Path.Combine(AscentInfo.ServerPath ?? "", "ImportBatches.sql");

        /// <summary>Logs the user in; user security is not enforced by this stand-in.</summary>
        public void Login(string userID, string password)
        {
            UserID = string.IsNullOrEmpty(userID) ? Environment.UserName : userID;
            LoggedIn = true;
        }

        /// <summary>Joins the station to the server; the server folder must exist. Imports waiting batches first.</summary>
        public void Connect()
        {
            if (!LoggedIn)
                throw new System.Runtime.InteropServices.COMException("The session is not logged in.", unchecked((int)0x80004005));
            if (!Directory.Exists(AscentInfo.ServerPath ?? ""))
                throw new System.Runtime.InteropServices.COMException(
                    "The server folder '" + AscentInfo.ServerPath + "' cannot be reached.", unchecked((int)0x80004005));
            // Modules that connect at once take turns, by an OS lock on a file beside it (as the IKdoLib stand-in
            // locks its database), so that the first imports the file and the others find it imported.
            lock (s_lock)
            using (FileStream hold = new FileStream(ImportFile + ".lock", FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite))
            {
                for (bool locked = false; !locked; )
                    try { hold.Lock(0, 1); locked = true; } catch (IOException) { System.Threading.Thread.Sleep(10); }
                if (File.Exists(ImportFile))
                {
                    Use(db =>
                    {
                        // All or nothing, so that a failed import can be mended and run again.
                        db.BeginTransaction();
                        try
                        {
                            foreach (string line in File.ReadAllLines(ImportFile).Select(l => l.Trim()).Where(l => l.Length > 0 && !l.StartsWith("--")))
                                db.Execute(line, false);
                        }
                        catch
                        {
                            db.RollbackTransaction();
                            throw;
                        }
                        db.CommitTransaction();
                        return 0;
                    });
                    File.Delete(ImportFile + ".imported");
                    File.Move(ImportFile, ImportFile + ".imported");
                }
            }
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

        /// <summary>
        /// Works on the suite's database, opened for this call only, so that what other processes wrote
        /// to it is read.
        /// </summary>
        internal static T Use<T>(Func<KdoDatabase, T> work)
        {
            lock (s_lock)
            {
                KdoDatabase db = new KdoDatabaseClass();
                db.Open();
                try
                {
                    return work(db);
                }
                finally
                {
                    db.Close();
                }
            }
        }

        /// <summary>Works on the suite's database in one transaction, which no other process comes between.</summary>
        private static T UseAlone<T>(Func<KdoDatabase, T> work) =>
            Use(db => { db.BeginTransaction(); T result = work(db); db.CommitTransaction(); return result; });

        /// <summary>True when a batch waits in the queue of the module with this process ID.</summary>
        public static bool HasBatchFor(int pid)
        {
            if (string.IsNullOrEmpty(AscentInfo.ServerPath) || !File.Exists(Path.Combine(AscentInfo.ServerPath, "Database", "ACSystem.xml")))
                return false;
            return Use(db => ReadyBatches(db, pid).Any());
        }

        /// <summary>Opens the oldest batch waiting for the module, or returns null.</summary>
        public Batch OpenNextBatch(int pid)
        {
            return UseAlone(db =>
            {
                foreach (int id in ReadyBatches(db, pid))
                    return Open(db, id);
                return null;
            });
        }

        /// <summary>Opens the batch with this ID when it waits for the module, or returns null.</summary>
        public Batch OpenBatch(int batchID, int pid)
        {
            return UseAlone(db => ReadyBatches(db, pid).Contains(batchID) ? Open(db, batchID) : null);
        }

        /// <summary>
        /// Closes the batch: when done it goes to the next queue of its batch class (after the last it is
        /// completed), when suspended it waits in this module's queue again, on error it is marked in error
        /// with the processor's reason (ErrorCode, ErrorText).
        /// </summary>
        public void CloseBatch(Batch batch, int pid, BatchCloseState state)
        {
            batch.Save();
            Use(db =>
            {
                KdoRecordset row = CatalogRow(db, batch.ID);
                if (state == BatchCloseState.Done)
                {
                    int next = NextProcess(db, row.get_FieldValueLong("BatchDefID"), pid);
                    int nextState = next == 0 ? StateCompleted : StateReady, errorCode = 0;
                    string errorText = "";
                    if (next != 0)
                        WorkflowAgents.Run(db, batch.ID, row.get_FieldValueLong("BatchDefID"), pid, ref nextState, ref next, ref errorCode, ref errorText);
                    row.set_FieldValue("ProcessID", next);
                    row.set_FieldValue("State", nextState);
                    row.set_FieldValue("ErrorCode", errorCode);
                    row.set_FieldValue("ErrorText", errorText);
                    if (nextState == StateError)
                        state = BatchCloseState.Error;
                }
                else
                {
                    row.set_FieldValue("State", state == BatchCloseState.Suspended ? StateReady : StateError);
                    row.set_FieldValue("ErrorCode", state == BatchCloseState.Error ? BatchProcessor.E_FAIL : 0);
                    row.set_FieldValue("ErrorText", state == BatchCloseState.Error ? batch.ErrorText ?? "" : "");
                }
                row.set_FieldValue("ContainsErrors", state == BatchCloseState.Error);
                row.set_FieldValue("ActualDocs", db.OpenRecordset("SELECT DocID FROM BatchDocument WHERE BatchID = " + batch.ID).RowCount);
                row.set_FieldValue("ActualPages", db.OpenRecordset("SELECT ImageID FROM BatchPage WHERE BatchID = " + batch.ID).RowCount);
                row.set_FieldValue("LockID", "");
                row.Update();
                return 0;
            });
        }

        private static KdoRecordset CatalogRow(KdoDatabase db, int batchID) =>
            db.OpenRecordset("SELECT * FROM BatchCatalog WHERE ExternalBatchID = " + batchID);

        /// <summary>The batches ready and free in the queue of the process, oldest first.</summary>
        private static List<int> ReadyBatches(KdoDatabase db, int pid)
        {
            var ids = new List<int>();
            KdoRecordset rows = db.OpenRecordset("SELECT * FROM BatchCatalog WHERE ProcessID = " + pid + " ORDER BY ExternalBatchID");
            for (rows.MoveFirst(); !rows.EOF; rows.MoveNext())
                if (rows.get_FieldValueLong("State") == StateReady && rows.get_FieldValueString("LockID") == "")
                    ids.Add(rows.get_FieldValueLong("ExternalBatchID"));
            return ids;
        }

        /// <summary>The process after pid in the queues of the batch class; 0 after the last.</summary>
        private static int NextProcess(KdoDatabase db, int batchDefID, int pid)
        {
            KdoRecordset queues = db.OpenRecordset("SELECT ProcessID FROM BatchDefQueue WHERE BatchDefID = " + batchDefID + " ORDER BY Sequence");
            bool found = false;
            for (queues.MoveFirst(); !queues.EOF; queues.MoveNext())
            {
                if (found)
                    return queues.get_FieldValueLong("ProcessID");
                found = queues.get_FieldValueLong("ProcessID") == pid;
            }
            return 0;
        }

        /// <summary>Locks the batch for this session (in progress at this station) and reads it.</summary>
        private Batch Open(KdoDatabase db, int batchID)
        {
            KdoRecordset row = CatalogRow(db, batchID);
            row.set_FieldValue("LockID", m_lockID);
            row.set_FieldValue("State", StateInProgress);
            row.set_FieldValue("StationID", AscentInfo.StationID ?? "");
            row.Update();
            return new Batch(Read(db, row));
        }

        /// <summary>The batch as the processors read it: its class with form types, documents with pages and values.</summary>
        private static XmlDocument Read(KdoDatabase db, KdoRecordset catalog)
        {
            int batchID = catalog.get_FieldValueLong("ExternalBatchID");
            int batchDefID = catalog.get_FieldValueLong("BatchDefID");
            var xml = new XmlDocument();
            XmlElement batch = Add(xml, "Batch");
            batch.SetAttribute("ID", batchID.ToString());
            batch.SetAttribute("Name", catalog.get_FieldValueString("BatchName"));

            XmlElement batchClass = Add(batch, "BatchClass");
            batchClass.SetAttribute("Name", catalog.get_FieldValueString("ClassName"));
            KdoRecordset def = db.OpenRecordset("SELECT * FROM BatchDef WHERE BatchDefID = " + batchDefID);
            batchClass.SetAttribute("ReleaseScript", def.EOF ? "" : def.get_FieldValueString("ReleaseScript"));
            batchClass.SetAttribute("File", def.EOF ? "" : def.get_FieldValueString("ReleaseSetupFile"));
            var formNames = new Dictionary<int, string>();
            KdoRecordset docDefs = db.OpenRecordset("SELECT * FROM DocumentDef WHERE BatchDefID = " + batchDefID);
            for (docDefs.MoveFirst(); !docDefs.EOF; docDefs.MoveNext())
            {
                KdoRecordset forms = db.OpenRecordset("SELECT * FROM FormDef WHERE DocDefID = " + docDefs.get_FieldValueLong("DocDefID") + " ORDER BY FormDefID");
                for (forms.MoveFirst(); !forms.EOF; forms.MoveNext())
                {
                    XmlElement form = Add(batchClass, "FormType");
                    form.SetAttribute("ID", forms.get_FieldValueLong("FormDefID").ToString());
                    form.SetAttribute("Name", forms.get_FieldValueString("Name"));
                    form.SetAttribute("DocumentClass", docDefs.get_FieldValueString("Name"));
                    form.SetAttribute("RegisterAllPages", Convert.ToBoolean(forms.get_FieldValue("RegisterAllPages")) ? "true" : "false");
                    formNames[forms.get_FieldValueLong("FormDefID")] = forms.get_FieldValueString("Name");
                }
            }
            KdoRecordset fields = db.OpenRecordset("SELECT * FROM UserField WHERE BatchID = " + batchID);
            for (fields.MoveFirst(); !fields.EOF; fields.MoveNext())
                AddValue(batch, "BatchFieldValue", fields);

            KdoRecordset pages = db.OpenRecordset("SELECT * FROM BatchPage WHERE BatchID = " + batchID + " ORDER BY OrderNumber");
            KdoRecordset docs = db.OpenRecordset("SELECT * FROM BatchDocument WHERE BatchID = " + batchID + " ORDER BY OrderNumber");
            for (docs.MoveFirst(); !docs.EOF; docs.MoveNext())
            {
                int docID = docs.get_FieldValueLong("DocID");
                XmlElement doc = Add(batch, "Document");
                doc.SetAttribute("DocID", docID.ToString());
                formNames.TryGetValue(docs.get_FieldValueLong("FormDefID"), out string formName);
                doc.SetAttribute("FormType", formName ?? "");
                if (docs.get_FieldValueString("OcrConvertedFileName") != "")
                    doc.SetAttribute("FullTextFile", docs.get_FieldValueString("OcrConvertedFileName"));
                KdoRecordset values = db.OpenRecordset("SELECT * FROM DocumentCustomStorage WHERE DocID = " + docID);
                for (values.MoveFirst(); !values.EOF; values.MoveNext())
                    doc.SetAttribute(values.get_FieldValueString("Name"), values.get_FieldValueString("Value"));
                KdoRecordset index = db.OpenRecordset("SELECT * FROM BatchField WHERE DocID = " + docID);
                for (index.MoveFirst(); !index.EOF; index.MoveNext())
                    AddValue(doc, "IndexValue", index);
                AddPages(doc, pages, docID);
            }
            AddPages(batch, pages, 0);
            return xml;
        }

        /// <summary>The pages of the document (0: the batch's loose pages).</summary>
        private static void AddPages(XmlElement parent, KdoRecordset pages, int docID)
        {
            for (pages.MoveFirst(); !pages.EOF; pages.MoveNext())
            {
                if (pages.get_FieldValueLong("DocID") != docID)
                    continue;
                XmlElement page = Add(parent, "Page");
                page.SetAttribute("ImageID", pages.get_FieldValueLong("ImageID").ToString());
                page.SetAttribute("ImageFile", pages.get_FieldValueString("ImageFile"));
            }
        }

        private static void AddValue(XmlElement parent, string name, KdoRecordset row)
        {
            XmlElement e = Add(parent, name);
            e.SetAttribute("Name", row.get_FieldValueString("Name"));
            e.SetAttribute("Value", row.get_FieldValueString("Value"));
        }

        private static XmlElement Add(XmlNode parent, string name) =>
            (XmlElement)parent.AppendChild((parent.OwnerDocument ?? (XmlDocument)parent).CreateElement(name));

        // Attributes of a document kept in BatchDocument's own columns or made when it is read.
        private static readonly string[] s_documentColumns = { "DocID", "FormType", "FullTextFile" };

        /// <summary>Writes what the modules changed on the batch's documents: form type, full text file and values.</summary>
        internal static void Save(Batch batch)
        {
            Use(db =>
            {
                foreach (KCDocument document in batch.Documents)
                {
                    int docID = int.Parse(document.Element.GetAttribute("DocID"));
                    KdoRecordset row = db.OpenRecordset("SELECT * FROM BatchDocument WHERE DocID = " + docID);
                    FormType formType = document.FormType;
                    row.set_FieldValue("FormDefID", formType == null ? 0 : int.Parse(formType.Element.GetAttribute("ID")));
                    row.set_FieldValue("OcrConvertedFileName", document.GetValue("FullTextFile"));
                    row.Update();
                    db.Execute("DELETE FROM DocumentCustomStorage WHERE DocID = " + docID, false);
                    KdoRecordset values = db.OpenTable("DocumentCustomStorage");
                    foreach (XmlAttribute a in document.Element.Attributes.Cast<XmlAttribute>().Where(a => !s_documentColumns.Contains(a.Name)))
                    {
                        values.AddNew();
                        values.set_FieldValue("DocID", docID);
                        values.set_FieldValue("Name", a.Name);
                        values.set_FieldValue("Value", a.Value);
                        values.Update();
                    }
                }
                return 0;
            });
        }
    }
}
