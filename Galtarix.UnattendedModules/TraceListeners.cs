using System;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;
using Galtarix.RENLETEC.Configuration;

namespace Galtarix.UnattendedModules
{
    /// <summary>
    /// Shows each log entry in ApplicationState.LogListBox (scrolling to it when AutoScrollLog is on)
    /// and, when LogToFile is on, appends it to the module's log file in the local Logs folder.
    /// </summary>
    public class ListLogTraceListener : TraceListener
    {
        private const int MaxLines = 1000;

        public ListLogTraceListener(string name) : base(name)
        {
        }

        /// <summary>An entry is its message alone, without the source and ID header.</summary>
        public override void TraceEvent(TraceEventCache eventCache, string source, TraceEventType eventType, int id, string message)
        {
            if (Filter == null || Filter.ShouldTrace(eventCache, source, eventType, id, message, null, null, null))
                WriteLine(message);
        }

        public override void TraceEvent(TraceEventCache eventCache, string source, TraceEventType eventType, int id, string format, params object[] args)
        {
            TraceEvent(eventCache, source, eventType, id, args == null ? format : string.Format(format, args));
        }

        /// <summary>The batch in work; entries are tagged with its name.</summary>
        public Galtarix.Ascent.Batch Batch { get; set; }

        public override void Write(string message)
        {
            WriteLine(message);
        }

        public override void WriteLine(string message)
        {
            string line = string.Format("{0:T}  {1}", DateTime.Now, message);
            ListBox list = ApplicationState.Instance.LogListBox;
            if (list != null && !list.IsDisposed)
            {
                if (list.InvokeRequired)
                {
                    if (list.IsHandleCreated)
                        list.BeginInvoke(new Action<ListBox, string>(AddLine), list, line);
                }
                else
                {
                    AddLine(list, line);
                }
            }
            if (ApplicationState.Instance.LogToFile)
                WriteToFile(line);
        }

        private static void AddLine(ListBox list, string line)
        {
            if (list.Items.Count >= MaxLines)
                list.Items.RemoveAt(0);
            int index = list.Items.Add(line);
            if (ApplicationState.Instance.AutoScrollLog)
                list.TopIndex = index;
        }

        private void WriteToFile(string line)
        {
            string folder = Path.Combine(AscentInfo.LocalPath ?? string.Empty, "Logs");
            Directory.CreateDirectory(folder);
            string file = Path.Combine(folder, string.Format("{0}_{1:yyMMdd}.log", ApplicationState.Instance.ApplicationName, DateTime.Now));
            string batch = Batch != null ? Batch.Name + "\t" : string.Empty;
            File.AppendAllText(file, batch + line + Environment.NewLine);
        }
    }

    /// <summary>Sends errors to Capture's error log.</summary>
    public class LogTraceListener : TraceListener
    {
        public LogTraceListener(string name) : base(name)
        {
        }

        /// <summary>An entry is its message alone, without the source and ID header.</summary>
        public override void TraceEvent(TraceEventCache eventCache, string source, TraceEventType eventType, int id, string message)
        {
            if (Filter == null || Filter.ShouldTrace(eventCache, source, eventType, id, message, null, null, null))
                WriteLine(message);
        }

        public override void TraceEvent(TraceEventCache eventCache, string source, TraceEventType eventType, int id, string format, params object[] args)
        {
            TraceEvent(eventCache, source, eventType, id, args == null ? format : string.Format(format, args));
        }

        public override void Write(string message)
        {
            WriteLine(message);
        }

        public override void WriteLine(string message)
        {
            Utilities.LogToCapture(Name, 0, message);
        }
    }

    /// <summary>
    /// Reports what a module without a window does: in a service run each entry goes to the event log.
    /// </summary>
    public class MonitoringTraceListener : TraceListener
    {
        public MonitoringTraceListener(string name) : base(name)
        {
        }

        /// <summary>An entry is its message alone, without the source and ID header.</summary>
        public override void TraceEvent(TraceEventCache eventCache, string source, TraceEventType eventType, int id, string message)
        {
            if (Filter == null || Filter.ShouldTrace(eventCache, source, eventType, id, message, null, null, null))
                WriteLine(message);
        }

        public override void TraceEvent(TraceEventCache eventCache, string source, TraceEventType eventType, int id, string format, params object[] args)
        {
            TraceEvent(eventCache, source, eventType, id, args == null ? format : string.Format(format, args));
        }

        public override void Write(string message)
        {
            WriteLine(message);
        }

        public override void WriteLine(string message)
        {
            if (ApplicationState.Instance.Service)
                Utilities.LogToEvent(message);
        }
    }
}
