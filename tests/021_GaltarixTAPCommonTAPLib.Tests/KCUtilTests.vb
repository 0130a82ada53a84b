Imports Galtarix.TAPCommon.TAPLib
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' The only test class that writes the registry.
''' </summary>
Public Class KCUtilTests

    <Fact>
    Public Sub ServerPathComesFromTheRegistry()
        Const keyName As String = "SOFTWARE\Galtarix Image Products\Ascent Capture\3.0"
        ' CreateSubKey opens the key or creates it under LocalMachine, which needs the right to
        ' write there.
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(keyName)
            ' The earlier value is kept so the Finally block restores it, or deletes the value
            ' when there was none.
            Dim previous As Object = key.GetValue("ServerPath")
            Try
                key.SetValue("ServerPath", "/srv/capture/server")
                ' GetACServerPath returns the stored string unchanged, with no path normalising.
                Assert.Equal("/srv/capture/server", KCUtil.GetACServerPath())
            Finally
                If previous Is Nothing Then key.DeleteValue("ServerPath", False) Else key.SetValue("ServerPath", previous)
            End Try
        End Using
    End Sub
End Class
