using System;
using System.Collections;
using System.Configuration.Install;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.ServiceProcess;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Galtarix.RENLETEC.ACLicClnt;
using Galtarix.RENLETEC.Configuration;
using Galtarix.RENLETEC.Log;

namespace Galtarix.UnattendedModules
{
    /// <summary>
    /// Shared work of the modules: service install, uninstall and stop, logging, messages, help and
    /// the menu colours.
    /// </summary>
    public static class Utilities
    {
        /// <summary>How many service instances of one module may be installed.</summary>
        public const int MaxServiceInstances = 10;

        /// <summary>Help topics.</summary>
        public enum Context
        {
            Contents = 0
        }

        /// <summary>Shows a message to the user; the module sets it to a no-op when nobody can see it.</summary>
        public static DisplayMessageDelegate DisplayMessage = (message, icon) => { };

        private static string CommandLine => Environment.CommandLine;

        #region Services

        /// <summary>Name of this module's service instance (AscentInfo.InstanceID, 0 for the first).</summary>
        private static string ServiceName(int instance)
        {
            string name = ApplicationState.Instance.ApplicationName;
            return instance > 0 ? string.Format("{0} {1}", name, instance) : name;
        }

        private static ServiceInstaller GetServiceInstaller()
        {
            Installer project = ApplicationState.Instance.ProjectInstaller;
            return project?.Installers.OfType<ServiceInstaller>().FirstOrDefault();
        }

        private static ServiceController[] InstalledServices()
        {
            string baseName = ServiceName(0);
            return ServiceController.GetServices()
                .Where(s => s.ServiceName == baseName || s.ServiceName.StartsWith(baseName + " ", StringComparison.Ordinal))
                .ToArray();
        }

        /// <summary>
        /// Installs this module as a service instance that starts it with "/service /instance:n" and
        /// any parameters given after "/install".
        /// </summary>
        public static void InstallService()
        {
            int instance = AscentInfo.InstanceID;
            if (instance >= MaxServiceInstances || InstalledServices().Length >= MaxServiceInstances)
                throw new MaxServicesInstalledException(MaxServiceInstances);
            Match m = Regex.Match(CommandLine, "[/-]install(?: (?<serviceparams>.*))?", RegexOptions.IgnoreCase);
            string parameters = string.Format("/service /instance:{0} {1}", instance, m.Groups["serviceparams"].Value).Trim();
            RunInstaller(instance, parameters, install: true);
        }

        public static void UninstallService()
        {
            RunInstaller(AscentInfo.InstanceID, string.Empty, install: false);
        }

        public static void UninstallAllServices()
        {
            for (int instance = 0; instance < MaxServiceInstances; instance++)
            {
                string name = ServiceName(instance);
                if (ServiceController.GetServices().Any(s => s.ServiceName == name))
                    RunInstaller(instance, string.Empty, install: false);
            }
        }

        public static void StopService()
        {
            Stop(new ServiceController(ServiceName(AscentInfo.InstanceID)));
        }

        public static void StopAllServices()
        {
            foreach (ServiceController service in InstalledServices())
                Stop(service);
        }

        private static void Stop(ServiceController service)
        {
            if (service.Status != ServiceControllerStatus.Stopped && service.Status != ServiceControllerStatus.StopPending)
            {
                service.Stop();
                service.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(30));
            }
        }

        private static void RunInstaller(int instance, string parameters, bool install)
        {
            ServiceInstaller serviceInstaller = GetServiceInstaller();
            if (serviceInstaller != null)
            {
                serviceInstaller.ServiceName = ServiceName(instance);
                serviceInstaller.DisplayName = serviceInstaller.ServiceName;
            }
            string exe = Process.GetCurrentProcess().MainModule.FileName;
            string assembly = System.Reflection.Assembly.GetEntryAssembly()?.Location ?? exe;
            var installer = new TransactedInstaller();
            installer.Installers.Add(ApplicationState.Instance.ProjectInstaller);
            installer.Context = new InstallContext(null, new[] { "/assemblypath=\"" + assembly + "\" " + parameters });
            if (install)
                installer.Install(new Hashtable());
            else
                installer.Uninstall(null);
        }

        /// <summary>
        /// Raises the process's rights for the database and the server folders. That is a Windows
        /// token change; there is nothing to raise here.
        /// </summary>
        public static void BoostSecurity()
        {
        }

        public static void CleanupSecurityBoost()
        {
        }

        /// <summary>A module runs as a service only with a licence for that; the licence server must grant it.</summary>
        public static void CheckLicenseRequiredForService()
        {
            try
            {
                var connection = new LicClientConnection();
                connection.InitWithName(ApplicationState.Instance.ApplicationName);
                connection.Ping();
            }
            catch (LicClientException ex)
            {
                string message = string.Format(Strings.GetString("LicenseRequired"), ex.Message);
                LogToEvent(message);
                LogToCapture(nameof(CheckLicenseRequiredForService), 0, message);
                throw new CouldNotStartException(message);
            }
        }

        #endregion

        #region Logging and messages

        /// <summary>Poll interval in milliseconds: "/wait:&lt;seconds&gt;" on the command line, else 10 seconds.</summary>
        public static int ExtractWaitInterval()
        {
            Match m = Regex.Match(CommandLine, @"[/-]wait:(?<seconds>\d+)", RegexOptions.IgnoreCase);
            return m.Success && int.TryParse(m.Groups["seconds"].Value, out int seconds) && seconds > 0 ? seconds * 1000 : 10000;
        }

        /// <summary>Writes the error to Capture's error log (ERR file of the server's Logs folder).</summary>
        public static void LogToCapture(string source, int errorCode, string message)
        {
            try
            {
                var log = new CaptureLog();
                log.SetAppInfo(ApplicationState.Instance.ApplicationName, System.Reflection.Assembly.GetEntryAssembly()?.GetName().Version?.ToString() ?? string.Empty);
                log.LogError(source ?? string.Empty, 0, 0, errorCode, 0, 0, message ?? string.Empty, string.Empty, string.Empty);
            }
            catch (IOException ex)
            {
                Trace.WriteLine(ex.Message);
            }
        }

        /// <summary>Writes the message to the Application event log under the module's name.</summary>
        public static void LogToEvent(string message)
        {
            string source = ApplicationState.Instance.ApplicationName;
            if (string.IsNullOrEmpty(source))
                source = AppDomain.CurrentDomain.FriendlyName;
            if (!EventLog.SourceExists(source))
                EventLog.CreateEventSource(source, "Application");
            EventLog.WriteEntry(source, message, EventLogEntryType.Error);
        }

        #endregion

        #region User interface

        /// <summary>Opens the module's help at the topic.</summary>
        public static void ShowHelp(Context context)
        {
            new Galtarix.KHelpFinder.KChmHlpClass().ShowHelp(Application.ExecutablePath, (int)context);
        }

        /// <summary>Colours the menu item and, with recurse, all items below it.</summary>
        public static void SetMenuColor(ToolStripMenuItem menu, Color color, bool recurse, int themeID)
        {
            menu.BackColor = color;
            if (!recurse)
                return;
            foreach (ToolStripItem item in menu.DropDownItems)
            {
                if (item is ToolStripMenuItem subMenu)
                    SetMenuColor(subMenu, color, true, themeID);
                else
                    item.BackColor = color;
            }
        }

        /// <summary>
        /// Parse handler of the "of" labels, whose Visible follows a total: the label never writes
        /// back, so the total keeps its value.
        /// </summary>
        public static void OfLabelParseEventHandler(object sender, ConvertEventArgs e)
        {
            var binding = (Binding)sender;
            e.Value = BoundPropertyDescriptor(binding).GetValue(binding.DataSource);
        }

        private static System.ComponentModel.PropertyDescriptor BoundPropertyDescriptor(Binding binding)
        {
            return System.ComponentModel.TypeDescriptor.GetProperties(binding.DataSource)[binding.BindingMemberInfo.BindingField];
        }

        /// <summary>The message 028 shows when a hosted module has ended.</summary>
        public static string GetAppTerminatedResourceString(string appName)
        {
            return string.Format(Strings.GetString("AppTerminated"), appName);
        }

        /// <summary>The message 028 shows when a second instance of a hosted module is started.</summary>
        public static string GetOneInstanceAllowedResourceString()
        {
            return Strings.GetString("OneInstanceAllowed");
        }

        #endregion
    }
}
