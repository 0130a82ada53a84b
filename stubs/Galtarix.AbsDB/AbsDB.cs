// Stand-in for the native AbsDB COM library: sessions, batch classes, batches and documents held in memory.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace Galtarix.AbsDB
{
    public enum AbsCollType
    {
        ActiveColl = 1,
        AbsCollNames = 2,
        allDocs = 3,
        allObjects = 4
    }

    public partial class AbsSiteInfo
    {
        public int SiteID { get; set; }
    }

    public class AbsSession
    {
        public AbsSiteInfo SiteInfo { get; set; }
        public string StationID { get; set; }
        public string UserID { get; set; }
        public string UserName { get; set; }
        public string UserDescription { get; set; }
    }

    public partial class AbsAdminSession : AbsSession
    {
    }

    public partial class AbsOpsSession : AbsSession
    {
        /// <summary>The patch codes (KIPATCH* bits) of the batch separator sheet.</summary>
        public short BatchSepCode { get; set; }

        public AbsPublishedBatchDefs GetPublishedBatchDefs(bool bRefresh)
        {
            AbsPublishedBatchDefs oDefs = AbsPublishedBatchDefs.Load();
            AddPublished(oDefs);
            return oDefs;
        }

        readonly AbsProcessColl m_oProcesses = new AbsProcessColl();
        int m_nSequenceNumber;
        int m_nTransactionDepth;

        /// <summary>The process (queue) this session works for.</summary>
        public int ProcessID { get; set; }

        public AbsProcessColl GetProcessColl(int nSearchType, AbsCollType eCollType)
        {
            return m_oProcesses;
        }

        /// <summary>Each call hands out the next number of this session's station.</summary>
        public int GetNextSequenceNumber()
        {
            return ++m_nSequenceNumber;
        }

        public void BeginTransaction()
        {
            m_nTransactionDepth++;
        }

        public void EndTransaction()
        {
            if (m_nTransactionDepth == 0)
                throw new COMException("No transaction is open.");
            m_nTransactionDepth--;
        }

        /// <summary>Writes to the objects in memory take effect at once, so there is nothing to undo.</summary>
        public void CancelTransaction()
        {
            if (m_nTransactionDepth == 0)
                throw new COMException("No transaction is open.");
            m_nTransactionDepth--;
        }
    }

    public class AbsProcess
    {
        public int ProcessID { get; set; }
        public string Name { get; set; }
    }

    public class AbsProcessColl : List<AbsProcess>
    {
    }

    public class AbsUserFldDef
    {
        public bool Required { get; set; }
        public string DefaultValMacro { get; set; } = string.Empty;
        public AbsFieldDef FieldDef { get; set; } = new AbsFieldDef();

        public string Name { get; set; }
        public short Type { get; set; }
    }

    public class AbsUserFldDefColl : List<AbsUserFldDef>
    {
    }

    public partial class AbsBatchDef
    {
        readonly AbsUserFldDefColl m_oUserFldDefs = new AbsUserFldDefColl();
        readonly AbsIndexFieldColl m_oIndexFields = new AbsIndexFieldColl();
        readonly AbsDocumentDefColl m_oDocumentDefs = new AbsDocumentDefColl();

        public string Name { get; set; }
        public int BatchDefID { get; set; }
        public DateTime LastPublished { get; set; }
        public AbsAutoDocSep_IDOpt AutoDocSep_IDOpt { get; } = new AbsAutoDocSep_IDOpt();

        public AbsIndexFieldColl GetIndexFieldColl(int nSearchType, AbsCollType eCollType)
        {
            return m_oIndexFields;
        }

        public AbsDocumentDefColl GetDocumentDefColl(int nSearchType, AbsCollType eCollType)
        {
            return m_oDocumentDefs;
        }

        public AbsUserFldDefColl GetUserFldDefColl(int nSearchType, AbsCollType eCollType)
        {
            return m_oUserFldDefs;
        }
    }

    public class AbsUserField
    {
        public string Name { get; set; }
        public short Type { get; set; }
        public string Value { get; set; }
    }

    public class AbsUserFieldColl : List<AbsUserField>
    {
    }

    /// <summary>One archived statistics record: who worked on the batch in which process.</summary>
    public class AbsStatistics
    {
        public int ProcessID { get; set; }
        public string UserID { get; set; }
        public string StationID { get; set; }
    }

    public class AbsStatisticsColl : List<AbsStatistics>
    {
    }

    public partial class AbsBatch
    {
        readonly AbsUserFieldColl m_oUserFields = new AbsUserFieldColl();
        readonly AbsStatisticsColl m_oStatistics = new AbsStatisticsColl();

        public AbsBatchDef BatchDef { get; set; }
        public int ExternalBatchID { get; set; }
        public string Name { get; set; }
        public string Description { get; set; }
        public string BatchReferenceID { get; set; }
        public string BatchGUID { get; set; }
        public string CreateUserID { get; set; }
        public DateTime CreateDateTime { get; set; }
        public int ActualDocs { get; set; }

        public AbsUserFieldColl GetUserFieldColl(int nSearchType, AbsCollType eCollType)
        {
            return m_oUserFields;
        }

        public AbsStatisticsColl GetArchivedStatistics(int nSearchType, AbsCollType eCollType)
        {
            return m_oStatistics;
        }
    }

    public class AbsDocumentDef
    {
        readonly AbsFormDefColl m_oFormDefs = new AbsFormDefColl();

        public string Name { get; set; }

        public AbsFormDefColl GetFormDefColl(int nSearchType, AbsCollType eCollType)
        {
            return m_oFormDefs;
        }
    }

    public partial class AbsFormDef
    {
        public string Name { get; set; }
        public AbsDocumentDef DocumentDef { get; set; }
    }

    /// <summary>A table (multi-row) index field group.</summary>
    public class AbsTable
    {
    }

    public class AbsField
    {
        public string Name { get; set; }
        public short Type { get; set; }
        public string Value { get; set; }
        /// <summary>The table that the field belongs to, Nothing for a plain index field.</summary>
        public AbsTable Table { get; set; }

        public AbsTable GetTable()
        {
            return Table;
        }
    }

    public class AbsFieldColl : List<AbsField>
    {
    }

    public class AbsPage
    {
        public string OriginalFileName { get; set; }
        public string Extension { get; set; }
        public string EndorserString { get; set; }
        public int ImageAddress { get; set; }
        public int RollNumber { get; set; }
    }

    public class AbsPageColl : List<AbsPage>
    {
    }

    public class AbsDocumentCustomStringStorage
    {
        public string Name { get; set; }
        public string Value { get; set; }
    }

    public partial class AbsDocument
    {
        readonly AbsFieldColl m_oFields = new AbsFieldColl();
        readonly AbsPageColl m_oPages = new AbsPageColl();
        readonly Dictionary<string, string> m_oProperties = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        readonly Dictionary<string, AbsDocumentCustomStringStorage> m_oStorage = new Dictionary<string, AbsDocumentCustomStringStorage>();

        public int UniqueID { get; set; }
        public string BatchDocGUID { get; set; }
        public DateTime CreateDateTime { get; set; }
        public AbsFormDef FormDef { get; set; }

        public AbsFieldColl GetFieldColl(int nSearchType, AbsCollType eCollType)
        {
            return m_oFields;
        }

        public AbsPageColl GetPageColl(int nSearchType, AbsCollType eCollType)
        {
            return m_oPages;
        }

        /// <summary>A property that an application (by its unique ID) stored on the document.</summary>
        public string GetDocumentProperty(string strUniqueID, string strName)
        {
            string strValue;
            if (!m_oProperties.TryGetValue(strUniqueID + "\\" + strName, out strValue))
                throw new COMException("The document property " + strName + " does not exist.");
            return strValue;
        }

        public void SetDocumentProperty(string strUniqueID, string strName, string strValue)
        {
            m_oProperties[strUniqueID + "\\" + strName] = strValue;
        }

        public AbsDocumentCustomStringStorage GetDocumentCustomStringStorageFromName(string strName)
        {
            AbsDocumentCustomStringStorage oStorage;
            m_oStorage.TryGetValue(strName, out oStorage);
            return oStorage;
        }

        public void SetDocumentCustomStringStorage(string strName, string strValue)
        {
            m_oStorage[strName] = new AbsDocumentCustomStringStorage { Name = strName, Value = strValue };
        }
    }
}
