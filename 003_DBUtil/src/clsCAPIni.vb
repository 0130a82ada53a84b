Imports System.Text

Public Class clsCAPIni

    Private Declare Unicode Function GetPrivateProfileString Lib "kernel32" _
Alias "GetPrivateProfileString" ( _
ByVal lpApplicationName As String, _
ByVal lpKeyName As String, _
ByVal lpDefault As String, _
ByVal lpReturnedString As StringBuilder, _
ByVal nSize As Integer, _
ByVal lpFileName As String) As Integer

    Private Declare Unicode Function WritePrivateProfileString Lib "kernel32" _
Alias "WritePrivateProfileString" ( _
ByVal lpApplicationName As String, _
ByVal lpKeyName As String, _
ByVal lpString As String, _
ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Returns strDefault when the key is missing. Values longer than 511 characters are cut to fit
    ''' the 512-character buffer.
    ''' </summary>
    Public Function CAPIniStringGet(ByVal strSection As String, _
                                    ByVal strKey As String, _
                                    ByVal strFile As String, _
                                    Optional ByVal strDefault As String = "") As String

        Dim nSize As Integer
        Dim sbReturnedString As New StringBuilder(512)

        Call CAPIniCacheClear(strFile)
        nSize = GetPrivateProfileString(strSection, strKey, strDefault, sbReturnedString, sbReturnedString.Capacity, strFile)

        CAPIniStringGet = sbReturnedString.ToString()

    End Function

    ''' <summary>
    ''' Passing Nothing for section, key and value makes Windows flush its cached copy of the file,
    ''' so the next read sees changes made by other processes.
    ''' </summary>
    Private Sub CAPIniCacheClear(ByVal strFile As String)
        WritePrivateProfileString(Nothing, Nothing, Nothing, strFile)
    End Sub
End Class
