// Stand-in for the native AbsDB COM library: what the remote site's batch transfer (047) calls on sessions and batches, over the BatchCatalog rows.
using System;
using Galtarix.IKdoLib;

namespace Galtarix.AbsDB
{
    public partial class AbsOpsSession
    {
        /// <summary>Locks the batch with that ID for the process; Nothing when another session holds it.</summary>
        public AbsBatch LockBatch2(int nBatchID, int nProcessID) => Lock(nBatchID);

        public AbsBatch LockNextBatch(int nFilterOptions, int nProcessID, int nStates) =>
            LockNextBatch(nFilterOptions, nProcessID, nStates, null, null);

        /// <summary>Locks the next batch that waits for the remote-site transfer in one of the states.</summary>
        public AbsBatch LockNextAcisBatch(int nFilterOptions, int nProcessID, int nStates, object oReserved, DateTime dtUtcSynchronizeStart,
                                          int nPeruseSeconds = 0, bool bPeruse = false) =>
            LockNextBatch(nFilterOptions, nProcessID, nStates, oReserved, null);

        public void DelBatch(AbsBatch oBatch, int nState) => DelBatch(oBatch, nState, 0, "");

        /// <summary>Deletes the batch but leaves its image folder.</summary>
        public void DelBatchRetainImageData(AbsBatch oBatch, int nState)
        {
            foreach (string strTable in new[] { "BatchField", "BatchPage", "BatchDocument", "UserField", "BatchCustomStorage", "Batch", "BatchCatalog" })
                Database.Execute("DELETE FROM " + strTable + " WHERE " + (strTable == "BatchCatalog" ? "ExternalBatchID" : "BatchID") + " = " + oBatch.ExternalBatchID, false);
        }

        /// <summary>Pages left on the page licence: none without a licence.</summary>
        public int GetPagesRemaining() => 0;
    }

    public partial class AbsBatch
    {
        KdoRecordset Row => Session.CatalogRow(ExternalBatchID);

        public int Priority => Row.get_FieldValueLong("Priority");
        public int State => Row.get_FieldValueLong("State");
        public bool ContainsErrors => Convert.ToBoolean(Row.get_FieldValue("ContainsErrors"));
        public string CreationSiteTZName => Convert.ToString(Row.get_FieldValue("CreationSiteTZName"));
        public int CreationTimeZone => Row.get_FieldValueLong("CreationTimeZone");
        public string ValProfileKey => Convert.ToString(Row.get_FieldValue("ValProfileKey"));
        /// <summary>The folder of the batch image folders (the batch class's, else the server's Images).</summary>
        public string ImageDir => string.IsNullOrEmpty(BatchDef?.ImageDir) ? System.IO.Path.Combine(Session.ServerPath, "Images") : BatchDef.ImageDir;

        /// <summary>The batch's process after the remote-site transfer in its class's queues (0 after the last).</summary>
        public int NextSiteProcessID => Session.NextProcess(BatchDef.BatchDefID, (int)AbsProcessID.eProcID_Ascent);

        public AbsProcessInfo GetProcess(int nProcessID)
        {
            KdoRecordset oRow = Session.Database.OpenRecordset("SELECT ProcessID, UniqueID FROM Processes WHERE ProcessID = " + nProcessID);
            return new AbsProcessInfo { UniqueID = oRow.EOF ? "" : Convert.ToString(oRow.get_FieldValue("UniqueID")) };
        }

        /// <summary>Writes the transfer state and its text into the batch's catalog row.</summary>
        public void SetInProgressInfo(int nInProgressState, string strInProgressString)
        {
            KdoRecordset oRow = Row;
            oRow.set_FieldValue("InProgressState", nInProgressState);
            oRow.set_FieldValue("InProgressString", strInProgressString ?? "");
            oRow.Update();
        }
    }

    /// <summary>Batch states as the transfer's recall code names them.</summary>
    public enum BatchState
    {
        STATE_ERROR_LOCKED = AbsBatchState.eError | AbsBatchState.eInProgress
    }

    /// <summary>Who locks a batch: the remote-site transfer locks for its process.</summary>
    public enum BatchLockType
    {
        LOCK_RSA = AbsProcessID.eProcID_Ascent
    }

    public class AbsProcessInfo
    {
        public string UniqueID { get; set; }
    }

    public partial class AbsBatchDef
    {
        public int Priority { get; set; } = 5;
        public string SiteGUID { get; set; } = "";
    }
}
