// Stand-in for the native AbsDB COM library's batch runtime: the batch catalog and the processes' queues, kept in the suite's database.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Xml;
using Galtarix.IKdoLib;

namespace Galtarix.AbsDB
{
    public enum SEARCHTYPE
    {
        SearchTypeFromClass = 2
    }

    public enum TYPECOLLECT
    {
        TypeCollectAll = 1
    }

    public partial class CAbsLogin
    {
        /// <summary>Whether the sessions of this login report their batch edits.</summary>
        public bool ReportingEnabled { get; set; }

        /// <summary>Writes an error of the application to the trace.</summary>
        public void LogError(int nType, string strSource, int nLine, int nReserved, int nErr1, int nErr2, int nErr3, string strDescription, string strInfo1, string strInfo2)
        {
            Trace.WriteLine(string.Format("{0} {1}({2}) {3} {4} {5}: {6}", nType, strSource, nLine, nErr1, nErr2, nErr3, strDescription));
        }
    }

    public partial class AbsBatchDef
    {
        public string ImageDir { get; set; } = "";
        public string BatchDefGUID { get; set; } = "";

        public AbsFormDefColl GetFormDefColl(SEARCHTYPE eSearchType, TYPECOLLECT eCollType)
        {
            AbsFormDefColl oFormDefs = new AbsFormDefColl();
            foreach (AbsDocumentDef oDocDef in GetDocumentDefColl(2, AbsCollType.ActiveColl))
                oFormDefs.AddRange(oDocDef.GetFormDefColl(2, AbsCollType.ActiveColl));
            return oFormDefs;
        }
    }

    public partial class AbsFormDef
    {
        public int FormDefID { get; set; }
    }

    public partial class AbsDocument
    {
        public int OrderNumber { get; set; }

        /// <summary>The document's releases to some of its export connectors; none are kept here.</summary>
        public IList GetPartialReleaseColl(SEARCHTYPE eSearchType, TYPECOLLECT eCollType)
        {
            return new ArrayList();
        }
    }

    public class AbsDocumentColl : List<AbsDocument>
    {
    }

    /// <summary>A row of the batch catalog.</summary>
    public partial class AbsBatchInfo
    {
        internal readonly AbsOpsSession Session;

        internal AbsBatchInfo(AbsOpsSession oSession, KdoRecordset oRow)
        {
            Session = oSession;
            BatchID = oRow.get_FieldValueLong("ExternalBatchID");
            Read(oRow);
        }

        void Read(KdoRecordset oRow)
        {
            Name = oRow.get_FieldValueString("BatchName");
            BatchClassName = oRow.get_FieldValueString("ClassName");
            BatchDefID = oRow.get_FieldValueLong("BatchDefID");
            Process = oRow.get_FieldValueLong("ProcessID");
            State = oRow.get_FieldValueLong("State");
            Priority = oRow.get_FieldValueLong("Priority");
            User = oRow.get_FieldValueString("StationID");
            ScanStationID = oRow.get_FieldValueString("ScanStationID");
            ScanUserID = oRow.get_FieldValueString("ScanUserID");
            CreateDateTime = Convert.ToDateTime(oRow.get_FieldValue("CreationDate"));
            ContainsErrors = Convert.ToBoolean(oRow.get_FieldValue("ContainsErrors"));
            ActualDocs = oRow.get_FieldValueLong("ActualDocs");
            ActualPages = oRow.get_FieldValueLong("ActualPages");
            BatchFldVal = string.Join("; ", Session.BatchFields(BatchID));
        }

        public int BatchID { get; }
        public string Name { get; private set; }
        public string BatchClassName { get; private set; }
        public int BatchDefID { get; private set; }
        public int Process { get; private set; }
        public int State { get; private set; }
        public int Priority { get; private set; }
        public string User { get; private set; }
        public string ScanStationID { get; private set; }
        public string ScanUserID { get; private set; }
        public DateTime CreateDateTime { get; private set; }
        public bool ContainsErrors { get; private set; }
        public int ActualDocs { get; private set; }
        public int ActualPages { get; private set; }
        /// <summary>The batch's values of its batch fields, "Name=Value" separated by "; ".</summary>
        public string BatchFldVal { get; private set; }

        /// <summary>Reads the catalog row again.</summary>
        public void Refresh()
        {
            KdoRecordset oRow = Session.CatalogRow(BatchID);
            if (oRow.EOF)
                throw new COMException("The batch " + BatchID + " is no longer in the batch catalog.");
            Read(oRow);
        }

        public string GetBatchCustomStringStorage(string strName) => Session.GetCustomStorage(BatchID, strName);
        public void SetBatchCustomStringStorage(string strName, string strValue) => Session.SetCustomStorage(BatchID, strName, strValue);
        public void DelBatchCustomStringStorage(string strName) => Session.SetCustomStorage(BatchID, strName, null);
    }

    /// <summary>A batch that a session has locked: open for its process.</summary>
    public partial class AbsBatch
    {
        internal AbsOpsSession Session;
        readonly Dictionary<string, int> m_oCounters = new Dictionary<string, int>();

        public string BatchImageDir => System.IO.Path.Combine(Session.ServerPath, "Images", ExternalBatchID.ToString("X8"));
        public string BatchOCRDir => System.IO.Path.Combine(BatchImageDir, "OCR");

        /// <summary>The recordsets that the batch's ACData tree keeps open; handed back at close.</summary>
        public Galtarix.AscentCapture.CaptureDataObjectsCom.IKdoRecordsetArray CachedRecordsets { get; set; }

        /// <summary>The session that reports the edits of the batch, when the login reports.</summary>
        public Galtarix.Capture.ReportingCom.Interfaces.IBatchEditSession ReportingEditSession { get; internal set; }

        /// <summary>The batch data: the suite's database, after the caller answered the batch's challenge.</summary>
        public KdoDatabase GetKdoDatabase(int nResponse) => Session.Database;

        public AbsBatchDef GetBatchDef(int nBatchDefID)
        {
            if (BatchDef == null || BatchDef.BatchDefID != nBatchDefID)
                throw new COMException("The batch class " + nBatchDefID + " is not the batch's.");
            return BatchDef;
        }

        public string GetBatchCustomStringStorage(string strName) => Session.GetCustomStorage(ExternalBatchID, strName);
        public void SetBatchCustomStringStorage(string strName, string strValue) => Session.SetCustomStorage(ExternalBatchID, strName, strValue);
        public void DelBatchCustomStringStorage(string strName) => Session.SetCustomStorage(ExternalBatchID, strName, null);

        /// <summary>The documents of the batch, in order.</summary>
        public AbsDocumentColl GetDocumentColl(SEARCHTYPE eSearchType, TYPECOLLECT eCollType)
        {
            AbsDocumentColl oDocuments = new AbsDocumentColl();
            KdoRecordset oRows = Session.Database.OpenRecordset("SELECT * FROM BatchDocument WHERE BatchID = " + ExternalBatchID + " ORDER BY OrderNumber");
            for (oRows.MoveFirst(); !oRows.EOF; oRows.MoveNext())
                oDocuments.Add(new AbsDocument { UniqueID = oRows.get_FieldValueLong("DocID"), OrderNumber = oRows.get_FieldValueLong("OrderNumber"), BatchDocGUID = oRows.get_FieldValueString("BatchDocGUID") });
            return oDocuments;
        }

        /// <summary>The batch totals of the batch class's validation; none are kept here.</summary>
        public IList GetBatchTotalColl(SEARCHTYPE eSearchType, TYPECOLLECT eCollType) => new ArrayList();

        /// <summary>Makes a batch of the same process, locked by the same session.</summary>
        public AbsBatch CreateChildBatch2(AbsBatchDef oBatchDef, string strBatchName, int nProcessID, string strGUID) =>
            Session.CreateBatch2(oBatchDef, strBatchName, nProcessID, strGUID);

        /// <summary>Brings a batch back from a remote site; no remote sites are kept here.</summary>
        public void RecallRemoteBatch()
        {
            throw new COMException("The batch " + ExternalBatchID + " is not at a remote site.");
        }

        /// <summary>The statistics that the batch's sessions added, by counter.</summary>
        public int GetStatistic(string strCounter) => m_oCounters.TryGetValue(strCounter, out int n) ? n : 0;
        void Add(string strCounter, int n) => m_oCounters[strCounter] = GetStatistic(strCounter) + n;

        public void AddFormTypesChanged(int n) => Add("FormTypesChanged", n);
        public void AddPagesDeleted(int n) => Add("PagesDeleted", n);
        public void AddPagesScanned(int n) => Add("PagesScanned", n);
        public void AddDocumentsCreated(int n) => Add("DocumentsCreated", n);
        public void AddDocumentsDeleted(int n) => Add("DocumentsDeleted", n);
        public void AddPagesReplaced(int n) => Add("PagesReplaced", n);
        public void AddCompletedLoosePages(int n) => Add("CompletedLoosePages", n);
        public void AddCompletedDocs(int nFormTypeID, int n) => Add("CompletedDocs" + nFormTypeID, n);
        public void AddCompletedPages(int nFormTypeID, int n) => Add("CompletedPages" + nFormTypeID, n);
        public void AddLoosePageKeystrokes(object eType, int n) => Add("LoosePageKeystrokes" + eType, n);
        public void AddFormTypeKeystrokes(int nFormTypeID, object eType, int n) => Add("FormTypeKeystrokes" + nFormTypeID + eType, n);
    }

    public partial class AbsOpsSession
    {
        // Batch states (KfxDbState) and queues (KfxDbQueue) as the custom-module library passes them.
        const int cm_nStateReady = 2, cm_nStateInProgress = 4, cm_nStateError = 32, cm_nStateCompleted = 64;
        const int cm_nQueueSame = 1, cm_nQueueNext = 2, cm_nQueueException = 3, cm_nQueueForcedException = 4;
        // The queue that takes the batches in error.
        const int cm_nQualityControlProcess = 2;

        KdoDatabase m_oDatabase;
        readonly string m_strLockID = Guid.NewGuid().ToString("B");

        /// <summary>Lets a user without rights work as the support user.</summary>
        public bool SupportUserChanged { get; set; }

        /// <summary>Whether the batches that this session locks report their edits.</summary>
        public bool ReportingEnabled { get; set; }

        internal string ServerPath => Galtarix.RENLETEC.Configuration.AscentInfo.ServerPath;

        /// <summary>The suite's database, which holds the batch catalog and the batch data.</summary>
        internal KdoDatabase Database
        {
            get
            {
                if (m_oDatabase == null)
                {
                    KdoDatabase oDatabase = new KdoDatabaseClass();
                    oDatabase.Open();
                    m_oDatabase = oDatabase;
                }
                return m_oDatabase;
            }
        }

        string Literal(string strTable, string strField, object oValue) => Database.FormatValue(strTable, strField, oValue);

        internal KdoRecordset CatalogRow(int nBatchID) =>
            Database.OpenRecordset("SELECT * FROM BatchCatalog WHERE ExternalBatchID = " + nBatchID);

        /// <summary>
        /// The batches of the catalog: those of a process (nProcessID 0: all) in one of the states
        /// (-1 or 0: any), the most urgent first when bSortOnPriority; a batch-field filter (see
        /// LockNextFltBatch) keeps the batches that match it.
        /// </summary>
        public List<AbsBatchInfo> GetBatchInfoColl(int nStates, int nProcessID, bool bSortOnPriority, bool bUserFilter, string strFilter = "")
        {
            string strSQL = "SELECT * FROM BatchCatalog";
            if (nProcessID != 0)
                strSQL += " WHERE ProcessID = " + nProcessID;
            strSQL += " ORDER BY ExternalBatchID";
            List<AbsBatchInfo> oBatches = new List<AbsBatchInfo>();
            KdoRecordset oRows = Database.OpenRecordset(strSQL);
            for (oRows.MoveFirst(); !oRows.EOF; oRows.MoveNext())
            {
                AbsBatchInfo oInfo = new AbsBatchInfo(this, oRows);
                if ((nStates <= 0 || (oInfo.State & nStates) != 0) && MatchesFilter(oInfo.BatchID, strFilter))
                    oBatches.Add(oInfo);
            }
            // The most urgent (priority 1) first; batches of one priority stay in the order they were made.
            if (bSortOnPriority)
                oBatches = new List<AbsBatchInfo>(System.Linq.Enumerable.OrderBy(oBatches, b => b.Priority));
            return oBatches;
        }

        /// <summary>The batch fields of a batch, "Name=Value".</summary>
        internal List<string> BatchFields(int nBatchID)
        {
            List<string> oFields = new List<string>();
            KdoRecordset oRows = Database.OpenRecordset("SELECT * FROM UserField WHERE BatchID = " + nBatchID);
            for (oRows.MoveFirst(); !oRows.EOF; oRows.MoveNext())
                oFields.Add(oRows.get_FieldValueString("Name") + "=" + oRows.get_FieldValueString("Value"));
            return oFields;
        }

        /// <summary>The values of a batch field in the batches of the catalog.</summary>
        public List<string> GetBatchFieldValues(string strBatchFieldName)
        {
            List<string> oValues = new List<string>();
            KdoRecordset oRows = Database.OpenRecordset("SELECT Value FROM UserField WHERE Name = " + Literal("UserField", "Name", strBatchFieldName));
            for (oRows.MoveFirst(); !oRows.EOF; oRows.MoveNext())
                oValues.Add(oRows.get_FieldValueString("Value"));
            return oValues;
        }

        /// <summary>
        /// A filter is an XML document whose BatchField elements (Name and Value attributes) a batch
        /// must all match; "" lets every batch through.
        /// </summary>
        bool MatchesFilter(int nBatchID, string strFilter)
        {
            if (string.IsNullOrEmpty(strFilter))
                return true;
            XmlDocument oFilter = new XmlDocument();
            oFilter.LoadXml(strFilter);
            foreach (XmlElement oField in oFilter.SelectNodes("//BatchField"))
            {
                KdoRecordset oRows = Database.OpenRecordset("SELECT Value FROM UserField WHERE BatchID = " + nBatchID + " AND Name = " + Literal("UserField", "Name", oField.GetAttribute("Name")));
                if (oRows.EOF || oRows.get_FieldValueString("Value") != oField.GetAttribute("Value"))
                    return false;
            }
            return true;
        }

        /// <summary>Makes a batch of a published batch class in a process's queue, locked by this session.</summary>
        public AbsBatch CreateBatch2(AbsBatchDef oBatchDef, string strBatchName, int nProcessID, string strGUID)
        {
            KdoRecordset oCatalog = Database.OpenTable("BatchCatalog");
            foreach (AbsBatchInfo oInfo in GetBatchInfoColl(0, 0, false, false))
                if (string.Equals(oInfo.Name, strBatchName, StringComparison.OrdinalIgnoreCase))
                    throw new COMException("A batch named " + strBatchName + " already exists.", -2147220734);
            oCatalog.AddNew();
            oCatalog.set_FieldValue("BatchName", strBatchName);
            oCatalog.set_FieldValue("ClassName", oBatchDef.Name);
            oCatalog.set_FieldValue("BatchDefID", oBatchDef.BatchDefID);
            oCatalog.set_FieldValue("ProcessID", nProcessID);
            oCatalog.set_FieldValue("State", cm_nStateInProgress);
            oCatalog.set_FieldValue("StationID", StationID ?? Environment.MachineName);
            oCatalog.set_FieldValue("ScanStationID", StationID ?? Environment.MachineName);
            oCatalog.set_FieldValue("ScanUserID", UserID ?? Environment.UserName);
            oCatalog.set_FieldValue("CreationDate", DateTime.Now);
            oCatalog.set_FieldValue("BatchGUID", string.IsNullOrEmpty(strGUID) ? Guid.NewGuid().ToString("B") : strGUID);
            oCatalog.set_FieldValue("LockID", m_strLockID);
            oCatalog.Update();
            int nBatchID = oCatalog.get_FieldValueLong("ExternalBatchID");

            // The batch data: the batch and the batch fields of its class.
            KdoRecordset oBatch = Database.OpenTable("Batch");
            oBatch.AddNew();
            oBatch.set_FieldValue("BatchID", nBatchID);
            oBatch.set_FieldValue("Name", strBatchName);
            oBatch.set_FieldValue("PublishedBatchDefID", oBatchDef.BatchDefID);
            oBatch.set_FieldValue("ImageDirectory", oBatchDef.ImageDir);
            oBatch.Update();
            KdoRecordset oFields = Database.OpenTable("UserField");
            foreach (AbsUserFldDef oFieldDef in oBatchDef.GetUserFldDefColl(2, AbsCollType.ActiveColl))
            {
                oFields.AddNew();
                oFields.set_FieldValue("BatchID", nBatchID);
                oFields.set_FieldValue("Name", oFieldDef.Name);
                oFields.set_FieldValue("Value", "");
                oFields.Update();
            }
            return Open(nBatchID, oBatchDef);
        }

        AbsBatch Open(int nBatchID, AbsBatchDef oBatchDef)
        {
            KdoRecordset oRow = CatalogRow(nBatchID);
            AbsBatch oBatch = new AbsBatch
            {
                Session = this,
                ExternalBatchID = nBatchID,
                Name = oRow.get_FieldValueString("BatchName"),
                BatchGUID = oRow.get_FieldValueString("BatchGUID"),
                BatchDef = oBatchDef ?? GetPublishedBatchDefs(false).GetPublishedBatchDef(oRow.get_FieldValueString("ClassName")),
            };
            if (ReportingEnabled)
                oBatch.ReportingEditSession = new Galtarix.Capture.ReportingCom.BatchEditSession();
            return oBatch;
        }

        /// <summary>
        /// Locks a batch that no session holds, while it waits in the process's queue (0: any) in one of the states (0: any);
        /// the batch goes in progress. The row is read and written in one transaction, so no other process locks it in between.
        /// </summary>
        AbsBatch Lock(int nBatchID, int nProcessID = 0, int nStates = 0)
        {
            Database.BeginTransaction();
            try
            {
                KdoRecordset oRow = CatalogRow(nBatchID);
                if (oRow.EOF || oRow.get_FieldValueString("LockID") != "" || (nProcessID != 0 && oRow.get_FieldValueLong("ProcessID") != nProcessID)
                    || (nStates > 0 && (oRow.get_FieldValueLong("State") & nStates) == 0))
                    return null;
                oRow.set_FieldValue("LockID", m_strLockID);
                oRow.set_FieldValue("State", cm_nStateInProgress);
                oRow.Update();
            }
            finally
            {
                Database.CommitTransaction();
            }
            return Open(nBatchID, null);
        }

        public AbsBatch LockBatch(AbsBatchInfo oBatchInfo, int nProcessID)
        {
            AbsBatch oBatch = Lock(oBatchInfo.BatchID);
            if (oBatch == null)
                throw new COMException("The batch " + oBatchInfo.Name + " is open in another session.");
            return oBatch;
        }

        /// <summary>Locks the batch with that ID when it waits in the process's queue; else Nothing.</summary>
        public AbsBatch LockBatchWithFilter(int nBatchID, int nProcessID, object oReserved) => Lock(nBatchID, nProcessID);

        /// <summary>Locks the first free batch of the process's queue in one of the states; Nothing when none waits.</summary>
        public AbsBatch LockNextBatch(int nFilterOptions, int nProcessID, int nStates, object oReserved1, object oReserved2) =>
            LockNextFltBatch("", nFilterOptions, nProcessID, nStates, oReserved1, oReserved2);

        /// <summary>As LockNextBatch, among the batches that the batch-field filter lets through.</summary>
        public AbsBatch LockNextFltBatch(string strFilter, int nFilterOptions, int nProcessID, int nStates, object oReserved1, object oReserved2)
        {
            const int nFilterOnProcess = 1, nFilterOnStates = 2, nSortOnPriority = 4;
            int nInStates = (nFilterOptions & nFilterOnStates) != 0 ? nStates : 0, nInProcess = (nFilterOptions & nFilterOnProcess) != 0 ? nProcessID : 0;
            foreach (AbsBatchInfo oInfo in GetBatchInfoColl(nInStates, nInProcess, (nFilterOptions & nSortOnPriority) != 0, true, strFilter))
            {
                // Another process may have locked or moved the batch since the list was read.
                AbsBatch oBatch = Lock(oInfo.BatchID, nInProcess, nInStates);
                if (oBatch != null)
                    return oBatch;
            }
            return null;
        }

        /// <summary>
        /// Releases the batch in a new state, with its document and page counts, and moves it: to the next queue of its batch class
        /// (none left: the batch is completed), to the quality-control queue on an exception, or
        /// leaves it in its queue. On the way to the next queue the batch class's workflow agents choose the state, queue and error.
        /// </summary>
        public void UnlockBatch(AbsBatch oBatch, int nState, int nQueue, int nErrorCode, string strErrorText)
        {
            KdoRecordset oRow = CatalogRow(oBatch.ExternalBatchID);
            int nProcessID = oRow.get_FieldValueLong("ProcessID");
            if (nQueue == cm_nQueueNext)
            {
                int nCurrentProcess = nProcessID;
                nProcessID = NextProcess(oBatch.BatchDef.BatchDefID, nProcessID);
                if (nProcessID == 0)
                    nState = cm_nStateCompleted;
                else
                    RunWorkflowAgents(oBatch, nCurrentProcess, ref nState, ref nProcessID, ref nErrorCode, ref strErrorText);
            }
            else if (nQueue == cm_nQueueException || nQueue == cm_nQueueForcedException)
                nProcessID = cm_nQualityControlProcess;
            oRow.set_FieldValue("ProcessID", nProcessID);
            oRow.set_FieldValue("State", nState);
            oRow.set_FieldValue("ContainsErrors", nState == cm_nStateError);
            oRow.set_FieldValue("ErrorCode", nErrorCode);
            oRow.set_FieldValue("ErrorText", strErrorText ?? "");
            oRow.set_FieldValue("ActualDocs", Database.OpenRecordset("SELECT DocID FROM BatchDocument WHERE BatchID = " + oBatch.ExternalBatchID).RowCount);
            oRow.set_FieldValue("ActualPages", Database.OpenRecordset("SELECT ImageID FROM BatchPage WHERE BatchID = " + oBatch.ExternalBatchID).RowCount);
            oRow.set_FieldValue("LockID", "");
            oRow.Update();
        }

        /// <summary>Closes the batch for the module into the next queue.</summary>
        public void CloseBatch(AbsBatch oBatch, string strModuleID, int nState) =>
            UnlockBatch(oBatch, nState, cm_nQueueNext, 0, "");

        /// <summary>Deletes the batch: its catalog row, its data and its image folder.</summary>
        public void DelBatch(AbsBatch oBatch, int nState, int nErrorCode, string strErrorText)
        {
            string strImages = System.IO.Path.Combine(oBatch.ImageDir, oBatch.ExternalBatchID.ToString("X8"));
            DelBatchRetainImageData(oBatch, nState);
            if (System.IO.Directory.Exists(strImages))
                System.IO.Directory.Delete(strImages, true);
        }

        /// <summary>
        /// Hands the state change of a batch whose class has workflow agents to 010's workflow controller, as the native engine
        /// does. 010 reaches this library through 042, 052 and 008, so it is found by name, in the program's folder.
        /// </summary>
        void RunWorkflowAgents(AbsBatch oBatch, int nCurrentProcess, ref int nState, ref int nProcessID, ref int nErrorCode, ref string strErrorText)
        {
            Type oType = Type.GetType("Galtarix.Capture.ACWFLib.ACWorkflowController, Galtarix.Capture.ACWFLib", false);
            if (oType == null || Database.OpenRecordset("SELECT BatchDefID FROM AsnWorkflowAgent WHERE BatchDefID = " + oBatch.BatchDef.BatchDefID).EOF)
                return;
            KdoRecordset oQueue = Database.OpenRecordset("SELECT Sequence FROM BatchDefQueue WHERE BatchDefID = " + oBatch.BatchDef.BatchDefID + " AND ProcessID = " + nProcessID);
            object[] aArgs = { Database, oBatch.ExternalBatchID, true, nCurrentProcess, false, nState, oQueue.EOF ? 0 : oQueue.get_FieldValueLong("Sequence"), nProcessID,
                               "", "", 0, nErrorCode, strErrorText ?? "", oBatch.CachedRecordsets, oBatch.ReportingEditSession, null, null, null };
            object oController = Activator.CreateInstance(oType);
            using ((IDisposable)oController)
                oType.GetMethod("InvokeWorkflowAgents_v3").Invoke(oController, aArgs);
            nState = (int)aArgs[5];
            nProcessID = (int)aArgs[7];
            nErrorCode = (int)aArgs[11];
            strErrorText = (string)aArgs[12];
        }

        /// <summary>The batch classes published in the suite's database (BatchDef), when the server has one.</summary>
        void AddPublished(AbsPublishedBatchDefs oDefs)
        {
            if (string.IsNullOrEmpty(ServerPath) || !System.IO.File.Exists(System.IO.Path.Combine(ServerPath, "Database", "ACSystem.xml")))
                return;
            KdoRecordset oRows = Database.OpenRecordset("SELECT * FROM BatchDef ORDER BY BatchDefID");
            for (oRows.MoveFirst(); !oRows.EOF; oRows.MoveNext())
            {
                int nID = oRows.get_FieldValueLong("BatchDefID");
                AbsBatchDef oBatchDef = new AbsBatchDef { Name = oRows.get_FieldValueString("Name"), BatchDefID = nID, ImageDir = oRows.get_FieldValueString("ImageDir"),
                                                      BatchDefGUID = oRows.get_FieldValueString("BatchDefGUID"), SiteGUID = oRows.get_FieldValueString("SiteGUID") };
                KdoRecordset oPublished = Database.OpenRecordset("SELECT LastPublished FROM BatchDefPublished WHERE BatchDefID = " + nID);
                if (!oPublished.EOF)
                    oBatchDef.LastPublished = Convert.ToDateTime(oPublished.get_FieldValue("LastPublished"));
                KdoRecordset oFields = Database.OpenRecordset("SELECT Name FROM UserFieldDef WHERE BatchDefID = " + nID);
                for (oFields.MoveFirst(); !oFields.EOF; oFields.MoveNext())
                    oBatchDef.GetUserFldDefColl(2, AbsCollType.ActiveColl).Add(new AbsUserFldDef { Name = oFields.get_FieldValueString("Name") });
                KdoRecordset oDocs = Database.OpenRecordset("SELECT * FROM DocumentDef WHERE BatchDefID = " + nID);
                for (oDocs.MoveFirst(); !oDocs.EOF; oDocs.MoveNext())
                {
                    AbsDocumentDef oDocDef = new AbsDocumentDef { Name = oDocs.get_FieldValueString("Name") };
                    int nDocDefID = oDocs.get_FieldValueLong("DocDefID");
                    KdoRecordset oForms = Database.OpenRecordset("SELECT * FROM FormDef WHERE DocDefID = " + nDocDefID);
                    for (oForms.MoveFirst(); !oForms.EOF; oForms.MoveNext())
                        oDocDef.GetFormDefColl(2, AbsCollType.ActiveColl).Add(new AbsFormDef { Name = oForms.get_FieldValueString("Name"), DocumentDef = oDocDef, FormDefID = oForms.get_FieldValueLong("FormDefID") });
                    KdoRecordset oIndex = Database.OpenRecordset("SELECT Name FROM IndexFieldDef WHERE DocDefID = " + nDocDefID);
                    for (oIndex.MoveFirst(); !oIndex.EOF; oIndex.MoveNext())
                        oBatchDef.GetIndexFieldColl(3, AbsCollType.ActiveColl).Add(new AbsIndexFieldDef { Name = oIndex.get_FieldValueString("Name") });
                    oBatchDef.GetDocumentDefColl(2, AbsCollType.ActiveColl).Add(oDocDef);
                }
                oDefs.Add(oBatchDef);
            }
        }

        /// <summary>The process after nProcessID in the queues of the batch class; 0 after the last.</summary>
        internal int NextProcess(int nBatchDefID, int nProcessID)
        {
            KdoRecordset oQueues = Database.OpenRecordset("SELECT ProcessID FROM BatchDefQueue WHERE BatchDefID = " + nBatchDefID + " ORDER BY Sequence");
            bool bFound = false;
            for (oQueues.MoveFirst(); !oQueues.EOF; oQueues.MoveNext())
            {
                if (bFound)
                    return oQueues.get_FieldValueLong("ProcessID");
                bFound = oQueues.get_FieldValueLong("ProcessID") == nProcessID;
            }
            return 0;
        }

        internal string GetCustomStorage(int nBatchID, string strName)
        {
            KdoRecordset oRows = Database.OpenRecordset("SELECT Value FROM BatchCustomStorage WHERE BatchID = " + nBatchID + " AND Name = " + Literal("BatchCustomStorage", "Name", strName));
            if (oRows.EOF)
                throw new COMException("The batch has no custom storage string " + strName + ".");
            return oRows.get_FieldValueString("Value");
        }

        /// <summary>Sets a custom storage string of the batch; Nothing deletes it.</summary>
        internal void SetCustomStorage(int nBatchID, string strName, string strValue)
        {
            Database.Execute("DELETE FROM BatchCustomStorage WHERE BatchID = " + nBatchID + " AND Name = " + Literal("BatchCustomStorage", "Name", strName), false);
            if (strValue == null)
                return;
            KdoRecordset oRows = Database.OpenTable("BatchCustomStorage");
            oRows.AddNew();
            oRows.set_FieldValue("BatchID", nBatchID);
            oRows.set_FieldValue("Name", strName);
            oRows.set_FieldValue("Value", strValue);
            oRows.Update();
        }
    }
}
