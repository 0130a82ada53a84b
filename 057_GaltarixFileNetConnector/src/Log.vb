' Appends timestamped, severity-tagged lines to daily, per-station log files under a directory
' read from the local machine registry. Write reads the minimum level from the registry once and
' caches it in shared fields. It then creates the log directory, filters the message and appends
' one line to the day's file. Debug output goes to its own file and is switched on by a marker
' file rather than by the level. Each registry helper opens and closes its own key, so every
' written line reads the registry again.
Imports Microsoft.Win32
Imports System.IO
Imports System.Text.RegularExpressions
Public Class Log
    Private Const MODULE_NAME _
        = "KCEC-FileNet Content Manager"

    Public Const REGISTRY_KEY_SOFTWARE = "Software"
    Public Const REGISTRY_KEY_GALTARIX = "Galtarix Image Products"
    Public Const REGISTRY_KEY_ASCENT = "Ascent Capture"
    Public Const REGISTRY_KEY_ASCENT_Server = "Ascent Capture Server"
    Public Const REGISTRY_KEY_VERSION = "3.0"

    ''' <summary>
    ''' Defaults to Message only until the first Write replaces it with the registry setting;
    ''' m_bModeSet makes that read happen once per process.
    ''' </summary>
    Shared m_Mode As LogType = LogType.Message
    Private Shared m_bModeSet As Boolean = False

    Public Shared Sub Write(ByVal message As String, ByVal functionName As String, ByVal type As LogType)

        ' The level is read only here, so a registry change after the first Write has no effect
        ' until restart.
        If m_bModeSet = False Then
            m_Mode = GetLogMode()
            m_bModeSet = True
        End If

        Dim logFileName As String

        Dim strMessageType As String = ""

        ' A type outside these four cases leaves the tag empty.
        Select Case type
            Case LogType.Debug
                strMessageType = " [DEBUG] "
            Case LogType.Message
                strMessageType = " [INFO] "
            Case LogType.Error
                strMessageType = " [ERROR] "
            Case LogType.Fatal
                strMessageType = " [FATAL] "
        End Select

        ' For example, type Error from "Export" with "timeout" gives " [ERROR] Export:: timeout".
        message = strMessageType & functionName & ":: " & message

        Dim logPath As String = GetLogPath()
        ' The directory is created before filtering, so it appears even when the message is then
        ' dropped.
        If Directory.Exists(logPath) = False Then
            Directory.CreateDirectory(logPath)
        End If

        ' Debug lines ignore the configured level; they are written only while a file named
        ' debug.txt exists in the log directory.
        If type = LogType.Debug And
            File.Exists(logPath & "debug.txt") = False Then
            Return
        End If

        ' For example, with mode Error (rank 2) a Message (rank 1) is dropped and a Fatal (rank 3)
        ' is written.
        If type <> LogType.Debug And
            LevelRank(type) < LevelRank(m_Mode) Then
            Return
        End If

        logFileName = GetLogFileName(type)

        ' True opens in append mode and creates the file if absent; the file is opened and closed
        ' for every line.
        Dim logStream As New StreamWriter(logPath & logFileName, True)
        logStream.Write("[" & DateTime.Now.ToLongTimeString() _
                        & "] " & message & vbCrLf)
        logStream.Close()

    End Sub

    ''' <summary>
    ''' Rank order used by the level filter; an unrecognized type gets the highest rank and always
    ''' passes.
    ''' </summary>
    Private Shared Function LevelRank(ByVal t As LogType) As Integer
        Select Case t
            Case LogType.Debug
                Return 0
            Case LogType.Message
                Return 1
            Case LogType.Error
                Return 2
            Case LogType.Fatal
                Return 3
            Case Else
                Return Integer.MaxValue
        End Select
    End Function

    Public Shared Function GetServerPath() As String
        Dim ascentKey As RegistryKey = GetAscentRegistryKey()

        Dim serverPath As String _
            = ascentKey.GetValue("ServerPath", "").ToString()
        ascentKey.Close()

        Return serverPath
    End Function

    Private Shared Function GetLogPath() As String
        Dim ascentKey As RegistryKey = GetAscentRegistryKey()

        Dim serverPath As String _
            = ascentKey.GetValue("ServerPath", "").ToString()
        ascentKey.Close()

        ' A separator is appended here, so ServerPath is expected to have none at its end.
        Return serverPath & "\Logs\"
    End Function

    ''' <summary>
    ''' For example, station "SCAN01" in month 3 on day 7 gives "SCAN01_03_07_&lt;year&gt;.log",
    ''' with "_debug" before ".log" for debug lines.
    ''' </summary>
    Private Shared Function GetLogFileName(ByVal type As LogType) As String
        Dim fileName As String
        If type = LogType.Debug Then
            fileName = GetStationID() & "_" &
                Pad(2, DateTime.Now.Month.ToString()) & "_" &
                Pad(2, DateTime.Now.Day.ToString()) & "_" &
                DateTime.Now.Year & "_debug.log"
        Else
            fileName = GetStationID() & "_" &
                Pad(2, DateTime.Now.Month.ToString()) & "_" &
                Pad(2, DateTime.Now.Day.ToString()) & "_" &
                DateTime.Now.Year & ".log"
        End If

        Return fileName
    End Function

    ''' <summary>
    ''' A missing, non-numeric or out-of-range LogMode yields Error. The key is opened outside the
    ''' Try, so a missing key throws to the caller instead of defaulting.
    ''' </summary>
    Private Shared Function GetLogMode() As LogType

        Dim reg As RegistryKey = GetAscentRegistryKey()
        Dim type As LogType = LogType.Error

        Try
            Select Case Integer.Parse(reg.GetValue("LogMode", "").ToString())
                Case 0
                    type = LogType.Debug
                Case 1
                    type = LogType.Message
                Case 2
                    type = LogType.Error
                Case 3
                    type = LogType.Fatal
            End Select

        Catch
            Return LogType.Error
        Finally
            reg.Close()
        End Try

        Return type
    End Function

    ''' <summary>
    ''' Opens HKLM\Software\Galtarix Image Products\Ascent Capture\3.0 read-only. If any level is
    ''' missing, OpenSubKey returns Nothing and the next step throws NullReferenceException.
    ''' </summary>
    Public Shared Function GetAscentRegistryKey() As RegistryKey
        Dim reg As RegistryKey = Registry.LocalMachine
        Dim parent As RegistryKey = reg.OpenSubKey(REGISTRY_KEY_SOFTWARE)
        reg = parent.OpenSubKey(REGISTRY_KEY_GALTARIX)
        parent.Close()
        parent = reg
        reg = parent.OpenSubKey(REGISTRY_KEY_ASCENT)
        parent.Close()
        parent = reg
        reg = parent.OpenSubKey(REGISTRY_KEY_VERSION)
        parent.Close()

        Return reg
    End Function

    ''' <summary>
    ''' Returns "unknown" when the StationID value is absent.
    ''' </summary>
    Public Shared Function GetStationID() As String
        Dim ascentKey As RegistryKey = GetAscentRegistryKey()
        Dim stationID As String = ascentKey.GetValue("StationID", "unknown").ToString()
        ascentKey.Close()
        Return stationID
    End Function

    ''' <summary>
    ''' Left-pads with zeros; "7" with length 2 gives "07", and longer strings are returned
    ''' unchanged.
    ''' </summary>
    Public Shared Function Pad(ByVal nLength As Integer, ByVal strTarget As String) As String
        Do While (strTarget.Length < nLength)
            strTarget = "0" & strTarget
        Loop

        Return strTarget
    End Function

    Public Shared Function MakePathSafe(ByVal strTarget As String) As String
        'Strips all punctuation that could potentially be bad for path names.
        Dim rgx As New Regex("[/: \\&:!@#\$%\^&*()~`|{}?<>""'\[\]+=]")
        ' Each matched character becomes one underscore, so "Q1 report/v2.pdf" gives
        ' "Q1_report_v2.pdf"; dots, commas and hyphens are kept.
        Return rgx.Replace(strTarget, "_")
    End Function

End Class
