Imports System.Text
Imports System.Runtime.InteropServices
Imports System.IO

Friend Class IniFile
    Dim m_Path As String

    Sub New(ByVal strIniPath As String)
        m_Path = strIniPath
    End Sub

#Region "Interop"
    <DllImport("kernel32")> _
    Private Shared Function WritePrivateProfileString(ByVal section As String, ByVal key As String, ByVal val As String, ByVal filePath As String) As Long
    End Function

    <DllImport("kernel32")> _
    Private Shared Function GetPrivateProfileString( _
                    ByVal section As String, _
                    ByVal key As String, _
                    ByVal defaultValue As String, _
                    ByVal retVal As StringBuilder, _
                    ByVal size As Integer, _
                    ByVal filePath As String) As Integer
    End Function

    <DllImport("kernel32")> _
    Public Shared Function GetPrivateProfileSectionNames( _
                    ByVal lpszReturnBuffer As IntPtr, _
                    ByVal nSize As Integer, _
                    ByVal lpFileName As String) As Integer
    End Function
#End Region

    Public Property Path() As String
        Get
            Return m_Path
        End Get
        Set(ByVal value As String)
            m_Path = value
        End Set
    End Property

    Public Function Sections() As String()
        Dim txt As String
        Dim len As Integer
        ' Section names come back as one block of null-separated ANSI strings; names past the
        ' 1024-character buffer are cut off.
        Dim ptr As IntPtr = Marshal.StringToHGlobalAnsi(New String(Chr(0), 1024))
        len = GetPrivateProfileSectionNames(ptr, 1024, Path)
        ' The returned length excludes the final terminator, and empty entries are dropped, so a
        ' file with no sections gives an empty array.
        txt = Marshal.PtrToStringAnsi(ptr, len)
        Marshal.FreeHGlobal(ptr)
        Return txt.Split(New Char() {Chr(0)}, StringSplitOptions.RemoveEmptyEntries)
    End Function
    Public Sub WriteKey(ByVal section As String, ByVal key As String, ByVal value As String)
        WritePrivateProfileString(section, key, value, Path)
    End Sub

    Public Function ReadKey(ByVal section As String, ByVal key As String) As String
        Dim lpRet As New StringBuilder(256)

        ' A missing section or key reads as an empty string; values longer than the buffer are
        ' truncated.
        GetPrivateProfileString(section, key, String.Empty, lpRet, 255, Path)

        Return lpRet.ToString()
    End Function

    Function AsText() As String
        AsText = String.Empty
        ' FileMode.Open throws if the file does not exist.
        Using sr As New StreamReader( _
            New FileStream(Path, FileMode.Open, FileAccess.Read))

            AsText = sr.ReadToEnd()

        End Using
    End Function
End Class
