Imports System.IO

''' <summary>
''' Reads an INI file's sections.
''' </summary>
Public Class IniHelper

    Private ReadOnly m_strFileName As String

    Public Sub New(ByVal fileName As String)
        m_strFileName = fileName
    End Sub

    ''' <summary>
    ''' The key=value lines of a section (name matched without case); comment lines are skipped.
    ''' </summary>
    Public Function GetKeysValuesOnSection(ByVal section As String) As Dictionary(Of String, String)
        ' Keys match case-insensitively, so "Path" and "PATH" are one entry.
        Dim result As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim bInSection As Boolean = False
        ' Reads the whole file on every call, and File.ReadAllLines throws if the file is missing.
        For Each strLine As String In File.ReadAllLines(m_strFileName)
            Dim strTrimmed As String = strLine.Trim()
            If strTrimmed.StartsWith("[") AndAlso strTrimmed.EndsWith("]") Then
                ' Each header switches reading on or off; a repeated section is read again, and
                ' later keys overwrite earlier ones.
                bInSection = String.Equals(strTrimmed.Substring(1, strTrimmed.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase)
            ElseIf bInSection AndAlso strTrimmed.Length > 0 AndAlso Not strTrimmed.StartsWith(";") AndAlso strTrimmed.Contains("=") Then
                ' Splits at the first "=", so "a=b=c" gives key "a" and value "b=c".
                Dim nPos As Integer = strTrimmed.IndexOf("="c)
                result(strTrimmed.Substring(0, nPos).Trim()) = strTrimmed.Substring(nPos + 1).Trim()
            End If
        Next
        ' An unknown section yields an empty dictionary.
        Return result
    End Function
End Class
