Imports System.IO
Imports System.Diagnostics
Imports System.Text.RegularExpressions

''' <summary>
'''  Custom TraceListener class for transaction logging.
''' </summary>
''' <summary>
''' Trace listener writing a dated, timestamped text log. The target comes from the command line:
''' /logmonthly:folder gives one file per month, /l:file a fixed file, otherwise C:\ACXMLAIL.TXT.
''' </summary>
Public Class LogTraceListener
    Inherits TraceListener

    #Region "Class Members"
    Private m_strFileName As String = "C:\ACXMLAIL.TXT"
    Private m_oTextWriter As TextWriter
    ''' <summary>
    ''' Set after the first date stamp and never reset, so each instance writes one date header,
    ''' even past midnight or after rolling to a new monthly file.
    ''' </summary>
    Private m_bIsWritten As Boolean = False
    Private m_strLogMonthlyFolder As String
    #End Region

    #Region "Instance Creation"
    ''' <summary>
    '''  Initializes a new instance of the LogTraceListener class.
    ''' </summary>
    Public Sub New()
        ' Does not read the command line, so this instance always logs to the default file.
        MyBase.New()
    End Sub

    ''' <summary>
    '''  Initializes a new instance of the LogTraceListener class.
    ''' </summary>
    Public Sub New(ByVal strName As String)
        MyBase.New(strName)
        ' Command is the VB command-line text after the program name.
        ParseCommandLine(Command)
    End Sub
    #End Region

    #Region "TraceListener overrides"
    ''' <summary>
    '''  Traces an event.
    ''' </summary>
    Public Overrides Sub TraceEvent(ByVal oEventCache As TraceEventCache, ByVal strSource As String, ByVal oEventType As TraceEventType, ByVal nID As Integer, ByVal strMessage As String)
        ' Source, event type and id are dropped; only the message is logged.
        WriteLine(strMessage)
    End Sub

    ''' <summary>
    '''  Writes the specified string.
    ''' </summary>
    Public Overrides Sub Write(ByVal strMessage As String)
        ' No date stamp or timestamp here; only WriteLine adds them.
        TextWriter.Write(strMessage)
    End Sub

    ''' <summary>
    '''  Writes the specified string with a line terminator.
    ''' </summary>
    Public Overrides Sub WriteLine(ByVal strMessage As String)
        WriteDateStamp()

        Dim strFormattedMessage As String
        strFormattedMessage = FormatMessage(strMessage)

        TextWriter.WriteLine(strFormattedMessage)
    End Sub

    ''' <summary>
    '''  Frees all resources used by this instance.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal bIsDisposing As Boolean)
        If (bIsDisposing) Then
            If Not (m_oTextWriter Is Nothing) Then
                m_oTextWriter.Dispose()
            End If
        End If

        MyBase.Dispose(bIsDisposing)
    End Sub
    #End Region

    #Region "TextWriter Accessors"
    ''' <summary>
    '''  Gets or initializes the TextWriter
    ''' </summary>
    Protected Property TextWriter() As TextWriter
        Get
            If (m_oTextWriter Is Nothing) Then
                CreateTextWriter() 'init it here
            Else
                If String.IsNullOrEmpty(m_strLogMonthlyFolder) = False Then
                    ' Recomputed on every access, so the first write after the month changes
                    ' closes the old file and opens the new month's file.
                    Dim strFileName As String = String.Format("{0}\XML_{1}.txt", m_strLogMonthlyFolder, DateTime.Today.ToString("yyMM"))
                    If strFileName.CompareTo(m_strFileName) <> 0 Then
                        m_oTextWriter.Close()
                        m_strFileName = strFileName
                        CreateTextWriter()
                    End If
                End If
            End If

            Return m_oTextWriter
        End Get

        Set(ByVal value As TextWriter)
            m_oTextWriter = value
        End Set
    End Property

    ''' <summary>
    '''  Gets the file name for logging.
    ''' </summary>
    Protected ReadOnly Property FileName() As String
        Get
            Return m_strFileName
        End Get
    End Property

    ''' <summary>
    '''  Creates the text writer.
    ''' </summary>
    ''' <remarks>Throws an OpenLogFileException when the log file cannot be opened for writing.</remarks>
    Protected Sub CreateTextWriter()
        Dim strErrorMessage As String = String.Empty

        Try
            Dim oInfo As New FileInfo(FileName)
            ' Creates missing folders, such as the monthly folder on first use.
            If Not Directory.Exists(oInfo.DirectoryName) Then
                Directory.CreateDirectory(oInfo.DirectoryName)
            End If

            ' Append creates the file if absent. FileShare.ReadWrite lets other processes read or
            ' write it while it is open.
            Dim oStream As New FileStream _
            (FileName, FileMode.Append, FileAccess.Write, FileShare.ReadWrite, 4096, FileOptions.None)
            ' UTF-16; a byte-order mark is written only when the file is empty.
            Dim oWriter As New StreamWriter(oStream, System.Text.Encoding.Unicode)

            ' Each write goes straight to the file, so readers see lines at once and nothing waits
            ' in a buffer.
            oWriter.AutoFlush = True
            m_oTextWriter = oWriter

        Catch oException As IOException
            ' str9016 takes the file name as {0}; either failure ends in OpenLogFileException
            ' below.
            strErrorMessage = String.Format(My.Resources.str9016, FileName)
        Catch oException As SystemException
            strErrorMessage = String.Format(My.Resources.str9016, FileName)
        End Try

        If Not strErrorMessage.Equals(String.Empty) Then
            Throw New OpenLogFileException(strErrorMessage)
        End If
    End Sub
    #End Region

    #Region "Write Accessors"
    ''' <summary>
    '''  Writes a date stamp to the log file.
    ''' </summary>
    Protected Sub WriteDateStamp()
        If Not m_bIsWritten Then
            ' Write a blank line before the date stamp.
            TextWriter.WriteLine()

            ' Write date stamp.
            Dim strDateStamp As String
            strDateStamp = Today.ToShortDateString()
            TextWriter.WriteLine(strDateStamp)

            ' Set the flag so the date stamp is not written next time.
            m_bIsWritten = True
        End If
    End Sub

    ''' <summary>
    '''  Formats a message so it contains a timestamp.
    ''' </summary>
    Protected Function FormatMessage(ByVal strMessage As String) As String
        Dim strFormattedMessageNoTimeStamp As String
        Dim strFormattedMessage As String
        Dim strTimeStamp As String

        ' Example: "DefaultSource<TAB>Information<TAB>0<TAB>Batch created" becomes "Information
        ' Batch created". Fewer than four tab fields throws IndexOutOfRangeException.
        If strMessage.StartsWith("DefaultSource") Then
            Dim strTokens() As String = strMessage.Split(vbTab(0))
            strFormattedMessageNoTimeStamp = String.Format("{0} {1}", strTokens(1), strTokens(3))
        Else
            strFormattedMessageNoTimeStamp = strMessage
        End If

        ' The time format follows the current culture.
        strTimeStamp = Date.Now.ToLongTimeString()
        strFormattedMessage = String.Format("{0}{1}{2}", strTimeStamp, vbTab, strFormattedMessageNoTimeStamp)

        Return strFormattedMessage
    End Function
    #End Region

    #Region "Command Line Options"
    ''' <summary>
    '''  Parses options from the command line.
    ''' </summary>
    Protected Sub ParseCommandLine(ByVal strCommandLine As String)
        ' logmonthly wins; /l is read only when logmonthly is absent.
        If Not ParseLogMonthly(strCommandLine) Then
            ParseLogFileName(strCommandLine)
        End If
    End Sub

    ''' <summary>
    '''  Parses the logmonthly option from the command line.
    ''' </summary>
    Protected Function ParseLogMonthly(ByVal strCommandLine As String) As Boolean
        Dim bSucceeded As Boolean = False
        m_strLogMonthlyFolder = ParseCommandLineOption(strCommandLine, "logmonthly")

        If m_strLogMonthlyFolder IsNot Nothing Then
            Dim strFileMonthYear As String = DateTime.Today.ToString("yyMM")
            ' Example: /logmonthly:C:\Logs gives C:\Logs\XML_yyMM.txt, named by two-digit year and
            ' month.
            m_strFileName = String.Format("{0}\XML_{1}.txt", m_strLogMonthlyFolder, strFileMonthYear)
            bSucceeded = True
        End If

        Return bSucceeded
    End Function

    ''' <summary>
    '''  Parses the log file option from the command line.
    ''' </summary>
    Protected Function ParseLogFileName(ByVal strCommandLine As String) As Boolean
        Dim bSucceeded As Boolean = False
        Dim strFileName As String

        strFileName = ParseCommandLineOption(strCommandLine, "l")
        If strFileName IsNot Nothing Then
            m_strFileName = strFileName
            bSucceeded = True
        End If

        Return bSucceeded
    End Function

    ''' <summary>
    '''  Parses an option from the command line.
    ''' </summary>
    Protected Function ParseCommandLineOption(ByVal strCommandLine As String, ByVal strOption As String) As String
        Dim oRegex As Regex
        Dim oMatch As Match
        Dim strPattern As String
        Dim strParameter As String = Nothing

        ' Matches /opt:value, /optvalue or a quoted value; case-insensitive, first match only. An
        ' unquoted value ends at the first space.
        strPattern = String.Format("[/-]{0}:?(""(?<parameter>.*?)""|(?<parameter>[^ ]*))", strOption)
        oRegex = New Regex(strPattern, RegexOptions.IgnoreCase)
        oMatch = oRegex.Match(strCommandLine)

        If oMatch.Success Then
            Dim oParamGroup As Group
            oParamGroup = oMatch.Groups("parameter")
            strParameter = oParamGroup.Value

            ' When there's no parameter given just using e.g. /l, use C:\ACXMLAIL as default
            If strParameter = String.Empty Then
                ' For logmonthly this is a folder; for /l it is a file name with no extension.
                strParameter = "C:\ACXMLAIL"
            End If

        End If

        Return strParameter
    End Function
    #End Region
End Class
