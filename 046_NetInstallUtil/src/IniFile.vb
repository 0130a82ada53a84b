Imports System.Text
Imports System.Runtime.InteropServices
Imports System.IO

Friend Class IniFile
    ''' <summary>
    ''' Only state kept: every read and write below reopens the file at this path, so nothing is
    ''' cached between calls.
    ''' </summary>
    Dim m_Path As String

    Sub New(ByVal strIniPath As String)
        m_Path = strIniPath
    End Sub

#Region "Interop"
    ' Managed in place of the kernel32 private-profile functions: the file is read and written as
    ' lines of [section] and key=value, names compared without case.
    Private Shared Function WritePrivateProfileString(ByVal section As String, ByVal key As String, ByVal val As String, ByVal filePath As String) As Long
        Dim lines As New List(Of String)
        If File.Exists(filePath) Then lines.AddRange(File.ReadAllLines(filePath))
        Dim nEnd As Integer
        ' The whole file is loaded into a list, edited in memory, then written back in full; a
        ' Nothing key deletes the section and a Nothing value deletes the key.
        Dim nSection As Integer = FindSection(lines, section, nEnd)
        If nSection < 0 Then
            ' An absent section is created, at the end of the file, only when both key and value
            ' are given; otherwise the file is left untouched.
            If key Is Nothing OrElse val Is Nothing Then Return 1
            lines.Add(String.Format("[{0}]", section))
            lines.Add(String.Format("{0}={1}", key, val))
        ElseIf key Is Nothing Then
            ' Removes the header and every line up to nEnd, so the following section's header
            ' stays in place.
            lines.RemoveRange(nSection, nEnd - nSection)
        Else
            Dim nKey As Integer = FindKey(lines, nSection, nEnd, key)
            If nKey < 0 Then
                ' A new key goes at the end of its section, before the next header: for
                ' "[A]","x=1","[B]", nEnd is 2 and y=2 lands between x=1 and [B].
                If val IsNot Nothing Then lines.Insert(nEnd, String.Format("{0}={1}", key, val))
            ElseIf val Is Nothing Then
                lines.RemoveAt(nKey)
            Else
                lines(nKey) = String.Format("{0}={1}", key, val)
            End If
        End If
        ' The file is rewritten even when the edit changed nothing, such as deleting a key that
        ' was absent.
        File.WriteAllLines(filePath, lines)
        Return 1
    End Function

    Private Shared Function GetPrivateProfileString( _
                    ByVal section As String, _
                    ByVal key As String, _
                    ByVal defaultValue As String, _
                    ByVal retVal As StringBuilder, _
                    ByVal size As Integer, _
                    ByVal filePath As String) As Integer
        Dim value As String = defaultValue
        If File.Exists(filePath) Then
            Dim lines As New List(Of String)(File.ReadAllLines(filePath))
            Dim nEnd As Integer
            Dim nSection As Integer = FindSection(lines, section, nEnd)
            Dim nKey As Integer = If(nSection < 0, -1, FindKey(lines, nSection, nEnd, key))
            ' The value is everything after the first '=', trimmed, so "a = b=c" reads as "b=c".
            If nKey >= 0 Then value = lines(nKey).Substring(lines(nKey).IndexOf("="c) + 1).Trim()
        End If
        If value Is Nothing Then value = String.Empty
        ' Truncation keeps room for a terminator: ReadKey passes 255, so a 300-character value
        ' comes back as 254 characters.
        If value.Length >= size Then value = value.Substring(0, Math.Max(size - 1, 0))
        retVal.Length = 0
        retVal.Append(value)
        Return value.Length
    End Function

    Public Shared Function GetPrivateProfileSectionNames( _
                    ByVal lpszReturnBuffer As IntPtr, _
                    ByVal nSize As Integer, _
                    ByVal lpFileName As String) As Integer
        Dim names As New StringBuilder()
        If File.Exists(lpFileName) Then
            For Each line As String In File.ReadAllLines(lpFileName)
                line = line.Trim()
                ' Header lines are matched after trimming, and each name is followed by a null
                ' character.
                If line.StartsWith("[") AndAlso line.EndsWith("]") Then names.Append(line.Substring(1, line.Length - 2)).Append(Chr(0))
            Next
        End If
        Dim bytes() As Byte = Encoding.Default.GetBytes(names.ToString())
        ' Two bytes are held back for the double-null end marker; with nSize 1024 at most 1022
        ' bytes of names are copied, counted in Encoding.Default bytes rather than characters.
        Dim nLength As Integer = Math.Min(bytes.Length, Math.Max(nSize - 2, 0))
        Marshal.Copy(bytes, 0, lpszReturnBuffer, nLength)
        ' Writes the end marker right after the copied names, with one zero byte when nSize leaves
        ' room for only one.
        Marshal.Copy(New Byte() {0, 0}, 0, lpszReturnBuffer + nLength, Math.Min(2, nSize - nLength))
        Return nLength
    End Function

    ' Index of the [section] line, with nEnd set to the index after its last line; -1 when absent.
    Private Shared Function FindSection(ByVal lines As List(Of String), ByVal section As String, ByRef nEnd As Integer) As Integer
        ' Comparison ignores case and surrounding spaces; with duplicate headers the first one
        ' wins. nEnd is left unchanged when the section is missing, so callers check the result
        ' first.
        Dim nSection As Integer = lines.FindIndex(Function(l) String.Equals(l.Trim(), "[" & section & "]", StringComparison.OrdinalIgnoreCase))
        If nSection >= 0 Then
            ' Any later line beginning with '[' after leading spaces ends the section, even when
            ' it is not a complete header.
            nEnd = lines.FindIndex(nSection + 1, Function(l) l.TrimStart().StartsWith("["))
            If nEnd < 0 Then nEnd = lines.Count
        End If
        Return nSection
    End Function

    Private Shared Function FindKey(ByVal lines As List(Of String), ByVal nSection As Integer, ByVal nEnd As Integer, ByVal key As String) As Integer
        For i As Integer = nSection + 1 To nEnd - 1
            Dim n As Integer = lines(i).IndexOf("="c)
            ' Requiring n > 0 skips lines without '=' and lines starting with it; the first
            ' matching key in the section wins.
            If n > 0 AndAlso String.Equals(lines(i).Substring(0, n).Trim(), key, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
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
        ' Passing Nothing as value deletes the key; passing Nothing as key deletes the whole
        ' section.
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
        ' The result starts empty and is replaced by the file's whole text once it has been read.
        AsText = String.Empty
        ' FileMode.Open throws if the file does not exist.
        Using sr As New StreamReader( _
            New FileStream(Path, FileMode.Open, FileAccess.Read))

            AsText = sr.ReadToEnd()

        End Using
    End Function
End Class
