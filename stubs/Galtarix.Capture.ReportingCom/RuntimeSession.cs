// Stand-in for the native reporting library's runtime session: a closed batch session keeps its state, fields, pages and documents in memory.
using System;
using System.Collections.Generic;

namespace Galtarix.Capture.ReportingCom.Interfaces
{
    /// <summary>The state a batch is reported in (the batch states' bits).</summary>
    public enum BatchState
    {
        Ready = 2,
        InProgress = 4,
        Suspended = 8,
        Error = 32,
        Completed = 64,
        Reserved = 128,
        InProgress2 = 512
    }

    /// <summary>An index field of a reported document.</summary>
    public interface IIndexField
    {
        string Name { get; }
        string Value { get; }
        int KeyStrokes { get; set; }
        int RowId { get; set; }
        int Confidence { get; set; }
        int ConfidentCharacters { get; set; }
    }

    /// <summary>A reported document.</summary>
    public interface IDocument
    {
        string Id { get; }
        bool IsCompleted { get; set; }
        string FormTypeName { get; set; }
        string DocumentClassName { get; set; }
        int FormIdConfidence { get; set; }
        bool IsFormIdConfident { get; set; }
        IIndexField AddField(string strName, string strValue);
        void AddPage(string strPageGUID);
    }
}

namespace Galtarix.Capture.ReportingCom
{
    using Galtarix.Capture.ReportingCom.Interfaces;

    public partial class SessionInfo
    {
        /// <summary>Whether the system reports at all (set once for the process).</summary>
        public static bool Enabled = true;
        public bool ReportingEnabled => Enabled;
    }

    public class BatchInfo
    {
        public string Id { get; set; } = "";
        public string Name { get; set; } = "";
        public string Description { get; set; } = "";
        public string ClassName { get; set; } = "";
        public string ClassDescription { get; set; } = "";
        public int Priority { get; set; }
    }

    public class BatchFieldCollection
    {
        public readonly Dictionary<string, string> Fields = new Dictionary<string, string>();
        public void AddBatchField(string strName, string strValue) => Fields[strName] = strValue;
    }

    public class IndexField : IIndexField
    {
        public string Name { get; set; }
        public string Value { get; set; }
        public int KeyStrokes { get; set; }
        public int RowId { get; set; }
        public int Confidence { get; set; }
        public int ConfidentCharacters { get; set; }
    }

    public class Document : IDocument
    {
        public string Id { get; set; }
        public bool IsCompleted { get; set; }
        public string FormTypeName { get; set; } = "";
        public string DocumentClassName { get; set; } = "";
        public int FormIdConfidence { get; set; }
        public bool IsFormIdConfident { get; set; }
        public readonly List<IIndexField> Fields = new List<IIndexField>();
        public readonly List<string> Pages = new List<string>();

        public IIndexField AddField(string strName, string strValue)
        {
            var oField = new IndexField { Name = strName, Value = strValue };
            Fields.Add(oField);
            return oField;
        }

        public void AddPage(string strPageGUID) => Pages.Add(strPageGUID);
    }

    public class DocumentCollection : List<IDocument>
    {
        public IDocument AddDocument(string strDocGUID)
        {
            var oDoc = new Document { Id = strDocGUID };
            Add(oDoc);
            return oDoc;
        }
    }

    /// <summary>A batch as it was reported when its session closed.</summary>
    public class BatchReport
    {
        public SessionInfo Session;
        public BatchInfo Batch;
        public BatchState State;
        public BatchFieldCollection BatchFields;
        public PageCollection Pages;
        public DocumentCollection Documents;
        public BatchEditSession Edits;
    }

    public class BatchSession
    {
        readonly RuntimeSession m_oRuntime;
        readonly BatchInfo m_oBatch;
        BatchEditSession m_oEdits;

        internal BatchSession(RuntimeSession oRuntime, BatchInfo oBatch)
        {
            m_oRuntime = oRuntime;
            m_oBatch = oBatch;
        }

        public IBatchEditSession GetEditSession() => m_oEdits ?? (m_oEdits = new BatchEditSession());

        public void Close(BatchState eState, BatchFieldCollection oBatchFields, PageCollection oPages, DocumentCollection oDocuments)
        {
            var oReport = new BatchReport { Session = m_oRuntime.Session, Batch = m_oBatch, State = eState, BatchFields = oBatchFields, Pages = oPages, Documents = oDocuments, Edits = m_oEdits };
            lock (RuntimeSession.Reports)
                RuntimeSession.Reports.Add(oReport);
        }
    }

    public class RuntimeSession
    {
        /// <summary>Every batch reported in this process, oldest first.</summary>
        public static readonly List<BatchReport> Reports = new List<BatchReport>();

        internal SessionInfo Session;

        public void OpenSession(SessionInfo oSessionInfo) => Session = oSessionInfo;

        public BatchSession OpenBatch(BatchInfo oBatchInfo)
        {
            if (Session == null)
                throw new InvalidOperationException("The runtime session is not open.");
            return new BatchSession(this, oBatchInfo);
        }

        public void CloseSession() => Session = null;
    }
}
