using System.Linq;
using System.ServiceProcess;
using Galtarix.ACService;
using Xunit;

public class ACServiceInstallerTests
{
    [Fact]
    public void InstallsTheServiceAsLocalSystemStartingAutomatically()
    {
        var installer = new ACServiceInstaller();
        var process = installer.Installers.OfType<ServiceProcessInstaller>().Single();
        var service = installer.Installers.OfType<ServiceInstaller>().Single();
        Assert.Equal(ServiceAccount.LocalSystem, process.Account);
        Assert.Equal("Ascent Capture Service", service.ServiceName);
        Assert.Equal(ServiceStartMode.Automatic, service.StartType);
        Assert.Equal("Galtarix Capture Service", service.DisplayName);
    }
}
