''' <summary>
''' Logger class for ACICLNT
''' </summary>
Public Class Logger

    ''' <summary>
    ''' Raised after each successful user log write.
    ''' </summary>
    Public Event UserLogUpdated()
    Public Event DebugLogUpdated()

    Private m_strLogFilePath As String
    Private m_strLogFileAltPath As String
    Private m_strResourceFile As String

    ''' <summary>
    ''' Compared by LogReadStatus with the file's last write time. The tail is re-read only when
    ''' this or the cached length differs.
    ''' </summary>
    Private m_dtmUserLogFileUpdate As Date

    Private m_lUserLogFileLength As Long

    ''' <summary>
    ''' Default value is -1, i.e. unlimited; 0 disables logging
    ''' </summary>
    Private m_lMaxLogFileSize As Integer = -1
    Private m_monitoringEnabled As Boolean

    Private disposedValue As Boolean = False

    Public Property LogFilePath As String
        Get
            If String.IsNullOrEmpty(m_strLogFilePath) Then
                ' An unset path falls back to the root of drive C.
                Return "C:\"
            End If
            Return m_strLogFilePath
        End Get
        Set(value As String)
            'remove a trailing backslash if any,
            'then add a trailing backslash
            m_strLogFilePath = System.Text.RegularExpressions.Regex.Replace(value, "\\$", "") & "\"
        End Set
    End Property

    Public Property LogFileAltPath As String
        Get
            If String.IsNullOrEmpty(m_strLogFileAltPath) Then
                System.Diagnostics.Trace.WriteLine("No LogFileAltPath specified. Defaulting to C:\")
                Return "C:\"
            End If
            Return m_strLogFileAltPath
        End Get
        Set(value As String)
            'remove a trailing backslash if any,
            'then add a trailing backslash
            m_strLogFileAltPath = System.Text.RegularExpressions.Regex.Replace(value, "\\$", "") & "\"
        End Set
    End Property

    Public Property MaxLogFileSize As Integer
        Get
            Return m_lMaxLogFileSize
        End Get
        Set(value As Integer)
            ' For example, setting -5 stores -1 (unlimited). Setting 0 turns logging off in
            ' WriteLine.
            m_lMaxLogFileSize = Math.Max(-1, value)
        End Set
    End Property

    Public Property MonitoringEnabled As Boolean
        Get
            Return m_monitoringEnabled
        End Get
        Set(value As Boolean)
            m_monitoringEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Writes message information into the log
    ''' </summary>
    ''' <param name="nMsg">Msg unique to module or ACI user.</param>
    ''' <param name="strMsg">Message text.</param>
    ''' <remarks></remarks>
    Public Sub UserLogWriteString(nMsg As Integer, strMsg As String)
        ' The line is the timestamp followed by a comma and FormatError's output. For example,
        ' message 7 with text "done" becomes "<time>, (7) done".
        user_LogWrite(If(Galtarix.RENLETEC.Configuration.AscentInfo.MillisecondsLogging, DateTime.Now.ToString("MM/dd/yyyy HH:mm:ss.fff"), DateTime.Now.ToString()) & "," & FormatError(nMsg, strMsg))
    End Sub

    ''' <summary>
    ''' Writes Messages and Errors in the log file
    ''' </summary>
    ''' <param name="nMsg">Msg unique to module or ACI user.</param>
    ''' <param name="nErrNo">Program Error number</param>
    ''' <param name="strExtra">optional extra information.</param>
    ''' <remarks></remarks>
    Public Sub UserLogWrite(nMsg As Integer, nErrNo As Integer, strExtra As String)
        ' Looks up the message text for nMsg. Error number and extra text are appended after a
        ' colon only when FormatError returns something.
        Dim strLine As String = String.Format("{0}, ({1}) {2}", If(Galtarix.RENLETEC.Configuration.AscentInfo.MillisecondsLogging, DateTime.Now.ToString("MM/dd/yyyy HH:mm:ss.fff"), DateTime.Now.ToString()), nMsg, lookup_String(nMsg))
        Dim strError As String = FormatError(nErrNo, strExtra)
        strLine = append_Message(strLine, strError)
        user_LogWrite(strLine)
    End Sub

    Public Sub UserLogWriteWarning(lWarning As Integer, strWarning As String)
        ' The warning number is used both as the message number and as the error number. Every
        ' "%s" in its resource text is replaced with strWarning.
        UserLogWrite(lWarning, lWarning, System.Text.RegularExpressions.Regex.Replace(GetResString(lWarning), "%s", strWarning))
    End Sub

    ''' <summary>
    ''' Read tail of log file to get latest status messages
    ''' </summary>
    ''' <param name="nLinesFromBottom">number of lines to read from the end of the log file</param>
    ''' <returns></returns>
    Public Function LogReadStatus(ByRef nLinesFromBottom As Integer) As String
        Dim dt As DateTime
        Dim nLen As Long
        Dim strLogFile As String

        If nLinesFromBottom <= 0 Then
            Return String.Empty
        End If

        strLogFile = DefaultLogFile
        If Not IO.File.Exists(strLogFile) Then
            strLogFile = AltLogFile
            If Not IO.File.Exists(strLogFile) Then
                Return String.Empty
            End If
        End If

        Try
            Dim strLines As New List(Of String)(nLinesFromBottom)
            With New System.IO.FileInfo(strLogFile)
                nLen = .Length
                dt = .LastWriteTime
            End With

            ' Or is used rather than OrElse, but both operands are plain comparisons, so
            ' evaluating both has no side effects.
            If (nLen <> m_lUserLogFileLength) Or (dt <> m_dtmUserLogFileUpdate) Then
                Using rd As New System.IO.StreamReader(strLogFile)
                    While rd.Peek >= 0

                        ' Keeps a sliding window. Once the list holds the requested count, the
                        ' oldest line is dropped before each new one, leaving the last N lines in
                        ' file order.
                        If strLines.Count = nLinesFromBottom Then
                            strLines.RemoveAt(0)
                        End If
                        strLines.Add(rd.ReadLine)
                    End While
                End Using
                Return String.Join(Environment.NewLine, strLines.ToArray)
            End If

        Catch outOfMemEx As OutOfMemoryException
            WriteToCaptureErrorLog(outOfMemEx)
        Catch fnfEx As System.IO.FileNotFoundException
            WriteToCaptureErrorLog(fnfEx)
        Catch dnfEx As System.IO.DirectoryNotFoundException
            WriteToCaptureErrorLog(dnfEx)
        Catch ioEx As System.IO.IOException
            WriteToCaptureErrorLog(ioEx)
        Catch secEx As Security.SecurityException
            WriteToCaptureErrorLog(secEx)
        Catch uAuthEx As UnauthorizedAccessException
            WriteToCaptureErrorLog(uAuthEx)
        End Try

        Return String.Empty
    End Function

    Public Function LogReadStatusHtml() As String
        Dim strLines As String
        Dim sHtml As String = String.Empty

        Dim nStart As Integer
        Dim nEnd As Integer
        Dim nVal As Integer
        Dim strColor As String

        ' Takes the last 15 lines and walks them backward, so the newest entry comes first in the
        ' HTML.
        Dim strAll() As String = Split(LogReadStatus(15), Environment.NewLine)
        For nLine As Integer = UBound(strAll) To 0 Step -1
            strLines = strAll(nLine)
            If Len(strLines) > 0 Then
                ' Reads the number between the first "(" and the next ")". Entries from
                ' UserLogWrite put the message number there.
                nStart = InStr(1, strLines, "(") + 1
                nEnd = InStr(nStart, strLines, ")")
                If (nStart > 0) And (nEnd > nStart) Then
                    If Not Integer.TryParse(Mid(strLines, nStart, nEnd - nStart), nVal) Then
                        nVal = -1
                    End If
                Else
                    nVal = -1
                End If

                ' 0 to 1999 gives green, 2000 to 2999 gives yellow, and anything else gives red.
                ' That includes lines with no parsable number. For example, "(2500)" is yellow.
                If (nVal >= 0) And (nVal < 3000) Then
                    If nVal >= 2000 Then
                        strColor = "yellow"
                    Else
                        strColor = "green"
                    End If
                Else
                    strColor = "red"
                End If
                ' The log text is HTML-encoded, so log content cannot inject markup into the page.
                sHtml = sHtml & "<img src=""images/bullet_" & strColor & ".gif""> " & System.Net.WebUtility.HtmlEncode(strLines) & "<BR>"
            End If
        Next
        Return sHtml
    End Function

    Private Sub WriteLine(ByRef strFile As String, ByRef strLine As String, bRaise As Boolean)
        Dim intMaxTries As Integer

        If m_lMaxLogFileSize = 0 Then
            'if MaxLogFileSize is 0 then do not log anything
            Return
        End If

        Dim fi As New System.IO.FileInfo(strFile)
        ' When a size limit is set and the file has reached it, the file is renamed to a
        ' timestamped name in the same folder, and the write below starts a new file.
        If m_lMaxLogFileSize <> -1 AndAlso fi.Exists Then
            If fi.Length >= m_lMaxLogFileSize Then
                Try
                    System.IO.File.Move(strFile, System.IO.Path.Combine(System.IO.Path.GetDirectoryName(strFile), GetNewLogFileName()))
                Catch
                    ' A failed rename is raised only for the default log. For the alternate log,
                    ' writing carries on into the oversized file.
                    If bRaise Then
                        Throw
                    End If
                End Try
            End If
        End If

        intMaxTries = 50
        While (True)
            Try
                Using swLogWrite As New System.IO.StreamWriter(strFile, True, System.Text.Encoding.UTF8)
                    swLogWrite.WriteLine(strLine)
                End Using
                Exit While
            Catch ex As Exception When TypeOf ex Is System.IO.DirectoryNotFoundException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is Security.SecurityException
                Throw
            Catch
                ' Other failures, such as the file being locked, are retried. With 50 tries this
                ' means up to 49 one-second waits before the last error is thrown.
                intMaxTries -= 1
                If intMaxTries > 0 Then
                    ' Try for up to 50 seconds to write to the log
                    ' Sometimes another process has the log open
                    System.Threading.Thread.Sleep(1000)
                Else
                    Throw
                End If
            End Try
        End While
    End Sub

    Private Function lookup_String(ByRef nMsg As Integer) As String
        Dim strMsg As String = String.Empty

        If (nMsg > 0) Then
            ' Resources are looked up by the key "str" plus the number. An unknown number gives
            ' the text of resource str8008 followed by the number. Non-positive numbers give an
            ' empty string.
            strMsg = My.Resources.ResourceManager.GetString("str" & nMsg)
            If String.IsNullOrEmpty(strMsg) Then
                strMsg = My.Resources.str8008 & " - " & Str(nMsg)
            End If
        End If

        Return strMsg
    End Function

    'appends strMsg2 to strMsg1

    Private Function append_Message(ByRef strMsg1 As String, ByRef strMsg2 As String) As String
        'if there is a second message to print
        If Len(strMsg2) > 0 Then
            append_Message = strMsg1 & ": " & strMsg2
        Else
            append_Message = strMsg1
        End If
    End Function

    ''' <summary>
    ''' removes all the unwanted linebreaks from the string from the log file's line
    ''' </summary>
    ''' <param name="strLine"></param>
    ''' <returns></returns>
    Private Function line_RemoveLineBreaks(strLine As String) As String
        'remove linebreaks
        strLine = System.Text.RegularExpressions.Regex.Replace(strLine, "[\r\n]", "")

        'replace tab characters if any with two spaces
        strLine = System.Text.RegularExpressions.Regex.Replace(strLine, "\t", "  ")
        Return strLine
    End Function

    ''' <summary>
    ''' Removing line breaks keeps each entry on one physical line, which LogReadStatus and
    ''' LogReadStatusHtml depend on when reading by line.
    ''' </summary>
    Private Sub user_LogWrite(strLine As String)
        Dim strFileName As String
        Dim strNoLinebreaksString As String

        If MonitoringEnabled Then
            Galtarix.Capture.WmiProvider.GaltarixCapture_LogEvent.Instance.WriteMessage(line_RemoveLineBreaks(strLine))
        End If

        Try
            strFileName = DefaultLogFile
            strNoLinebreaksString = line_RemoveLineBreaks(strLine)
            WriteLine(strFileName, strNoLinebreaksString, True)
        Catch
            strFileName = AltLogFile
            strNoLinebreaksString = line_RemoveLineBreaks(strLine)
            WriteLine(strFileName, strNoLinebreaksString, False)
        End Try

        RaiseEvent UserLogUpdated()
    End Sub

    Private ReadOnly Property AltLogFile As String
        Get
            ' The file name carries a two-digit year and month, so each month is written to a new
            ' file.
            Return $"{LogFileAltPath}ACIC{Date.Now:yyMM}.TXT"
        End Get
    End Property

    Private ReadOnly Property DefaultLogFile As String
        Get
            Return $"{LogFilePath}ACIC{Date.Now:yyMM}.TXT"
        End Get
    End Property

    Private Function GetNewLogFileName() As String
        ' Used only for rotated files. It includes seconds and an AM/PM marker to tell apart
        ' rotations on the same day.
        Return $"ACIC {Date.Now:yyyy-MM-dd hh.mm.ss tt}.TXT"
    End Function

    Private Function GetResString(nMsg As Integer) As String
        Dim msg As String

        ' Zero means no message, so an empty string is returned. A missing resource yields a
        ' generic unknown-error text that includes the number.
        If (nMsg = 0) Then
            Return String.Empty
        End If

        msg = My.Resources.ResourceManager.GetString("str" & nMsg)
        If String.IsNullOrEmpty(msg) Then
            msg = "Unknown error - " & nMsg.ToString
        End If
        Return msg
    End Function

    'returns
    '" (nMsg) msg"

    Private Function FormatError(ByRef lError As Integer, ByRef strError As String) As String
        Dim strMsg As String

        strMsg = ""

        '"007"
        If lError <> 0 Then
            strMsg = strMsg & " (" & CStr(lError) & ")"
        End If

        'and the text, if there is any
        If Len(Trim(strError)) > 0 Then
            strMsg = strMsg & " " & Trim(strError)
        End If

        FormatError = strMsg
    End Function

    Private Sub WriteToCaptureErrorLog(ex As Exception)
        ' Failures while reading the log are sent to a separate capture log with the full
        ' exception text, so they never recurse into this logger.
        Dim oCaptureLog As New RENLETEC.Log.CaptureLog()
        oCaptureLog.LogError(My.Application.Info.Description, 0, 0, 0, 0, 0, _
                            ex.ToString(), String.Empty, String.Empty)
    End Sub
End Class
