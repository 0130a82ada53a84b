Imports System.IO
Imports Galtarix.RENLETEC.Log

''' <summary>
''' Logging is on only if KCUserProfileLoggingEnabled equals "True" (case-insensitive). The variable
''' is read once when the object is constructed.
''' </summary>
Public Class ProfileDataLog
    ''' <summary>
    ''' Name of the environment variable Init reads; when it is unset, m_bLog stays False and no log
    ''' object is made.
    ''' </summary>
    Private Const m_sEnviromentVarName As String = "KCUserProfileLoggingEnabled"
    ''' <summary>
    ''' Passed unchanged to CTextLog.RetryCount in Init; how retries are carried out is up to
    ''' CTextLog.
    ''' </summary>
    Private Const m_nMaxRetryCoun As Integer = 10
    ''' <summary>
    ''' Passed unchanged to CTextLog.RetryInterval in Init.
    ''' </summary>
    Private Const m_nIntervalBetweenRetries As Integer = 1

    Private m_bLog As Boolean = False
    ''' <summary>
    ''' Set only in Init, and only when m_bLog is True; Log checks both before writing.
    ''' </summary>
    Private m_txtLog As CTextLog = Nothing

    Sub New()
        Me.Init()
    End Sub

    Private Sub Init()
        Dim sEnable As String
        Dim sLogFilePath As String
        Dim sLocalLogFilePath As String

        ' Any value other than "True" in some casing, such as "1" or "yes", leaves logging off.
        sEnable = System.Environment.GetEnvironmentVariable(m_sEnviromentVarName)
        If Not sEnable Is Nothing Then
            m_bLog = (String.Compare(sEnable, Boolean.TrueString, StringComparison.OrdinalIgnoreCase) = 0)
            If m_bLog Then
                ' The folder is chosen in order: the HKCU setting, then the other registry
                ' setting, then ServerPath\Logs.
                sLogFilePath = GetLogFilePath(True)
                If String.IsNullOrEmpty(sLogFilePath) Then
                    sLogFilePath = GetLogFilePath(False)
                End If
                If String.IsNullOrEmpty(sLogFilePath) Then sLogFilePath = Path.Combine(Galtarix.RENLETEC.Configuration.AscentInfo.ServerPath, "Logs")
                ' The local folder is built from LocalPath and handed to CTextLog without being
                ' checked or created here.
                sLocalLogFilePath = IO.Path.Combine(GetLocalPath(), "Logs")
                m_txtLog = New CTextLog(sLogFilePath, sLocalLogFilePath, "KCUserProfile")
                m_txtLog.RetryCount = m_nMaxRetryCoun
                m_txtLog.RetryInterval = m_nIntervalBetweenRetries
            End If
        End If
    End Sub

    Private Function GetLocalPath() As String
        Return Galtarix.RENLETEC.Configuration.AscentInfo.LocalPath
    End Function

    ''' <summary>
    ''' Reads LogFilePath from HKCU when bHKCU is True, otherwise from the other registry location,
    ''' and creates the folder if it is missing. It records the value in LastLogFilePath when that
    ''' value differs. An empty setting still goes through that comparison and comes back empty, so
    ''' Init treats it as missing.
    ''' </summary>
    Private Function GetLogFilePath(ByVal bHKCU As Boolean) As String
        Dim sLogFilePath As String = Nothing
        Dim sLastLogFilePath As String = Nothing
        Dim diLog As DirectoryInfo = Nothing

        Try
            sLogFilePath = Galtarix.RENLETEC.Configuration.AscentInfo.GetRegistrySetting("LogFilePath", bHKCU)
            If Not String.IsNullOrEmpty(sLogFilePath) Then
                ' If the folder cannot be created, Nothing is returned so the caller falls back to
                ' the next choice.
                If Not Directory.Exists(sLogFilePath) Then
                    Try
                        diLog = Directory.CreateDirectory(sLogFilePath)
                        diLog.Create()
                    Catch
                        Return Nothing
                    End Try
                End If
            End If

            sLastLogFilePath = Galtarix.RENLETEC.Configuration.AscentInfo.GetRegistrySetting("LastLogFilePath", bHKCU)
            ' VB string comparison treats Nothing and "" as equal, so an empty setting does not
            ' overwrite an empty LastLogFilePath.
            If sLastLogFilePath <> sLogFilePath Then
                Galtarix.RENLETEC.Configuration.AscentInfo.SetRegistrySetting("LastLogFilePath", sLogFilePath, bHKCU)
            End If
        Catch
            ' Any registry read or write failure discards the path, even one whose folder already
            ' exists.
            sLogFilePath = Nothing
        End Try
        Return sLogFilePath
    End Function

    Public ReadOnly Property IsEnableLogging As Boolean
        Get
            Return Me.m_bLog
        End Get
    End Property

    Public Sub Log(errLine As Integer, ByVal logMsg As String, ByVal strPrefix As String)
        ' Writes nothing unless logging is enabled and the log was created.
        If Not Me.m_bLog Or Me.m_txtLog Is Nothing Then Return
        Dim strMsg As String
        Dim strTimeStamp As String

        ' "G" follows the current culture, so the timestamp layout depends on the machine's
        ' locale.
        strTimeStamp = Date.Now.ToString("G")
        If errLine < 0 Then
            strMsg = logMsg
        Else
            strMsg = String.Format("Execute at line {0}, Error message={1}", errLine, logMsg)
        End If

        If Not String.IsNullOrEmpty(strPrefix) Then
            ' The prefix is joined with no separator, so callers include any spacing themselves.
            strMsg = String.Format("{0}{1}", strPrefix, strMsg)
        End If

        strMsg = String.Format("{0}: {1}", strTimeStamp, strMsg)
        Me.m_txtLog.WriteLogLine(strMsg)
    End Sub

    Public Sub Log(ByVal logMsg As String)
        ' -1 selects the plain-message branch, and the empty prefix adds nothing.
        Me.Log(-1, logMsg, "")
    End Sub
End Class
