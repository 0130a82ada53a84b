using System;
using System.Diagnostics;

namespace Galtarix.Connector.TotalAgility.Diagnostics
{
    /// <summary>
    /// An activity of the trace: gives the calls inside it a new activity id, traces its start and stop, and puts
    /// back the outer activity when disposed.
    /// </summary>
    public sealed class ActivityScope : IDisposable
    {
        private readonly TraceSource _trace;
        private readonly string _activityName;
        private readonly Guid _previousActivityId;
        private bool _disposed;

        public ActivityScope(TraceSource trace, string activityName)
        {
            _trace = trace;
            _activityName = activityName;
            _previousActivityId = Trace.CorrelationManager.ActivityId;
            var activityId = Guid.NewGuid();
            _trace.TraceTransfer(0, activityName, activityId);
            Trace.CorrelationManager.ActivityId = activityId;
            _trace.TraceEvent(TraceEventType.Start, 0, activityName);
        }

        public void Dispose()
        {
            if (_disposed)
            {
                return;
            }

            _disposed = true;
            _trace.TraceEvent(TraceEventType.Stop, 0, _activityName);
            _trace.TraceTransfer(0, _activityName, _previousActivityId);
            Trace.CorrelationManager.ActivityId = _previousActivityId;
        }
    }
}
