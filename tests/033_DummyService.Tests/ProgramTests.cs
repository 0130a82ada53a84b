/*
 * Starts the service executable under mono with given arguments and checks its output and exit
 * code: /V prints the current directory and the command line, -v prints nothing, and both runs
 * exit with 0.
 */
using System.Diagnostics;
using System.IO;
using Xunit;

public class ProgramTests
{
    static (int code, string output) Run(string args)
    {
        string exe = Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "DummyService.exe");
        // The path is quoted because the output folder may contain spaces.
        var psi = new ProcessStartInfo("mono", "\"" + exe + "\" " + args) { UseShellExecute = false, RedirectStandardOutput = true };
        using (var p = Process.Start(psi))
        {
            string output = p.StandardOutput.ReadToEnd();
            p.WaitForExit();
            return (p.ExitCode, output);
        }
    }

    [Fact]
    public void VerboseSwitchPrintsDirectoryAndCommandLine_OtherwiseSilent_AlwaysZero()
    {
        var verbose = Run("/V extra");
        Assert.Equal(0, verbose.code);
        // The child inherits the test's current directory, so both sides print the same path.
        Assert.Contains("Current directory: '" + Directory.GetCurrentDirectory() + "'", verbose.output);
        Assert.Contains("/V extra", verbose.output);

        var quiet = Run("-v");
        Assert.Equal(0, quiet.code);
        Assert.Equal("", quiet.output);
    }
}
