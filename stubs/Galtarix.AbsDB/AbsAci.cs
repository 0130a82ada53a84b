// Stand-in for the native AbsDB COM library: what the remote-site transfer (ACI) parts call: this site's info from the suite's database, batch and process enums.
using System;
using Galtarix.IKdoLib;

namespace Galtarix.AbsDB
{
    /// <summary>The states of a batch (one bit each), under the names the transfer code uses.</summary>
    public enum AbsBatchState
    {
        eReady = 2,
        RENLETEC_AscentReady = eReady,
        NTS_Validating = eReady,
        eInProgress = 4,
        eSuspended = 8,
        eError = 32,
        eCompleted = 64,
        eReserved = 128,
        eInProgress2 = 512,
        RENLETEC_eFSAscentReady = eInProgress2,
        // The names the database utility's batch info editor uses.
        Ready = eReady,
        InProgress = eInProgress,
        Suspended = eSuspended,
        ErrorMessage = eError,
        absError = eError,
        Completed = eCompleted,
        Reserved = eReserved,
        absExport = 16,
        // Waiting at a central site, as the remote site's status check looks for them.
        absBS_WAITING_RECO = eInProgress2,
        absBS_WAITING_VERIFY = 1024,
        absBS_WAITING_UI_RENAME = 2048
    }

    public enum absSortProbablyInUse
    {
        absNOT_IN_USE = 0,
        absIN_USE = 1
    }

    /// <summary>The modules (processes) a batch goes through.</summary>
    public enum AbsProcessID
    {
        eProcID_Unknown = 0,
        eProcID_Scan = 1,
        eProcID_QC = 2,
        eProcID_Release = 7,
        eProcID_Ascent = 15000
    }

    public partial class AbsSiteInfo
    {
        public string SiteName { get; set; }
        public string SiteGUID { get; set; }
    }

    public partial class AbsBatch
    {
        /// <summary>Whether the batch's image files are kept when it is deleted: its Batch row's RetainImages.</summary>
        public bool RetainImages
        {
            get
            {
                KdoRecordset oRow = Session.Database.OpenRecordset("SELECT RetainImages FROM Batch WHERE BatchID = " + ExternalBatchID);
                return !oRow.EOF && Convert.ToBoolean(oRow.get_FieldValue("RetainImages"));
            }
        }
    }

    public partial class CAbsLogin
    {
        /// <summary>This site, as the SiteInfo table of the suite's database holds it.</summary>
        public AbsSiteInfo SiteInfo
        {
            get
            {
                KdoDatabase oDatabase = new KdoDatabaseClass();
                oDatabase.Open();
                try
                {
                    KdoRecordset oRows = oDatabase.OpenRecordset("SELECT SiteID, SiteName, SiteGUID FROM SiteInfo");
                    if (oRows.EOF)
                        return new AbsSiteInfo { SiteName = "", SiteGUID = "" };
                    return new AbsSiteInfo { SiteID = oRows.get_FieldValueLong("SiteID"), SiteName = oRows.get_FieldValueString("SiteName"), SiteGUID = oRows.get_FieldValueString("SiteGUID") };
                }
                finally
                {
                    oDatabase.Close();
                }
            }
        }
    }
}
