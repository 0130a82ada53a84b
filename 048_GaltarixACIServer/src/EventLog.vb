Option Strict On
Option Explicit On

''' <summary>
''' Writes event log entries through the Win32 API directly. API failures are raised as VB errors
''' carrying the system message text.
''' </summary>
Friend Class EventLog

    Private Const THIS_FILE = "clsEventLog"

#Region " Public Type declarations "

    ' NOTE: This routine contains several API calls.  API errors are
    ' NOT trapped and simply returned to the caller

    ' NOTE: we call the event logging API directly.  We avoid using
    ' the VB object or App.StartLogging() for the following reasons:

    ' In order for the VB event logger to work correctly, several registry
    ' entries have to be set.  This is generally not a problem for normal
    ' apps because they automate this registry change in the setup package.
    ' However, in the case of ImageScan, our requirement ignores the
    ' current logic in setup. We cannot handle this logic for this one
    ' case because ImageScan has changed too much from 2.7 to 3.0, and
    ' we need a solution with no installation changes.

    ' We tried using the VB object anyway for this situation with NT, but
    ' could not use this for Win95 at all, where this logging did not work
    ' at all for the same reason.

#End Region

#Region " Private Type declarations "

    ' These API error codes can not be handled by VB
    ' error handler, but they can crash logging.  Instead,
    ' they return error number directly and we raise ourselves
    Private Const FORMAT_MESSAGE_FROM_SYSTEM = &H1000
    Private Const MAX_MESSAGE_SIZE As Short = 1024

    ' Function does not exist on Win95/98/Me
    Private Const ERROR_CALL_NOT_IMPLEMENTED = 120


#End Region

#Region " API declarations "

    Private Declare Function FormatMessage Lib "kernel32" Alias "FormatMessageA" (ByVal dwFlags As Integer, ByRef lpSource As Object, ByVal dwMessageId As Integer, ByVal dwLanguageId As Integer, ByVal lpBuffer As String, ByVal nSize As Integer, ByRef Arguments As Integer) As Integer
    Private Declare Function RegisterEventSource Lib "advapi32.dll" Alias "RegisterEventSourceA" (ByVal strUNCServerName As String, ByVal strSourceName As String) As Integer
    Private Declare Function DeregisterEventSource Lib "advapi32.dll" (ByVal hEventLog As Integer) As Integer
    Private Declare Function ReportEvent Lib "advapi32.dll" Alias "ReportEventA" (ByVal hEventLog As Integer, ByVal wType As Short, ByVal wCategory As Short, ByVal dwEventID As Integer, ByVal lpUserSid As Integer, ByVal wNumStrings As Short, ByVal dwDataSize As Integer, ByRef plpStrings As String, ByVal lpRawData As String) As Boolean
    Private Declare Function LoadLibrary Lib "kernel32" Alias "LoadLibraryA" (ByVal lpLibFileName As String) As Integer
    Private Declare Function FreeLibrary Lib "kernel32" (ByVal hLibModule As Integer) As Integer
    Private Declare Function GetProcAddress Lib "kernel32" (ByVal hModule As Integer, ByVal lpProcName As String) As Integer

#End Region

#Region " Class scope variables "

    Private m_strSourceName As String
    Private m_bSupported As Boolean

#End Region

    Public Sub New()
        ' The event source name defaults to the application title.
        m_strSourceName = My.Application.Info.Title
        ' Supported is True only when both RegisterEventSourceA and ReportEventA can be found.
        m_bSupported = function_Exists("advapi32.dll", "RegisterEventSourceA")
        m_bSupported = m_bSupported And function_Exists("advapi32.dll", "ReportEventA")
    End Sub

#Region " Class Property routines "

    Public Property SourceName() As String
        Get
            SourceName = m_strSourceName
        End Get
        Set(ByVal Value As String)
            m_strSourceName = Value
        End Set
    End Property

    Public ReadOnly Property Supported() As Boolean
        Get
            Supported = m_bSupported
        End Get
    End Property

#End Region

#Region " Class Method routines "

    ''' <summary>
    ''' Registers the source, reports one event and deregisters on every call, so no handle is kept
    ''' between calls.
    ''' </summary>
    Public Sub LogNTEvent(ByRef strString As String, ByRef eLogType As EventLogType, ByRef iEventID As Int32)

        Dim lEventSource As Integer
        Dim lError As Integer
        Dim iNumStrings As Short
        Dim iDataSize As Integer
        Dim strNULL As String

        If Not Supported Then throw_Error(ERROR_CALL_NOT_IMPLEMENTED)

        strNULL = ""
        lEventSource = RegisterEventSource(strNULL, m_strSourceName)

        ' A zero handle means failure. Declare sets the last error, so LastDllError holds the code
        ' from this call.
        If lEventSource = 0 Then throw_Error(Err.LastDllError)

        ' An empty message is reported with no insertion strings and no raw data.
        If Len(strString) = 0 Then
            iNumStrings = 0
            iDataSize = 0
        Else
            iNumStrings = 1
            ' The extra byte covers the terminating null of the raw data, which is the same
            ' string. For example, a 3-character message gives 4.
            iDataSize = Len(strString) + 1
        End If

        If ReportEvent(lEventSource, CType(eLogType, Int16), 0, iEventID, 0, iNumStrings, iDataSize, _
                          strString, strString) = False Then
            ' The error is read before DeregisterEventSource, which could overwrite the last
            ' error.
            lError = Err.LastDllError
            DeregisterEventSource(lEventSource)
            throw_Error(lError)
        End If

        DeregisterEventSource(lEventSource)

    End Sub

    ''' <summary>
    ''' Always raises errNum with the system text for it, so it never returns normally.
    ''' </summary>
    Private Sub throw_Error(ByVal errNum As Integer)

        ' This routine gets the error message so that the caller does not
        ' have to deal with reading this from resource file

        Dim strMsg As String
        Dim lError As Integer
        Dim lEmpty As Integer

        ' FormatMessage writes into the passed buffer, so the buffer is pre-sized to 1024
        ' characters. The return value is the character count kept, and a failed lookup gives an
        ' empty message.
        strMsg = Space(MAX_MESSAGE_SIZE)
        lError = FormatMessage(FORMAT_MESSAGE_FROM_SYSTEM, 0, errNum, _
                 0, strMsg, MAX_MESSAGE_SIZE, lEmpty)
        strMsg = Left(strMsg, lError)
        Err.Raise(errNum, THIS_FILE, strMsg)

    End Sub

    ''' <summary>
    ''' Loads the library only to probe it and frees it again. Returns False if either the library
    ''' or the function is missing.
    ''' </summary>
    Private Function function_Exists(ByRef strLibrary As String, _
                                     ByRef strFunction As String) As Boolean

        Dim lExists As Integer
        Dim bExists As Boolean
        Dim iLibrary As Integer

        bExists = False
        iLibrary = LoadLibrary(strLibrary)

        If iLibrary = 0 Then
            function_Exists = bExists
            Exit Function
        End If

        lExists = GetProcAddress(iLibrary, strFunction)

        If lExists > 0 Then bExists = True

        FreeLibrary(iLibrary)
        function_Exists = bExists

    End Function

#End Region

    ''' <summary>
    ''' Values equal the Win32 EVENTLOG_* constants and are passed unchanged as wType.
    ''' </summary>
    Public Enum EventLogType
        EVENTLOG_SUCCESS = &H0
        EVENTLOG_ERROR_TYPE = &H1
        EVENTLOG_WARNING_TYPE = &H2
        EVENTLOG_INFORMATION_TYPE = &H4
        EVENTLOG_AUDIT_SUCCESS = &H8
        EVENTLOG_AUDIT_FAILURE = &H10
    End Enum

End Class
