''' <summary>
''' Wraps a Logger so callers can write user-log entries and raise status, log-updated and
''' license-status events. The constructor must run before any write. It reads the maximum log size
''' from ACConfig, points the logger at the default and local Logs folders, and captures the station
''' ID and machine name. Each write method adds an optional central-site clause and then a
''' station/computer clause, both built from resource strings, before passing the text to the
''' logger. Each event raiser then calls DoEvents so that the handlers' UI changes are painted at
''' once.
''' </summary>
Public Class clsACIActivityLog
    Private Const THIS_FILE As String = "clsACIActivityLog"

    'CSDEL: Added the LicenseStatusEventHandler.
    Public Event Status(ByRef strMessage As String)
    Public Event LogUpdated()
    Public Event LicenseStatus(ByRef strStatus As String)
    Private WithEvents m_oUserLogger As Logger
    'CHC-COMP
    Private m_strStationID As String
    Private m_strComputerName As String
    Private m_bMonitoringEnabled As Boolean = False

    Public Sub StatusWrite(ByVal nMsg As Integer, Optional ByVal strExtra As String = "")
        Try
            ' Any exception from the message lookup or from a handler is swallowed, so status
            ' reporting does not interrupt the caller.
            RaiseEvent Status(ErrorCodes.GetString(nMsg, strExtra))
            '875369   
            System.Windows.Forms.Application.DoEvents()
        Catch e As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Passes the logger's UserLogUpdated notification on to listeners as this class's LogUpdated
    ''' event.
    ''' </summary>
    Private Sub m_oUserLogger_UserLogUpdated() Handles m_oUserLogger.UserLogUpdated
        RaiseEvent LogUpdated()
        '875369
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Public Overloads Sub GenLicenseStatusEvent(ByRef strStatus As String)
        RaiseEvent LicenseStatus(strStatus)
        '875369
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Public Sub LogWrite(ByVal lMsg As Int32, Optional ByVal lExtra As Int32 = 0, Optional ByVal strExtra As String = "", Optional ByVal strCSName As String = "")
        ' With strExtra "x" and no strCSName, the logged text is "x" followed by ", " and the
        ' station text. When a name is given, the central-site clause goes between them.
        m_oUserLogger.UserLogWrite(lMsg, lExtra, strExtra + BuildCentralSiteString(strCSName) + buildStationID)

    End Sub

    'for central site support
    Public Sub LogWriteString(ByVal nMsg As Integer, ByVal strMsg As String, Optional ByVal strCSName As String = "")
        m_oUserLogger.UserLogWriteString(nMsg, strMsg + BuildCentralSiteString(strCSName) + buildStationID)
    End Sub

    Public Sub WarningWrite(ByVal nMsg As Integer, Optional ByVal strExtra As String = "", Optional ByVal strCSName As String = "")
        m_oUserLogger.UserLogWriteWarning(nMsg, strExtra + BuildCentralSiteString(strCSName) + buildStationID)
    End Sub

    Public Function ReadUserLog(ByRef nLinesFromBottom As Integer) As String
        ReadUserLog = m_oUserLogger.LogReadStatus(nLinesFromBottom)
    End Function

    Public Function ReadUserLogHtml() As String
        ReadUserLogHtml = m_oUserLogger.LogReadStatusHtml
    End Function

    'CHC-COMP
    ''' <summary>
    ''' Activity Log Monitoring Enable/Disable
    ''' </summary>
    Public Property MonitoringEnabled() As Boolean
        Get
            Return m_bMonitoringEnabled
        End Get
        Set(ByVal Value As Boolean)
            m_bMonitoringEnabled = Value
            ' The flag is kept here for the getter and also pushed to the logger, so the two agree
            ' only when it is set through this property.
            m_oUserLogger.MonitoringEnabled = m_bMonitoringEnabled
        End Set
    End Property

    Sub New()

        Dim nMaxLogFileSize As Int32
        Dim oConfig As New ACConfig
        'Service Pack 2 UNI-407 
        oConfig.Init()
        nMaxLogFileSize = oConfig.MaxLogFileSize
        m_oUserLogger = New Logger

        ' The main path is under the default path and the alternate path is under the local path.
        m_oUserLogger.LogFilePath = Registry.GetAscentDefaultPath + "Logs\"
        m_oUserLogger.LogFileAltPath = Registry.GetAscentLocalPath + "Logs\"
        m_oUserLogger.MaxLogFileSize = nMaxLogFileSize
        'CHC-COMP
        m_strStationID = Galtarix.RENLETEC.Configuration.AscentInfo.StationID
        m_strComputerName = System.Environment.MachineName()
    End Sub

    'CHC-COMP
    Private Function buildStationID() As String
        Dim strMsg As String = ""
        Try
            ' Resource 30015 is a template whose %1 and %2 take the station ID and the computer
            ' name. If this fails, the error is logged and strMsg stays empty, so the method
            ' returns just ", ".
            strMsg = Replace(My.Resources.ResourceManager.GetString("str" + CStr(30015)), "%1", m_strStationID)
            strMsg = Replace(strMsg, "%2", m_strComputerName)
        Catch ex As Exception
            Using oACLog As New Galtarix.ACIServer.KDBLog()
                oACLog.ErrorObjectLog(Err, Erl)
            End Using
        End Try
        Return ", " & strMsg
    End Function

    Private Function BuildCentralSiteString(ByRef strCSName As String) As String
        BuildCentralSiteString = ""

        ' Len of an empty or Nothing name is 0, so no central-site clause is added.
        If Len(strCSName) = 0 Then Exit Function

        BuildCentralSiteString += ", " & My.Resources.ResourceManager.GetString("str" & CStr(30032)) + " " + strCSName
    End Function

End Class
