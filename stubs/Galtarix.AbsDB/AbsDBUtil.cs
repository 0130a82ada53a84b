// Stand-in for the native AbsDB COM library: what the database utility (003) calls: site record, batch info, release setups, session state.
using System.Collections.Generic;
using Galtarix.IKdoLib;

namespace Galtarix.AbsDB
{
    /// <summary>Which definition of a batch's class is read: the one the batch runs with.</summary>
    public enum AbsBatchDefVersion
    {
        RBatchDef = 1
    }

    /// <summary>What a lock on a batch is for.</summary>
    public enum AbsBatchLockFlags
    {
        capBatchProperties = 1
    }

    public partial class AbsSiteInfo
    {
        /// <summary>Writes this site into the SiteInfo table: its one row is replaced.</summary>
        public void Update()
        {
            KdoDatabase oDatabase = new KdoDatabaseClass();
            oDatabase.Open();
            try
            {
                oDatabase.Execute("DELETE FROM SiteInfo", false);
                KdoRecordset oRow = oDatabase.OpenTableForInsert("SiteInfo");
                oRow.AddNew();
                oRow.set_FieldValue("SiteID", SiteID);
                oRow.set_FieldValue("SiteName", SiteName ?? "");
                oRow.set_FieldValue("SiteGUID", SiteGUID ?? "");
                oRow.Update();
            }
            finally
            {
                oDatabase.Close();
            }
        }

        public void InitSiteRecord(short nSiteID, string strSiteName, string strSiteGUID)
        {
            SiteID = nSiteID;
            SiteName = strSiteName;
            SiteGUID = strSiteGUID;
            Update();
        }
    }

    public partial class AbsBatchInfo
    {
        /// <summary>The release version of the batch's class.</summary>
        public int RelVersion
        {
            get
            {
                KdoRecordset oRow = Session.Database.OpenRecordset("SELECT RelVersion FROM BatchDef WHERE BatchDefID = " + BatchDefID);
                return oRow.EOF ? 0 : oRow.get_FieldValueLong("RelVersion");
            }
        }
    }

    public partial class AbsOpsSession
    {
        /// <summary>Lets the session write to the batch class a batch uses.</summary>
        public bool AllowBatchClassUpdates { get; set; }

        public bool InTransaction()
        {
            return m_nTransactionDepth > 0;
        }

        /// <summary>The batch of the catalog with that ID; Nothing when there is none.</summary>
        public AbsBatchInfo GetBatchInfo(int nBatchID)
        {
            KdoRecordset oRow = CatalogRow(nBatchID);
            return oRow.EOF ? null : new AbsBatchInfo(this, oRow);
        }

        /// <summary>The next unique document ID: that of the shared series that gives documents their unique IDs.</summary>
        public int UniqueDocID
        {
            get
            {
                KdoRecordset oRow = Database.OpenRecordset("SELECT NextID FROM AutoNumber WHERE Type = " + (int)AutoNumberType.ACS + " AND ColumnName = ''");
                return oRow.EOF ? 1 : oRow.get_FieldValueLong("NextID");
            }
            set { Database.SetNextSharedAutoNumber("NextID", AutoNumberType.ACS, value); }
        }

        public void CloseBatchCatDb()
        {
            if (m_oDatabase != null)
                m_oDatabase.Close();
            m_oDatabase = null;
        }
    }

    /// <summary>How a document class of a batch class is released, a row of the ReleaseSetup table; each change is written at once.</summary>
    public class AbsReleaseSetup
    {
        readonly KdoDatabase m_oDatabase;
        readonly int m_nRelSetupID;

        internal AbsReleaseSetup(KdoDatabase oDatabase, int nRelSetupID)
        {
            m_oDatabase = oDatabase;
            m_nRelSetupID = nRelSetupID;
        }

        string Get(string strField)
        {
            return m_oDatabase.OpenRecordset("SELECT " + strField + " FROM ReleaseSetup WHERE RelSetupID = " + m_nRelSetupID).get_FieldValueString(strField);
        }

        void Set(string strField, string strValue)
        {
            KdoRecordset oRow = m_oDatabase.OpenRecordset("SELECT * FROM ReleaseSetup WHERE RelSetupID = " + m_nRelSetupID);
            oRow.Edit();
            oRow.set_FieldValue(strField, strValue ?? "");
            oRow.Update();
        }

        public string ConnectString { get => Get("ConnectString"); set => Set("ConnectString", value); }
        public string ReleaseDir { get => Get("ReleaseDir"); set => Set("ReleaseDir", value); }
        public string TextFileDir { get => Get("TextFileDir"); set => Set("TextFileDir", value); }
        public string GaltarixPDFDir { get => Get("GaltarixPDFDir"); set => Set("GaltarixPDFDir", value); }
    }

    public partial class AbsBatchDef
    {
        /// <summary>The release setups of a document class of this batch class.</summary>
        public List<AbsReleaseSetup> GetReleaseSetupCollFromDocDef(AbsDocumentDef oDocumentDef, AbsBatchDefVersion eVersion, AbsCollType eCollType)
        {
            KdoDatabase oDatabase = new KdoDatabaseClass();
            oDatabase.Open();
            List<AbsReleaseSetup> oSetups = new List<AbsReleaseSetup>();
            KdoRecordset oRows = oDatabase.OpenRecordset("SELECT RelSetupID FROM ReleaseSetup WHERE BatchClassName = " + oDatabase.FormatValue("ReleaseSetup", "BatchClassName", Name)
                + " AND DocumentClassName = " + oDatabase.FormatValue("ReleaseSetup", "DocumentClassName", oDocumentDef.Name));
            for (; !oRows.EOF; oRows.MoveNext())
                oSetups.Add(new AbsReleaseSetup(oDatabase, oRows.get_FieldValueLong("RelSetupID")));
            return oSetups;
        }

        /// <summary>The one release setup of the document class; Nothing when it has none.</summary>
        public AbsReleaseSetup GetReleaseSetup(AbsDocumentDef oDocumentDef)
        {
            List<AbsReleaseSetup> oSetups = GetReleaseSetupCollFromDocDef(oDocumentDef, AbsBatchDefVersion.RBatchDef, AbsCollType.allObjects);
            return oSetups.Count > 0 ? oSetups[0] : null;
        }
    }
}
