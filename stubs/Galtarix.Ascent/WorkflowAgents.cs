// Stand-in for the native runtime's hand-over to the workflow agents: at a batch's change of queue the engine calls 010's
// workflow controller with the suite's database, which runs the batch class's agents and says where the batch goes.
using Galtarix.Capture.ACWFLib;
using Galtarix.IKdoLib;

namespace Galtarix.Ascent
{
    public static class WorkflowAgents
    {
        /// <summary>Runs the agents of the batch's class, when it has any, on its way from pid to next (state Ready); they may change state, process and error.</summary>
        public static void Run(KdoDatabase db, int batchID, int batchDefID, int pid, ref int state, ref int next, ref int errorCode, ref string errorText)
        {
            if (db.OpenRecordset("SELECT BatchDefID FROM AsnWorkflowAgent WHERE BatchDefID = " + batchDefID).EOF)
                return;
            KdoRecordset queue = db.OpenRecordset("SELECT Sequence FROM BatchDefQueue WHERE BatchDefID = " + batchDefID + " AND ProcessID = " + next);
            int nextQueue = queue.EOF ? 0 : queue.get_FieldValueLong("Sequence");
            string siteGuid = "", siteName = "";
            int batchType = 0;
            Galtarix.AscentCapture.CaptureDataObjectsCom.IKdoRecordsetArray recordsets = null;
            using (var controller = new ACWorkflowController())
                controller.InvokeWorkflowAgents_v3(ref db, batchID, true, pid, false, ref state, ref nextQueue, ref next,
                                                   ref siteGuid, ref siteName, ref batchType, ref errorCode, ref errorText, ref recordsets, null);
        }
    }
}
