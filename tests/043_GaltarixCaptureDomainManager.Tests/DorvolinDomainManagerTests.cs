/*
 * Checks that the domain manager sets the new domain's target framework to 4.6.1 only when the
 * registry's Release value is an integer of at least 394254, and leaves it null otherwise.
 */
using System;
using Galtarix.Capture.DomainManager;
using Microsoft.Win32;
using Xunit;

public class DorvolinDomainManagerTests
{
    const string NetKey = @"SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full";

    /// <summary>
    /// Writes the given Release value, or removes it when null, then initializes a fresh setup and
    /// returns what the manager put into it.
    /// </summary>
    static string FrameworkAfterInit(object release)
    {
        using (var key = Registry.LocalMachine.CreateSubKey(NetKey))
        {
            if (release == null) key.DeleteValue("Release", false); else key.SetValue("Release", release);
        }
        var setup = new AppDomainSetup();
        new DorvolinDomainManager().InitializeNewDomain(setup);
        return setup.TargetFrameworkName;
    }

    [Fact]
    public void SetsTargetFrameworkOnlyFromTheLower461ReleaseValueUp()
    {
        try
        {
            Assert.Equal(".NET Framework, Version=4.6.1", FrameworkAfterInit(394254));
            Assert.Equal(".NET Framework, Version=4.6.1", FrameworkAfterInit(528040));
            Assert.Null(FrameworkAfterInit(394253));
            Assert.Null(FrameworkAfterInit("not a number"));
            Assert.Null(FrameworkAfterInit(null));
        }
        finally
        {
            Registry.LocalMachine.DeleteSubKeyTree(NetKey, false);
        }
    }
}
