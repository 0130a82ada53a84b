// Stand-in for the native engine's store: the Administration's setup, the published batch classes and the batches,
// kept in the suite's database (IKdoLib stand-in) in the tables that the AbsDB and Ascent stand-ins use (BatchDef,
// DocumentDef, FormDef, IndexFieldDef, FieldDef, BatchDefQueue; BatchCatalog, Batch, BatchDocument, BatchPage, BatchField,
// UserField), plus what only the module API keeps (AdminSetup, BatchDefPublished, UserFieldDef, ApiSetting).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Galtarix.IKdoLib;
using Galtarix.RENLETEC.Configuration;

namespace Galtarix.Kacui
{
    internal static class Catalog
    {
        // Batch states of the catalog (KfxDbState) beyond those the module APIs share.
        internal const int StateCompleted = 0x40;
        // The queue of the transfer to the next site.
        private const int TransferProcessID = 15000;

        private static readonly object s_lock = new object();

        /// <summary>
        /// Works on the suite's database, opened for this call only, so that what other processes wrote is read; none of them
        /// comes between what this call reads and what it writes.
        /// </summary>
        internal static T Use<T>(Func<KdoDatabase, T> work)
        {
            lock (s_lock)
            {
                KdoDatabaseClass db = new KdoDatabaseClass();
                db.Open();
                try
                {
                    using (db.Hold())
                        return work(db);
                }
                finally
                {
                    db.Close();
                }
            }
        }

        private static void Use(Action<KdoDatabase> work) => Use(db => { work(db); return 0; });

        /// <summary>A statement whose values are given as parameters (name, value, name, value, ...).</summary>
        private static KdoCommand Command(KdoDatabase db, string sql, object[] values)
        {
            KdoCommand command = db.GetNewCommand(sql, CommandType.Text);
            for (int i = 0; i < values.Length; i += 2)
                command.AddParameter((string)values[i], values[i + 1]);
            return command;
        }

        private static KdoRecordset Rows(KdoDatabase db, string sql, params object[] values) => Command(db, sql, values).OpenRecordset();

        private static void Run(KdoDatabase db, string sql, params object[] values) => Command(db, sql, values).Execute(false);

        private static IEnumerable<KdoRecordset> Each(KdoRecordset rows)
        {
            for (rows.MoveFirst(); !rows.EOF; rows.MoveNext())
                yield return rows;
        }

        /// <summary>Adds a row; returns the value of its first (key) field, as the engine numbered it.</summary>
        private static object Insert(KdoDatabase db, string table, params object[] values)
        {
            KdoRecordset rows = db.OpenTable(table);
            rows.AddNew();
            for (int i = 0; i < values.Length; i += 2)
                rows.set_FieldValue(values[i], values[i + 1]);
            rows.Update();
            return rows.get_FieldValue(0);
        }

        private static int Key(object value) => Convert.ToInt32(value);

        // ---- The Administration's setup and the published batch classes.

        /// <summary>The setup as the Administration last saved it; new batch classes are numbered after every published one.</summary>
        internal static Store LoadStore()
        {
            return Use(db =>
            {
                var store = new Store();
                KdoRecordset row = Rows(db, "SELECT Definitions FROM AdminSetup WHERE SetupID = 1");
                if (!row.EOF && row.get_FieldValueString("Definitions") != "")
                    Definitions.Load(store, row.get_FieldValueString("Definitions"));
                foreach (KdoRecordset def in Each(Rows(db, "SELECT BatchDefID FROM BatchDef")))
                    store.NextBatchClassID = Math.Max(store.NextBatchClassID, def.get_FieldValueLong("BatchDefID") + 1);
                return store;
            });
        }

        internal static void SaveStore(Store store)
        {
            string xml = Definitions.Save(store);
            Use(db =>
            {
                Run(db, "DELETE FROM AdminSetup WHERE SetupID = 1");
                Insert(db, "AdminSetup", "SetupID", 1, "Definitions", xml);
                // Each batch class also as the setup tables hold it (PublishedBatchDefID 0), where a batch-class export finds it.
                foreach (BatchClassDef c in store.BatchClasses)
                {
                    KdoRecordset row = Rows(db, "SELECT BatchDefID FROM BatchDef WHERE Name = @Name AND PublishedBatchDefID = 0", "Name", c.Name);
                    int id = row.EOF ? store.NextBatchClassID++ : row.get_FieldValueLong("BatchDefID");
                    DeletePublished(db, id);
                    Insert(db, "BatchDef", "BatchDefID", id, "Name", c.Name);
                    foreach (DocumentClassDef d in c.DocumentClasses)
                    {
                        int docDefID = Key(Insert(db, "DocumentDef", "BatchDefID", id, "Name", d.Name));
                        foreach (IndexFieldDef f in d.IndexFields)
                            Insert(db, "IndexFieldDef", "DocDefID", docDefID, "Name", f.Name, "FieldTypeName", f.FieldType?.Name ?? "");
                        foreach (FormTypeDef f in d.FormTypes)
                            Insert(db, "FormDef", "DocDefID", docDefID, "Name", f.Name);
                    }
                    // The field types that its index fields use, once by name among the setup's.
                    foreach (string type in c.DocumentClasses.SelectMany(d => d.IndexFields).Where(f => f.FieldType != null).Select(f => f.FieldType.Name).Distinct())
                        if (Rows(db, "SELECT FieldDefID FROM FieldDef WHERE Name = @Name AND PublishedBatchDefID = 0", "Name", type).EOF)
                            Insert(db, "FieldDef", "Name", type);
                    for (int i = 0; i < c.Queues.Count; i++)
                        Insert(db, "BatchDefQueue", "BatchDefID", id, "Sequence", i + 1, "ProcessID", Convert.ToInt32(c.Queues[i].Settings["ProcessID"]),
                               "Name", c.Queues[i].Name, "UniqueID", Convert.ToString(c.Queues[i].Settings["UniqueID"]));
                }
            });
        }

        /// <summary>
        /// Adds the published batch classes that the setup does not hold (those that another site or a package brought), as the
        /// suite database holds them: their document classes, index fields, form types, batch fields and image folder.
        /// </summary>
        internal static void LoadPublished(Store store)
        {
            Use(db =>
            {
                foreach (KdoRecordset def in Each(Rows(db, "SELECT * FROM BatchDef WHERE PublishedBatchDefID <> 0")))
                {
                    int id = def.get_FieldValueLong("BatchDefID");
                    if (store.BatchClasses.Any(x => x.ID == id))
                        continue;
                    var c = new BatchClassDef { ID = id, Name = def.get_FieldValueString("Name"), Published = true };
                    c.Settings["1161"] = def.get_FieldValueString("ImageDir");
                    foreach (KdoRecordset d in Each(Rows(db, "SELECT * FROM DocumentDef WHERE BatchDefID = @ID", "ID", id)))
                    {
                        var doc = new DocumentClassDef { Name = d.get_FieldValueString("Name") };
                        foreach (KdoRecordset f in Each(Rows(db, "SELECT * FROM IndexFieldDef WHERE DocDefID = @ID", "ID", d.get_FieldValueLong("DocDefID"))))
                            doc.IndexFields.Add(new IndexFieldDef { Name = f.get_FieldValueString("Name"), FieldType = new FieldTypeDef { Name = f.get_FieldValueString("FieldTypeName") } });
                        foreach (KdoRecordset f in Each(Rows(db, "SELECT * FROM FormDef WHERE DocDefID = @ID", "ID", d.get_FieldValueLong("DocDefID"))))
                            doc.FormTypes.Add(new FormTypeDef { Name = f.get_FieldValueString("Name"), DocumentClass = doc });
                        c.DocumentClasses.Add(doc);
                    }
                    foreach (KdoRecordset f in Each(Rows(db, "SELECT * FROM UserFieldDef WHERE BatchDefID = @ID", "ID", id)))
                        c.BatchFields.Add(new IndexFieldDef { Name = f.get_FieldValueString("Name") });
                    store.BatchClasses.Add(c);
                }
            });
        }

        /// <summary>The installation's modules (the queues a batch class can go through).</summary>
        internal static List<Node> Processes()
        {
            return Use(db => Each(Rows(db, "SELECT * FROM Processes WHERE Deleted = false AND PublishedBatchDefID = 0 ORDER BY ProcessID")).Select(p =>
            {
                var node = new Node { Name = p.get_FieldValueString("Name"), Description = p.get_FieldValueString("Description") };
                node.Settings["ProcessID"] = p.get_FieldValueLong("ProcessID");
                node.Settings["UniqueID"] = p.get_FieldValueString("UniqueID");
                return node;
            }).ToList());
        }

        private static void DeletePublished(KdoDatabase db, int id)
        {
            Run(db, "DELETE FROM FormDef WHERE DocDefID IN (SELECT DocDefID FROM DocumentDef WHERE BatchDefID = @ID)", "ID", id);
            Run(db, "DELETE FROM IndexFieldDef WHERE DocDefID IN (SELECT DocDefID FROM DocumentDef WHERE BatchDefID = @ID)", "ID", id);
            foreach (string table in new[] { "DocumentDef", "UserFieldDef", "BatchDefQueue", "BatchDefPublished", "BatchDef", "BatchDefID" })
                Run(db, "DELETE FROM " + table + " WHERE BatchDefID = @ID", "ID", id);
            Run(db, "DELETE FROM Processes WHERE PublishedBatchDefID = @ID", "ID", id);
            Run(db, "DELETE FROM FieldDef WHERE PublishedBatchDefID = @ID", "ID", id);
        }

        /// <summary>Writes the batch class as the runtime reads it: its document classes, form types, fields and queues.</summary>
        internal static void Publish(BatchClassDef c)
        {
            // The class keeps its GUID from its first publishing on; the image folder is the server's unless the class names one.
            if (!c.Settings.ContainsKey("BatchDefGUID"))
                c.Settings["BatchDefGUID"] = Guid.NewGuid().ToString("B").ToUpperInvariant();
            string images = Convert.ToString(ApplicationApi.Setting(c, 1161) ?? "");
            Use(db =>
            {
                DeletePublished(db, c.ID);
                Insert(db, "BatchDef", "BatchDefID", c.ID, "Name", c.Name, "PublishedBatchDefID", c.ID,
                       "ImageDir", images != "" ? images : Path.Combine(AscentInfo.ServerPath ?? "", "Images"),
                       "BatchDefGUID", c.Settings["BatchDefGUID"], "SiteGUID", Rows(db, "SELECT SiteGUID FROM SiteInfo").get_FieldValueString("SiteGUID"));
                Insert(db, "BatchDefID", "BatchDefID", c.ID, "Name", c.Name, "Published", true, "PublishedBatchDefID", c.ID, "BatchDefGUID", c.Settings["BatchDefGUID"]);
                Insert(db, "BatchDefPublished", "BatchDefID", c.ID, "LastPublished", c.PublishTime, "Priority", Convert.ToInt32(ApplicationApi.Setting(c, 1163) ?? 5));
                foreach (DocumentClassDef d in c.DocumentClasses)
                {
                    int docDefID = Key(Insert(db, "DocumentDef", "PublishedBatchDefID", c.ID, "BatchDefID", c.ID, "Name", d.Name));
                    foreach (IndexFieldDef f in d.IndexFields)
                        Insert(db, "IndexFieldDef", "PublishedBatchDefID", c.ID, "DocDefID", docDefID, "Name", f.Name, "FieldTypeName", f.FieldType?.Name ?? "");
                    foreach (FormTypeDef f in d.FormTypes)
                        Insert(db, "FormDef", "PublishedBatchDefID", c.ID, "DocDefID", docDefID, "Name", f.Name);
                    // The release setup of the document class, kept over a new publishing.
                    if (Rows(db, "SELECT RelSetupID FROM ReleaseSetup WHERE BatchClassName = @Class AND DocumentClassName = @Doc", "Class", c.Name, "Doc", d.Name).EOF)
                        Insert(db, "ReleaseSetup", "BatchClassName", c.Name, "DocumentClassName", d.Name);
                }
                // The field types that its index fields use.
                foreach (string type in c.DocumentClasses.SelectMany(d => d.IndexFields).Where(f => f.FieldType != null).Select(f => f.FieldType.Name).Distinct())
                    Insert(db, "FieldDef", "PublishedBatchDefID", c.ID, "Name", type);
                foreach (IndexFieldDef f in c.BatchFields)
                    Insert(db, "UserFieldDef", "BatchDefID", c.ID, "Name", f.Name);
                for (int i = 0; i < c.Queues.Count; i++)
                {
                    Insert(db, "BatchDefQueue", "BatchDefID", c.ID, "Sequence", i + 1, "ProcessID", Convert.ToInt32(c.Queues[i].Settings["ProcessID"]),
                           "Name", c.Queues[i].Name, "UniqueID", Convert.ToString(c.Queues[i].Settings["UniqueID"]));
                    // The class's published copy of the process, which its batches' queues run.
                    KdoRecordset process = Rows(db, "SELECT Custom, Program FROM Processes WHERE ProcessID = @ID", "ID", Convert.ToInt32(c.Queues[i].Settings["ProcessID"]));
                    Insert(db, "Processes", "Name", c.Queues[i].Name, "UniqueID", Convert.ToString(c.Queues[i].Settings["UniqueID"]), "PublishedBatchDefID", c.ID,
                           "OriginalProcessID", Convert.ToInt32(c.Queues[i].Settings["ProcessID"]),
                           "Custom", process.get_FieldValue("Custom"), "Program", process.get_FieldValueString("Program"));
                }
            });
        }

        internal static void Unpublish(BatchClassDef c) => Use(db => DeletePublished(db, c.ID));

        /// <summary>The form types of the published batch class by FormDefID.</summary>
        private static Dictionary<int, FormTypeDef> FormDefs(KdoDatabase db, BatchClassDef c)
        {
            var forms = new Dictionary<int, FormTypeDef>();
            foreach (KdoRecordset d in Each(Rows(db, "SELECT * FROM DocumentDef WHERE BatchDefID = @ID", "ID", c.ID)))
            {
                DocumentClassDef doc = Store.Find(c.DocumentClasses, d.get_FieldValueString("Name"));
                foreach (KdoRecordset f in Each(Rows(db, "SELECT * FROM FormDef WHERE DocDefID = @ID", "ID", d.get_FieldValueLong("DocDefID"))))
                {
                    FormTypeDef form = doc == null ? null : Store.Find(doc.FormTypes, f.get_FieldValueString("Name"));
                    if (form != null)
                        forms[f.get_FieldValueLong("FormDefID")] = form;
                }
            }
            return forms;
        }

        /// <summary>The process after pid in the queues of the batch class (the first for 0 when bFirst); 0 after the last.</summary>
        private static int NextProcess(KdoDatabase db, int batchDefID, int pid, bool first)
        {
            bool found = first;
            foreach (KdoRecordset q in Each(Rows(db, "SELECT ProcessID FROM BatchDefQueue WHERE BatchDefID = @ID ORDER BY Sequence", "ID", batchDefID)))
            {
                if (found)
                    return q.get_FieldValueLong("ProcessID");
                found = q.get_FieldValueLong("ProcessID") == pid;
            }
            return 0;
        }

        // ---- Batches.

        /// <summary>The folder that takes the images of a batch: the batch class's image folder, else the server's.</summary>
        internal static string ImageFolder(BatchData batch)
        {
            string folder = Convert.ToString(ApplicationApi.Setting(batch.BatchClass, 1161) ?? "");
            return Path.Combine(folder != "" ? folder : Path.Combine(AscentInfo.ServerPath ?? "", "Images"), batch.ID.ToString("X8"));
        }

        /// <summary>A default batch name not yet in the catalog: the given one, else it with the lowest free number after it.</summary>
        private static string FreeName(KdoDatabase db, string name)
        {
            string free = name;
            for (int n = 2; !Rows(db, "SELECT ExternalBatchID FROM BatchCatalog WHERE BatchName = @Name", "Name", free).EOF; n++)
                free = name + " (" + n + ")";
            return free;
        }

        /// <summary>
        /// Enters a new batch in the catalog, in the first queue of its batch class, held by the lock; a default name
        /// (bDefaultName) is made free when the batch is entered.
        /// </summary>
        internal static void Create(BatchData batch, string user, string lockID, bool bDefaultName)
        {
            Use(db =>
            {
                if (bDefaultName)
                    batch.Name = FreeName(db, batch.Name);
                if (!Rows(db, "SELECT ExternalBatchID FROM BatchCatalog WHERE BatchName = @Name", "Name", batch.Name).EOF)
                    throw new System.Runtime.InteropServices.COMException("Batch '" + batch.Name + "' already exists.", unchecked((int)0x800A0854));
                batch.ID = Key(Insert(db, "BatchCatalog", "BatchName", batch.Name, "ClassName", batch.BatchClass.Name, "BatchDefID", batch.BatchClass.ID,
                                  "ProcessID", NextProcess(db, batch.BatchClass.ID, 0, true), "State", batch.State, "Priority", batch.Priority,
                                  "StationID", batch.StationID, "ScanStationID", batch.StationID, "ScanUserID", user ?? "",
                                  "CreationDate", batch.CreateTime, "BatchGUID", batch.Guid, "LockID", lockID));
                // What the batch transfer reads of it: its class, creation, origin and where it goes after the transfer queue.
                KdoRecordset site = Rows(db, "SELECT SiteName, SiteGUID FROM SiteInfo");
                Insert(db, "Batch", "BatchID", batch.ID, "Name", batch.Name, "ExternalBatchID", batch.ID, "PublishedBatchDefID", batch.BatchClass.ID,
                       "BatchDefID", batch.BatchClass.ID, "ImageDirectory", ImageFolder(batch), "Priority", batch.Priority, "CreateDateTime", batch.CreateTime,
                       "CreateUserID", user ?? "", "BatchGUID", batch.Guid, "CreationSiteGUID", site.get_FieldValueString("SiteGUID"),
                       "CreationSiteName", site.get_FieldValueString("SiteName"), "NextSiteProcessID", NextProcess(db, batch.BatchClass.ID, TransferProcessID, false),
                       "NextSiteState", Store.StateReady);
            });
        }

        /// <summary>
        /// The batches that wait in the module's queue, where it enters its batches (the first of the batch class), and that no
        /// module holds open; their contents are read when one is opened.
        /// </summary>
        internal static List<BatchData> Available(Store store)
        {
            return Use(db => Each(Rows(db, "SELECT * FROM BatchCatalog WHERE LockID = '' AND State <> @Completed ORDER BY ExternalBatchID", "Completed", StateCompleted))
                .Where(r => r.get_FieldValueLong("ProcessID") == NextProcess(db, r.get_FieldValueLong("BatchDefID"), 0, true)).Select(r => new BatchData
            {
                ID = r.get_FieldValueLong("ExternalBatchID"),
                Name = r.get_FieldValueString("BatchName"),
                BatchClass = ClassOf(store, r),
                State = r.get_FieldValueLong("State"),
                Priority = r.get_FieldValueLong("Priority"),
                StationID = r.get_FieldValueString("StationID"),
                CreateTime = Convert.ToDateTime(r.get_FieldValue("CreationDate")),
                ErrorText = r.get_FieldValueString("ErrorText"),
                Guid = r.get_FieldValueString("BatchGUID"),
            }).ToList());
        }

        private static BatchClassDef ClassOf(Store store, KdoRecordset catalog)
        {
            int id = catalog.get_FieldValueLong("BatchDefID");
            return store.BatchClasses.FirstOrDefault(c => c.ID == id) ?? new BatchClassDef { ID = id, Name = catalog.get_FieldValueString("ClassName") };
        }

        /// <summary>Takes the lock of a batch that no module holds; false when another holds it.</summary>
        internal static bool Lock(int id, string lockID)
        {
            return Use(db =>
            {
                KdoRecordset row = Rows(db, "SELECT * FROM BatchCatalog WHERE ExternalBatchID = @ID", "ID", id);
                if (row.EOF || row.get_FieldValueString("LockID") != "")
                    return false;
                row.set_FieldValue("LockID", lockID);
                row.set_FieldValue("State", Store.StateInProgress);
                row.set_FieldValue("StationID", Environment.MachineName);
                row.Update();
                return true;
            });
        }

        /// <summary>Reads a batch with its batch fields, documents, index values, pages and settings.</summary>
        internal static void Read(BatchData batch)
        {
            Use(db =>
            {
                BatchClassDef c = batch.BatchClass;
                ReadSettings(db, "Batch", batch.ID, batch);
                foreach (KdoRecordset f in Each(Rows(db, "SELECT * FROM UserField WHERE BatchID = @ID", "ID", batch.ID)))
                    batch.BatchFields.Add(Value(c.BatchFields, f));
                Dictionary<int, FormTypeDef> forms = FormDefs(db, c);
                var docs = new Dictionary<int, DocumentData>();
                foreach (KdoRecordset d in Each(Rows(db, "SELECT * FROM BatchDocument WHERE BatchID = @ID ORDER BY OrderNumber", "ID", batch.ID)))
                {
                    var doc = new DocumentData { ID = d.get_FieldValueLong("DocID"), Batch = batch };
                    doc.StoredID = doc.ID;
                    if (forms.TryGetValue(d.get_FieldValueLong("FormDefID"), out doc.FormType))
                        doc.IndexFields.AddRange(doc.FormType.DocumentClass.IndexFields.Select(Store.NewValue));
                    ReadSettings(db, "Document", doc.ID, doc);
                    batch.Documents.Add(doc);
                    docs[doc.ID] = doc;
                }
                foreach (KdoRecordset f in Each(Rows(db, "SELECT * FROM BatchField WHERE BatchID = @ID", "ID", batch.ID)))
                {
                    if (!docs.TryGetValue(f.get_FieldValueLong("DocID"), out DocumentData doc))
                        continue;
                    FieldValue value = Store.Find(doc.IndexFields, f.get_FieldValueString("Name"));
                    if (value == null)
                        doc.IndexFields.Add(value = Value(new List<IndexFieldDef>(), f));
                    value.Value = f.get_FieldValueString("Value");
                }
                string folder = ImageFolder(batch);
                foreach (KdoRecordset p in Each(Rows(db, "SELECT * FROM BatchPage WHERE BatchID = @ID ORDER BY OrderNumber", "ID", batch.ID)))
                {
                    docs.TryGetValue(p.get_FieldValueLong("DocID"), out DocumentData doc);
                    var page = new PageData { ID = p.get_FieldValueLong("ImageID"), Batch = batch, Document = doc, FileName = Path.Combine(folder, p.get_FieldValueString("ImageFile")) };
                    page.StoredID = page.ID;
                    ReadSettings(db, "Page", page.ID, page);
                    (doc == null ? batch.LoosePages : doc.Pages).Add(page);
                }
                batch.NextObjectID = 1 + batch.Documents.Select(d => d.ID).Concat(batch.AllPages.Select(p => p.ID)).DefaultIfEmpty(0).Max();
            });
        }

        /// <summary>A batch field or index field value of a row, under its definition (one of the batch class's when it has it).</summary>
        private static FieldValue Value(List<IndexFieldDef> defs, KdoRecordset row)
        {
            string name = row.get_FieldValueString("Name");
            FieldValue value = Store.NewValue(Store.Find(defs, name) ?? new IndexFieldDef { Name = name });
            value.Value = row.get_FieldValueString("Value");
            return value;
        }

        private static void ReadSettings(KdoDatabase db, string table, int id, Node node)
        {
            foreach (KdoRecordset s in Each(Rows(db, "SELECT * FROM ApiSetting WHERE ObjectTable = @Table AND ObjectID = @ID", "Table", table, "ID", id)))
            {
                if (s.get_FieldValueString("Setting") == "Description")
                    node.Description = s.get_FieldValueString("Value");
                else
                    node.Settings[s.get_FieldValueString("Setting")] = s.get_FieldValueString("Value");
            }
        }

        private static void WriteSettings(KdoDatabase db, string table, int id, Node node)
        {
            Run(db, "DELETE FROM ApiSetting WHERE ObjectTable = @Table AND ObjectID = @ID", "Table", table, "ID", id);
            var values = node.Settings.Where(s => s.Value is IConvertible).Select(s => new KeyValuePair<string, string>(s.Key, Convert.ToString(s.Value, System.Globalization.CultureInfo.InvariantCulture)));
            if (node.Description != "")
                values = values.Concat(new[] { new KeyValuePair<string, string>("Description", node.Description) });
            foreach (KeyValuePair<string, string> s in values)
                Insert(db, "ApiSetting", "ObjectTable", table, "ObjectID", id, "Setting", s.Key, "Value", s.Value);
        }

        /// <summary>
        /// Writes the batch's contents and releases it in the new state: closed (Ready) it goes on to the next queue of its
        /// batch class, completed after the last; suspended or rejected it stays in its queue. On the way to the next queue the
        /// batch class's workflow agents choose the state, queue and error.
        /// </summary>
        internal static void Close(BatchData batch, int state, string errorText)
        {
            Use(db =>
            {
                Write(db, batch);
                KdoRecordset row = Rows(db, "SELECT * FROM BatchCatalog WHERE ExternalBatchID = @ID", "ID", batch.ID);
                if (state == Store.StateReady)
                {
                    int pid = row.get_FieldValueLong("ProcessID"), next = NextProcess(db, batch.BatchClass.ID, pid, false), errorCode = 0;
                    state = next == 0 ? StateCompleted : Store.StateReady;
                    if (next != 0)
                        Galtarix.Ascent.WorkflowAgents.Run(db, batch.ID, batch.BatchClass.ID, pid, ref state, ref next, ref errorCode, ref errorText);
                    row.set_FieldValue("ProcessID", next);
                    row.set_FieldValue("ErrorCode", errorCode);
                }
                row.set_FieldValue("BatchName", batch.Name);
                row.set_FieldValue("State", state);
                row.set_FieldValue("Priority", batch.Priority);
                row.set_FieldValue("ContainsErrors", state == Store.StateError);
                row.set_FieldValue("ErrorText", errorText);
                row.set_FieldValue("ActualDocs", batch.Documents.Count);
                row.set_FieldValue("ActualPages", batch.AllPages.Count());
                row.set_FieldValue("LockID", "");
                row.Update();
            });
        }

        private static void Write(KdoDatabase db, BatchData batch)
        {
            foreach (int docID in Each(Rows(db, "SELECT DocID FROM BatchDocument WHERE BatchID = @ID", "ID", batch.ID)).Select(d => d.get_FieldValueLong("DocID")).ToList())
                Run(db, "DELETE FROM ApiSetting WHERE ObjectTable = 'Document' AND ObjectID = @ID", "ID", docID);
            foreach (int imageID in Each(Rows(db, "SELECT ImageID FROM BatchPage WHERE BatchID = @ID", "ID", batch.ID)).Select(p => p.get_FieldValueLong("ImageID")).ToList())
                Run(db, "DELETE FROM ApiSetting WHERE ObjectTable = 'Page' AND ObjectID = @ID", "ID", imageID);
            foreach (string table in new[] { "BatchField", "BatchPage", "BatchDocument", "UserField" })
                Run(db, "DELETE FROM " + table + " WHERE BatchID = @ID", "ID", batch.ID);
            Run(db, "UPDATE Batch SET Name = @Name WHERE BatchID = @ID", "Name", batch.Name, "ID", batch.ID);
            WriteSettings(db, "Batch", batch.ID, batch);
            foreach (FieldValue f in batch.BatchFields)
                Insert(db, "UserField", "BatchID", batch.ID, "Name", f.Name, "Value", f.Value);
            Dictionary<FormTypeDef, int> forms = FormDefs(db, batch.BatchClass).ToDictionary(f => f.Value, f => f.Key);
            for (int i = 0; i < batch.Documents.Count; i++)
            {
                DocumentData doc = batch.Documents[i];
                int formDefID = doc.FormType != null && forms.TryGetValue(doc.FormType, out int id) ? id : 0;
                doc.StoredID = Key(doc.StoredID != 0
                    ? Insert(db, "BatchDocument", "DocID", doc.StoredID, "BatchID", batch.ID, "OrderNumber", i + 1, "FormDefID", formDefID)
                    : Insert(db, "BatchDocument", "BatchID", batch.ID, "OrderNumber", i + 1, "FormDefID", formDefID));
                WriteSettings(db, "Document", doc.StoredID, doc);
                foreach (FieldValue f in doc.IndexFields)
                    Insert(db, "BatchField", "BatchID", batch.ID, "DocID", doc.StoredID, "Name", f.Name, "Value", f.Value);
                WritePages(db, batch, doc.Pages, doc.StoredID);
            }
            WritePages(db, batch, batch.LoosePages, 0);
        }

        private static void WritePages(KdoDatabase db, BatchData batch, List<PageData> pages, int docID)
        {
            for (int i = 0; i < pages.Count; i++)
            {
                PageData page = pages[i];
                string file = Path.GetFileName(page.FileName);
                page.StoredID = Key(page.StoredID != 0
                    ? Insert(db, "BatchPage", "ImageID", page.StoredID, "BatchID", batch.ID, "DocID", docID, "OrderNumber", i + 1, "ImageFile", file, "Extension", Path.GetExtension(file).TrimStart('.'))
                    : Insert(db, "BatchPage", "BatchID", batch.ID, "DocID", docID, "OrderNumber", i + 1, "ImageFile", file, "Extension", Path.GetExtension(file).TrimStart('.')));
                WriteSettings(db, "Page", page.StoredID, page);
            }
        }

        /// <summary>Deletes the batch: its catalog row, its data and its settings.</summary>
        internal static void Delete(BatchData batch)
        {
            batch.Documents.Clear();
            batch.LoosePages.Clear();
            batch.BatchFields.Clear();
            batch.Settings.Clear();
            batch.Description = "";
            Use(db =>
            {
                Write(db, batch);
                Run(db, "DELETE FROM Batch WHERE BatchID = @ID", "ID", batch.ID);
                Run(db, "DELETE FROM BatchCatalog WHERE ExternalBatchID = @ID", "ID", batch.ID);
            });
        }
    }
}
