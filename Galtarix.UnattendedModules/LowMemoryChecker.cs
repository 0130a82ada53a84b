using System.Diagnostics;

namespace Galtarix.UnattendedModules
{
    /// <summary>
    /// Restarts a long-running module before it runs out of memory: when the process uses more than
    /// the limit, a new process with the same command line takes over.
    /// </summary>
    public class LowMemoryChecker
    {
        /// <summary>Private bytes above which the module restarts (1.5 GB, below the 2 GB of a 32-bit process).</summary>
        public const long MemoryLimit = 1536L * 1024 * 1024;

        public bool LowMemoryCheck(AscentSession session)
        {
            using (Process process = Process.GetCurrentProcess())
                return process.PrivateMemorySize64 > MemoryLimit;
        }

        public void SpawnRestartProcess()
        {
            string[] args = System.Environment.GetCommandLineArgs();
            string exe = System.Reflection.Assembly.GetEntryAssembly().Location;
            string arguments = string.Join(" ", System.Linq.Enumerable.Select(System.Linq.Enumerable.Skip(args, 1), a => a.Contains(" ") ? "\"" + a + "\"" : a));
            Process.Start(exe, arguments);
        }
    }
}
