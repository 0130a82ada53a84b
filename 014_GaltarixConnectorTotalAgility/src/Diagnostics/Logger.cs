/*
 * Wraps a System.Diagnostics TraceSource so callers can log errors, warnings, information and
 * verbose text through level-named methods, and can open activity scopes. Instances come only from
 * the two static factories, which name the trace source after either the assembly of T or the type
 * T itself. Each write first asks the source's switch whether the level is enabled. Errors alone
 * are also forwarded to an optional KCLogger set through SetCaptureLogger; until one is set,
 * errors reach only the trace source.
 */
using System.Globalization;

namespace Galtarix.Connector.TotalAgility.Diagnostics
{
    public class Logger
    {
        private readonly System.Diagnostics.TraceSource _trace;
        /// <summary>
        /// Null until SetCaptureLogger is called; LogCaptureError does nothing while it is null.
        /// </summary>
        KCLogger _captureLogger;

        private Logger(System.Diagnostics.TraceSource trace)
        {
            _trace = trace;
        }

        public System.Diagnostics.TraceSource Source { get { return _trace; } }

        /// <summary>
        /// Loggers made here for any types from the same assembly get the same source name, so they
        /// pick up the same configured switch and listeners.
        /// </summary>
        public static Logger GetAssemblyLogger<T>()
        {
            return new Logger(new System.Diagnostics.TraceSource(GetAssemblyName<T>()));
        }

        public static Logger GetTypeLogger<T>()
        {
            return new Logger(new System.Diagnostics.TraceSource(typeof(T).Name));
        }

        public ActivityScope StartNewActivity(string activityName)
        {
            return new ActivityScope(_trace, activityName);
        }

        public ActivityScope StartNewActivity(string activityNameFormat, params object[] args)
        {
            // The name is formatted with the invariant culture before the scope opens, so a
            // placeholder index beyond the supplied args throws a FormatException here.
            return new ActivityScope(_trace, string.Format(CultureInfo.InvariantCulture, activityNameFormat, args));
        }

        public void LogError(string message)
        {
            LogMessage(System.Diagnostics.TraceEventType.Error, message);
            LogCaptureError(message);
        }

        public void LogError(string format, params object[] args)
        {
            LogMessage(System.Diagnostics.TraceEventType.Error, format, args);
            // The capture copy is formatted eagerly with the invariant culture, even when the
            // trace switch filters errors out.
            LogCaptureError(string.Format(CultureInfo.InvariantCulture, format, args));
        }

        public void LogWarning(string message)
        {
            LogMessage(System.Diagnostics.TraceEventType.Warning, message);
        }

        public void LogWarning(string format, params object[] args)
        {
            LogMessage(System.Diagnostics.TraceEventType.Warning, format, args);
        }

        public void LogInfo(string message)
        {
            LogMessage(System.Diagnostics.TraceEventType.Information, message);
        }

        public void LogInfo(string format, params object[] args)
        {
            LogMessage(System.Diagnostics.TraceEventType.Information, format, args);
        }

        public void LogVerbose(string message)
        {
            LogMessage(System.Diagnostics.TraceEventType.Verbose, message);
        }

        public void LogVerbose(string format, params object[] args)
        {
            LogMessage(System.Diagnostics.TraceEventType.Verbose, format, args);
        }

        public void SetCaptureLogger(KCLogger captureLogger)
        {
            // Passing null turns forwarding off again.
            _captureLogger = captureLogger; 
        }

        protected void LogMessage(System.Diagnostics.TraceEventType eventType, string message)
        {
            // When the switch rejects the level, TraceEvent is never called and no listener sees
            // the message.
            if (_trace.Switch.ShouldTrace(eventType))
            {
                _trace.TraceEvent(eventType, 0, message);
            }
        }

        protected void LogMessage(System.Diagnostics.TraceEventType eventType, string format, params object[] args)
        {
            if (_trace.Switch.ShouldTrace(eventType))
            {
                _trace.TraceEvent(eventType, 0, format, args);
            }
        }

        private static string GetAssemblyName<T>()
        {
            return typeof(T).Assembly.GetName().Name;
        }

        private void LogCaptureError(string message)
        {
            if (_captureLogger != null) 
                _captureLogger.Log(message);
        }
    }
}
