/*
 * Runs the deploy executable as its own mono process inside a throwaway prep folder laid out like
 * a deployment, and checks what the run writes back. The constructor copies the built executable
 * and its DLLs into the folder, adds a copy named setup.exe, a capture folder with acinsin.ini and
 * an msi, and one language folder. It then writes into setup.exe a SETUPCFG resource listing three
 * packages whose entries start with zero hashes and sizes. WriteSetupCfg and ReadSetupCfg call the
 * program's own ResourceEditor through reflection. Run feeds keystrokes through script, so the
 * password prompt gets a terminal. The tests compare the ini passwords and the SHA-1 hashes and
 * sizes that the run put into the resource.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Security.Cryptography;
using System.Text.RegularExpressions;
using Xunit;

// KCWebDeploy.exe runs in a prep folder of its own, as it is deployed: beside it "Capture 1.0" with
// acinsin.ini, setup.exe (a copy of a PE file given a SETUPCFG resource) and the package folders.
public class ProgramTests : IDisposable
{
    static readonly string BaseDir = AppDomain.CurrentDomain.BaseDirectory;
    /// <summary>
    /// Loaded once for the class from the built executable; the type is looked up by its full name,
    /// not through a project reference.
    /// </summary>
    static readonly Type ResourceEditor = Assembly.LoadFrom(Path.Combine(BaseDir, "KCWebDeploy.exe")).GetType("KCWebDeploy.ResourceEditor");
    readonly string m_prep = Path.Combine(Path.GetTempPath(), "kcwd" + Guid.NewGuid().ToString("N"));
    readonly string m_capture;
    readonly string m_setupExe;

    public ProgramTests()
    {
        m_capture = Path.Combine(m_prep, "Capture 1.0");
        m_setupExe = Path.Combine(m_prep, "setup.exe");
        Directory.CreateDirectory(m_capture);
        // Folder of the second SETUPCFG package; the third package gets no folder, so a run has a
        // package to drop.
        Directory.CreateDirectory(m_prep + "/Capture 1.0 Lang1");
        foreach (string file in Directory.GetFiles(BaseDir, "*.dll"))
        {
            File.Copy(file, Path.Combine(m_prep, Path.GetFileName(file)));
        }
        File.Copy(Path.Combine(BaseDir, "KCWebDeploy.exe"), Path.Combine(m_prep, "KCWebDeploy.exe"));
        // setup.exe is the executable itself copied, which gives the resource editor a PE file to
        // write into.
        File.Copy(Path.Combine(BaseDir, "KCWebDeploy.exe"), m_setupExe);
        // Both services use the user svc, and neither has a password: the first has an empty one,
        // the second no line at all, so one prompt has to fill both.
        File.WriteAllText(Path.Combine(m_capture, "acinsin.ini"),
            "[Services]\r\nService1Name=Ocr\r\nService1User=svc\r\nService1Password=\r\nService2Name=Release\r\nService2User=svc\r\n");
        File.WriteAllText(Path.Combine(m_capture, "Capture.msi"), "msi");
        File.WriteAllText(m_prep + "/Capture 1.0 Lang1/fr.txt", "lang");
        // Package file names are relative to the prep folder and joined with the platform
        // separator.
        char s = Path.DirectorySeparatorChar;
        // The third package has no folder on disk, which the first test expects to see removed
        // from the resource.
        WriteSetupCfg(
            "Begin Package\r\n\tName=\"Capture 1.0\"\r\n" +
            PackageFile("Capture 1.0" + s + "acinsin.ini", "Hash=\"0\"") +
            PackageFile("Capture 1.0" + s + "Capture.msi", "PublicKey=\"KEY\"") +
            "End Package\r\n" +
            "Begin Package\r\n\tName=\"Capture 1.0 Lang1\"\r\n" + PackageFile("Capture 1.0 Lang1" + s + "fr.txt", "Hash=\"0\"") + "End Package\r\n" +
            "Begin Package\r\n\tName=\"Capture 1.0 Lang2\"\r\nEnd Package\r\n");
    }

    public void Dispose()
    {
        Directory.Delete(m_prep, true);
    }

    static string PackageFile(string name, string attribute)
    {
        // Every entry starts with Size="0", so a real size in the resource after a run shows the
        // program wrote it.
        return "\t\tBegin PackageFile\r\n\t\t\tName=\"" + name + "\"\r\n\t\t\t" + attribute + "\r\n\t\t\tSize=\"0\"\r\n\t\tEnd PackageFile\r\n";
    }

    void WriteSetupCfg(string value)
    {
        // The same name and 41 are passed to both reflection calls, so write and read address the
        // same resource.
        ResourceEditor.GetMethod("UpdateResource").Invoke(null, new object[] { m_setupExe, "SETUPCFG", 41, value });
    }

    string ReadSetupCfg()
    {
        return (string)ResourceEditor.GetMethod("ReadResource").Invoke(null, new object[] { m_setupExe, "SETUPCFG", 41 });
    }

    // The password prompt reads keys, so the program gets a terminal (script) with the typed keys.
    (int code, string output) Run(string args, string keys, string workDir = null)
    {
        // Single quotes keep the path, which can hold spaces, as one word in the shell command
        // that script runs.
        string exe = "'" + Path.Combine(m_prep, "KCWebDeploy.exe") + "' ";
        string command = "mono " + exe + args;
        // Without keys the program starts directly under mono; with keys it runs under script
        // -qec, which gives it a pseudo-terminal, passes back its exit code and sends the
        // typescript to /dev/null.
        var psi = new ProcessStartInfo(keys == null ? "mono" : "script", keys == null ? exe + args : "-qec \"" + command + "\" /dev/null")
        {
            UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardInput = true, WorkingDirectory = workDir ?? m_prep
        };
        psi.EnvironmentVariables["TERM"] = "xterm";
        // MONO_IOMAP=all lets mono match paths loosely on case and separators, which the mixed
        // slash styles here rely on.
        psi.EnvironmentVariables["MONO_IOMAP"] = "all";
        using (var p = Process.Start(psi))
        {
            // The keys go to the input that script relays to the terminal, and closing the input
            // marks the end of the typed keys.
            p.StandardInput.Write(keys ?? "");
            p.StandardInput.Close();
            // All output is read before WaitForExit, so a full output pipe cannot block the child
            // while the test waits.
            string output = p.StandardOutput.ReadToEnd();
            p.WaitForExit();
            return (p.ExitCode, output);
        }
    }

    static string Sha1(string file)
    {
        using (var sha1 = SHA1.Create())
        {
            // Uppercase hex without dashes, the form the hash assertions look for in the resource.
            return BitConverter.ToString(sha1.ComputeHash(File.ReadAllBytes(file))).Replace("-", "");
        }
    }

    [Fact]
    public void NoArguments_AsksEachUserOnce_WritesPasswords_HashesPackageFiles_DropsAbsentPackages()
    {
        // One password followed by a carriage return answers the single expected prompt.
        var run = Run("", "secret\r");

        Assert.Equal(0, run.code);
        // Both services share svc, so exactly one prompt shows that each user is asked only once.
        Assert.Single(Regex.Matches(run.output, "Enter the password for svc"));
        string ini = File.ReadAllText(Path.Combine(m_capture, "acinsin.ini"));
        Assert.Contains("Service2Password=", ini);
        // The one typed password must give the same stored value for both services.
        string first = Regex.Match(ini, "Service1Password=(.*)").Groups[1].Value.Trim();
        Assert.Equal(first, Regex.Match(ini, "Service2Password=(.*)").Groups[1].Value.Trim());

        string cfg = ReadSetupCfg();
        Assert.Contains("acinsin.ini\"\r\n\t\t\tHash=\"" + Sha1(Path.Combine(m_capture, "acinsin.ini")) + "\"", cfg);
        // fr.txt holds "lang", four bytes, so its Size must become 4 along with its real hash.
        Assert.Contains("fr.txt\"\r\n\t\t\tHash=\"" + Sha1(m_prep + "/Capture 1.0 Lang1/fr.txt") + "\"\r\n\t\t\tSize=\"4\"", cfg);
        // An entry that has PublicKey instead of Hash keeps its key and gets no hash line, only
        // its size: 3 bytes for the "msi" content.
        Assert.Contains("Capture.msi\"\r\n\t\t\tPublicKey=\"KEY\"\r\n\t\t\tSize=\"3\"", cfg);
        Assert.Contains("Name=\"Capture 1.0 Lang1\"", cfg);
        // The Lang2 package has no folder on disk, so it is gone from the resource.
        Assert.DoesNotContain("Capture 1.0 Lang2", cfg);
    }

    [Fact]
    public void NoArguments_FromAnotherWorkingFolder_HashesPackageFilesAndKeepsPresentPackages()
    {
        // The working folder is the capture folder, so the program has to find its files from its
        // own location rather than from the current directory.
        var run = Run("", "secret\r", m_capture);

        Assert.Contains("updated successfully", run.output);
        string cfg = ReadSetupCfg();
        Assert.Contains("acinsin.ini\"\r\n\t\t\tHash=\"" + Sha1(Path.Combine(m_capture, "acinsin.ini")) + "\"", cfg);
        Assert.Contains("Name=\"Capture 1.0 Lang1\"", cfg);
    }

    [Fact]
    public void IniAndSetupExeArguments_WritePasswordsAndHashTheIniIntoSetupExe()
    {
        // Both paths are relative to the prep folder, which is Run's default working directory.
        var run = Run("'" + Path.Combine("Capture 1.0", "acinsin.ini") + "' setup.exe", "secret\r");

        Assert.Contains("Enter the password for svc", run.output);
        Assert.Contains("acinsin.ini\"\r\n\t\t\tHash=\"" + Sha1(Path.Combine(m_capture, "acinsin.ini")) + "\"", ReadSetupCfg());
    }

    [Fact]
    public void NoArguments_TakesTheCaptureFolderOfTheHighestVersion()
    {
        // With 9.0 and 10.0 beside 1.0, a text sort would pick 9.0, so a prompt for svc10.0 shows
        // that versions are compared as numbers.
        foreach (string version in new[] { "9.0", "10.0" })
        {
            Directory.CreateDirectory(m_prep + "/Capture " + version);
            File.WriteAllText(m_prep + "/Capture " + version + "/acinsin.ini", "[Services]\r\nService1Name=Ocr\r\nService1User=svc" + version + "\r\n");
        }

        Assert.Contains("Enter the password for svc10.0", Run("", "secret\r").output);
    }

    [Fact]
    public void PackageFileMissingFromTheResource_StopsTheRun()
    {
        // The resource lists only acinsin.ini for the capture package, while the folder also holds
        // Capture.msi.
        WriteSetupCfg("Begin Package\r\n\tName=\"Capture 1.0\"\r\n" + PackageFile("Capture 1.0" + Path.DirectorySeparatorChar + "acinsin.ini", "Hash=\"0\"") + "End Package\r\n");

        var run = Run("", "secret\r");

        // The run names the file on disk that has no resource entry and stops before reporting
        // success.
        Assert.Contains("Could not find '" + Path.Combine(m_capture, "Capture.msi") + "' in resource 'SETUPCFG'", run.output);
        Assert.DoesNotContain("updated successfully", run.output);
    }
}
