// Stand-in for the WMI instrumentation provider: there is no WMI here, so published events go to the trace listeners.
using System.Diagnostics;

namespace Galtarix.Capture.WmiProvider
{
    public enum MonitoredApplicationType { Assembly, Service }

    /// <summary>An application published for monitoring.</summary>
    public interface IApplication
    {
        MonitoredApplicationType Type { get; }
    }

    public interface ILogEvent
    {
        void WriteMessage(string message);
    }

    public static class InstrumentationProvider
    {
        public static IApplication PublishApplication(MonitoredApplicationType type)
        {
            return new PublishedApplication(type);
        }

        private class PublishedApplication : IApplication
        {
            public PublishedApplication(MonitoredApplicationType type) { Type = type; }
            public MonitoredApplicationType Type { get; }
        }
    }

    /// <summary>The monitoring log event of the suite.</summary>
    public class GaltarixCapture_LogEvent : ILogEvent
    {
        public static readonly GaltarixCapture_LogEvent Instance = new GaltarixCapture_LogEvent();

        public void WriteMessage(string message)
        {
            Trace.WriteLine(message, "GaltarixCapture_LogEvent");
        }
    }
}
