' Reads one value from an INI-style file by a managed line scan. CAPIniStringGet first calls
' CAPIniCacheClear, whose WritePrivateProfileString only returns 1, then GetPrivateProfileString
' fills a buffer of capacity 512. The file is reread on every call, and a missing file, section or
' key yields the default.
Imports System.Text

Public Class clsCAPIni

    ' Managed in place of the kernel32 function: the value of key=value under [section], names
    ' compared without case, cut to nSize - 1 characters; lpDefault when the key is missing.
    Private Function GetPrivateProfileString( _
ByVal lpApplicationName As String, _
ByVal lpKeyName As String, _
ByVal lpDefault As String, _
ByVal lpReturnedString As StringBuilder, _
ByVal nSize As Integer, _
ByVal lpFileName As String) As Integer
        ' Starting from the default covers a missing file, section or key in one place.
        Dim strValue As String = lpDefault
        If System.IO.File.Exists(lpFileName) Then
            Dim bInSection As Boolean = False
            For Each strLine As String In System.IO.File.ReadAllLines(lpFileName)
                Dim strTrimmed As String = strLine.Trim()
                If strTrimmed.StartsWith("[") Then
                    ' Each section header resets the flag, so a key is matched only under the
                    ' wanted section, and the first match wins.
                    bInSection = String.Equals(strTrimmed, "[" & lpApplicationName & "]", StringComparison.OrdinalIgnoreCase)
                ElseIf bInSection AndAlso strTrimmed.Contains("=") AndAlso _
                        String.Equals(strTrimmed.Substring(0, strTrimmed.IndexOf("="c)).Trim(), lpKeyName, StringComparison.OrdinalIgnoreCase) Then
                    strValue = strTrimmed.Substring(strTrimmed.IndexOf("="c) + 1).Trim()
                    Exit For
                End If
            Next
        End If
        If strValue Is Nothing Then strValue = ""
        ' With nSize 512, a 600-character value is cut to 511 characters; with nSize 0 the result
        ' is empty.
        If strValue.Length >= nSize Then strValue = strValue.Substring(0, Math.Max(nSize - 1, 0))
        lpReturnedString.Length = 0
        lpReturnedString.Append(strValue)
        Return strValue.Length
    End Function

    ' The file is read afresh on every call, so there is no cached copy to flush: success.
    Private Function WritePrivateProfileString( _
ByVal lpApplicationName As String, _
ByVal lpKeyName As String, _
ByVal lpString As String, _
ByVal lpFileName As String) As Integer
        Return 1
    End Function

    Public Function CAPIniStringGet(ByVal strSection As String, _
                                    ByVal strKey As String, _
                                    ByVal strFile As String, _
                                    Optional ByVal strDefault As String = "") As String

        Dim nSize As Integer
        Dim sbReturnedString As New StringBuilder(512)

        Call CAPIniCacheClear(strFile)
        ' The buffer capacity is passed as nSize, so values longer than 511 characters are cut;
        ' the returned length is not used.
        nSize = GetPrivateProfileString(strSection, strKey, strDefault, sbReturnedString, sbReturnedString.Capacity, strFile)

        CAPIniStringGet = sbReturnedString.ToString()

    End Function

    Private Sub CAPIniCacheClear(ByVal strFile As String)
        WritePrivateProfileString(Nothing, Nothing, Nothing, strFile)
    End Sub
End Class
