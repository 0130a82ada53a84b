/*
 * Keeps one shared, observable record of a module's run state. The private constructor runs once,
 * through the static Instance, and reads the command line for the service and silent switches,
 * which then stay fixed. Every other value is a settable property whose setter goes through Set.
 * Set stores the value and then raises PropertyChanged with that property's name, so subscribers
 * can refresh what they show.
 */
using System;
using System.ComponentModel;
using System.Configuration.Install;
using System.Runtime.CompilerServices;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace Galtarix.UnattendedModules
{
    /// <summary>
    /// The state a module shows: the batch and document in work, the counters and the status line.
    /// Every change raises PropertyChanged, which the module's bindings and settings follow.
    /// </summary>
    public class ApplicationState : INotifyPropertyChanged
    {
        /// <summary>
        /// Created once when the type is initialized, so the command line is read at that point,
        /// and the private constructor prevents any second instance.
        /// </summary>
        public static readonly ApplicationState Instance = new ApplicationState();

        public event PropertyChangedEventHandler PropertyChanged;

        private ApplicationState()
        {
            // Each pattern accepts a slash or a dash in any case and needs a word boundary after
            // the name: "/SERVICE" and "-service:x" match, but "/services" does not, because a
            // letter follows.
            string cmdline = Environment.CommandLine;
            // A service is started with "/service" (see Utilities.InstallService); "/silent" shows no messages.
            Service = Regex.IsMatch(cmdline, @"[/-]service\b", RegexOptions.IgnoreCase);
            Silent = Regex.IsMatch(cmdline, @"[/-]silent\b", RegexOptions.IgnoreCase);
        }

        /// <summary>
        /// These are get-only, so they keep the values found at construction for the life of the
        /// process.
        /// </summary>
        public bool Service { get; }
        public bool Silent { get; }

        /// <summary>The list box that ListLogTraceListener fills.</summary>
        public ListBox LogListBox { get; set; }

        /// <summary>The module's installer; InstallService and UninstallService run it.</summary>
        public Installer ProjectInstaller { get; set; }

        /// <summary>
        /// String values start empty rather than null, but a setter can still store null because
        /// Set does not check the value.
        /// </summary>
        private string m_applicationName = string.Empty;
        public string ApplicationName { get => m_applicationName; set => Set(ref m_applicationName, value); }

        private string m_status = string.Empty;
        public string Status { get => m_status; set => Set(ref m_status, value); }

        private string m_batchClass = string.Empty;
        public string BatchClass { get => m_batchClass; set => Set(ref m_batchClass, value); }

        private string m_batchName = string.Empty;
        public string BatchName { get => m_batchName; set => Set(ref m_batchName, value); }

        private string m_documentClass = string.Empty;
        public string DocumentClass { get => m_documentClass; set => Set(ref m_documentClass, value); }

        private string m_formType = string.Empty;
        public string FormType { get => m_formType; set => Set(ref m_formType, value); }

        /// <summary>
        /// Counters and confidences start at zero, and nothing here keeps a count within its total
        /// or a confidence within its maximum.
        /// </summary>
        private int m_pageCount;
        public int PageCount { get => m_pageCount; set => Set(ref m_pageCount, value); }

        private int m_pageTotal;
        public int PageTotal { get => m_pageTotal; set => Set(ref m_pageTotal, value); }

        private int m_documentCount;
        public int DocumentCount { get => m_documentCount; set => Set(ref m_documentCount, value); }

        private int m_documentTotal;
        public int DocumentTotal { get => m_documentTotal; set => Set(ref m_documentTotal, value); }

        private int m_batchConfidence;
        public int BatchConfidence { get => m_batchConfidence; set => Set(ref m_batchConfidence, value); }

        private int m_batchConfidenceMax;
        public int BatchConfidenceMax { get => m_batchConfidenceMax; set => Set(ref m_batchConfidenceMax, value); }

        private int m_documentConfidence;
        public int DocumentConfidence { get => m_documentConfidence; set => Set(ref m_documentConfidence, value); }

        private int m_documentConfidenceMax;
        public int DocumentConfidenceMax { get => m_documentConfidenceMax; set => Set(ref m_documentConfidenceMax, value); }

        /// <summary>
        /// Starts true, unlike the other flag, so the log scrolls until this is turned off.
        /// </summary>
        private bool m_autoScrollLog = true;
        public bool AutoScrollLog { get => m_autoScrollLog; set => Set(ref m_autoScrollLog, value); }

        private bool m_logToFile;
        public bool LogToFile { get => m_logToFile; set => Set(ref m_logToFile, value); }

        /// <summary>
        /// CallerMemberName fills propertyName from the calling setter: PageCount = 5 stores 5 and
        /// raises PropertyChanged with "PageCount". There is no equality check, so assigning the
        /// current value raises the event again, and handlers run on the setter's thread.
        /// </summary>
        private void Set<T>(ref T field, T value, [CallerMemberName] string propertyName = null)
        {
            field = value;
            // The null-conditional call lets properties be set before anything subscribes.
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
