''' <summary>
''' Reads the KC server path from the registry, trying the native key first and the Wow6432Node key
''' second, and finds the folder of whichever assembly calls GetInstalledPath. Both helpers are
''' shared and keep no state.
''' </summary>
Public Class KCUtil

    Private Const ACServerKey As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Galtarix Image Products\Ascent Capture\3.0"
    Private Const ACWow6432ServerKey As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Galtarix Image Products\Ascent Capture\3.0"
    Private Const ACServerPath As String = "ServerPath"
    Private Const STR_BACKSLASH As String = "\"
    Public Shared Function GetACServerPath() As String

        Dim regServerPath As Object
        ' GetValue yields Nothing both when the key is missing and when the ServerPath value is
        ' missing, so either case falls through to the Wow6432Node key.
        regServerPath = My.Computer.Registry.GetValue(ACServerKey, ACServerPath, Nothing)
        If regServerPath Is Nothing Then
            regServerPath = My.Computer.Registry.GetValue(ACWow6432ServerKey, ACServerPath, Nothing)
            If regServerPath Is Nothing Then
                Throw New Exception("KC is not available.")
            End If
        End If
        Return regServerPath.ToString
    End Function

    Public Shared Function GetInstalledPath() As String
        ' Get the installed path of this DLL.
        Dim asm As System.Reflection.Assembly
        Dim installedPath As String
        installedPath = Nothing
        ' GetCallingAssembly gives the assembly whose code called this method, so the result is
        ' that caller's folder; for example C:\App\Lib.dll gives C:\App\ with the backslash
        ' appended below.
        asm = System.Reflection.Assembly.GetCallingAssembly()
        Dim filePath As String = asm.Location
        installedPath = System.IO.Path.GetDirectoryName(filePath)
        If Not installedPath.EndsWith(STR_BACKSLASH) Then
            installedPath &= STR_BACKSLASH
        End If
        Return installedPath
    End Function

End Class
