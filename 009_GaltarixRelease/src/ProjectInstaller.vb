Imports System.ComponentModel
Imports System.ServiceProcess
Imports Galtarix.RENLETEC.[Error]

''' <summary>
''' Installs the module's service; Utilities.InstallService sets the instance's name and start
''' parameters.
''' </summary>
<RunInstaller(True)> _
Public Class ProjectInstaller
    Inherits System.Configuration.Install.Installer

    Public Sub New()
        Dim processInstaller As New ServiceProcessInstaller()
        ' The service runs under the LocalSystem account.
        processInstaller.Account = ServiceAccount.LocalSystem
        Dim serviceInstaller As New ServiceInstaller()
        ' Product tokens in the name constant are replaced before use; the display name repeats
        ' the resulting name.
        serviceInstaller.ServiceName = KfxResourceManager.ReplaceProductTokens(c_strApplicationName)
        serviceInstaller.DisplayName = serviceInstaller.ServiceName
        serviceInstaller.Description = KfxResourceManager.ReplaceProductTokens(c_strApplicationDescription)
        ' The service starts only on demand, not at boot.
        serviceInstaller.StartType = ServiceStartMode.Manual
        ' Both installers run together, so the account and the service are registered in one
        ' installation.
        Installers.AddRange(New System.Configuration.Install.Installer() {processInstaller, serviceInstaller})
    End Sub

End Class
