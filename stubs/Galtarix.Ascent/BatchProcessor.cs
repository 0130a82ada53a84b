// Stand-in for the native batch processors' shared run: takes a batch from the module's queue, lets the
// module's processor work on it and closes it to the next queue.
using System;
using System.Runtime.InteropServices;

namespace Galtarix.Ascent
{
    public abstract class BatchProcessor : ConnectionPointContainer, IBatchProcessor
    {
        public const int E_ABORT = unchecked((int)0x80004004);
        public const int E_FAIL = unchecked((int)0x80004005);

        private readonly int m_pid;

        protected BatchProcessor(int pid, Type eventInterface) : base(eventInterface)
        {
            m_pid = pid;
        }

        /// <summary>Works on the batch; returns Suspended when an event handler asked to suspend.</summary>
        protected abstract BatchCloseState Process(Batch batch);

        /// <summary>Processes the oldest batch waiting for the module. False when none waits.</summary>
        public virtual bool ProcessNextBatch(Session Session)
        {
            Batch batch = Session.OpenNextBatch(m_pid);
            if (batch == null)
                return false;
            Run(Session, batch);
            return true;
        }

        /// <summary>Processes the given batch; a suspended run ends with E_ABORT.</summary>
        public virtual bool ProcessBatch(Session Session, int BatchID)
        {
            Batch batch = Session.OpenBatch(BatchID, m_pid);
            if (batch == null)
                throw new COMException("Batch " + BatchID + " is not waiting for this module.", E_FAIL);
            BatchCloseState state = Run(Session, batch);
            if (state == BatchCloseState.Suspended)
                throw new COMException("The batch was suspended.", E_ABORT);
            return state == BatchCloseState.Done;
        }

        private BatchCloseState Run(Session session, Batch batch)
        {
            BatchCloseState state = BatchCloseState.Error;
            try
            {
                state = Process(batch);
            }
            catch (Exception ex)
            {
                batch.ErrorText = ex.Message;
                throw;
            }
            finally
            {
                session.CloseBatch(batch, m_pid, state);
            }
            return state;
        }
    }
}
