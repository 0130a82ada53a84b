' Looks up numbered message strings from the assembly's resources and routes errors and exceptions
' into a shared error log. GetResString and ReplaceString build messages by resource number, and
' FormatError adds a code and a detail text to a message. LogError is where every logging path
' ends: it writes one entry through a login object and can then raise the error again.
' HandleError, LogException and HandleException turn an exception into LogError arguments, and
' HandleError can skip logging during disposal. EnableXmlLog names a log file for each thread on a
' converter when the KDB log is enabled.
Option Strict Off
Option Explicit On

Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Galtarix.RENLETEC.Error
Imports Galtarix.ACIServer
Imports Galtarix.DBCopy

Friend Module ACIErrorString
    ''' <summary>
    ''' Login object used by LogError. If other code has already set it, LogError reuses it and
    ''' leaves it alive. Otherwise LogError creates one for a single call and releases it again.
    ''' </summary>
    Public g_oLoginOpsLogError As Galtarix.AbsDB.CAbsLogin

    ''' <summary>
    ''' Returns an empty string for message 0. For other numbers it reads resource "str" plus the
    ''' number, swaps product tokens, logs a miss, and puts strReplace in place of "%s" when
    ''' strReplace is not empty.
    ''' </summary>
    Public Function GetResString(ByVal nMsg As Integer, _
                      Optional ByVal strReplace As String = "") As String
        Dim vMessage As String
        Dim lLen As Long

        vMessage = ""

        '+++++++++++++++++++++++++++++++++++++++
        ' Check for no message in DB for message number (0)
        '+++++++++++++++++++++++++++++++++++++++
        If nMsg = 0 Then
            GetResString = ""
            Exit Function
        End If


        'Try and load the string from our resource manager
        Try
            ' For example, nMsg = 30034 reads the resource key "str30034".
            vMessage = My.Resources.ResourceManager.GetString("str" & nMsg)
            vMessage = Galtarix.RENLETEC.Error.KfxResourceManager.ReplaceProductTokens(vMessage)
            Using oDBLog As New Galtarix.ACIServer.KDBLog
                If vMessage = "" Then
                    ' Str puts a leading space before positive numbers, so a missing 30034 gives
                    ' "Unknown error -  30034" with two spaces.
                    vMessage = "Unknown error - " & Str(nMsg)
                    oDBLog.StringLog("GetResString: LoadResString failed " & Str(nMsg))
                End If
            End Using

            lLen = Len(strReplace)
            If lLen > 0 Then
                ' Replace changes every "%s" in the message, not only the first one.
                vMessage = Replace(vMessage, "%s", strReplace)
            End If
        'Check for an exception in loading resource strings
        Catch exResourceLoad As Exception
        End Try
        ' Any exception during loading is swallowed, so the caller gets whatever vMessage held
        ' when it failed, at least the initial empty string.
        GetResString = vMessage
    End Function


    ''' <summary>
    ''' Does the same "%s" substitution as GetResString's own parameter, but after the lookup. The
    ''' ByRef arguments are read and never changed.
    ''' </summary>
    Public Function ReplaceString(ByRef nMsg As Integer, ByRef strExtra As String) As String
        Dim strReturn As String
        strReturn = GetResString(nMsg) ' Replace string later with strExtra
        If Len(strExtra) > 0 Then
            strReturn = Replace(strReturn, "%s", strExtra)
        End If
        ReplaceString = strReturn
    End Function

    ''' <summary>
    ''' Builds a suffix that starts with a space. For example, lError = 5 and strError = " disk full
    ''' " give " (5) disk full". It returns "" when the code is 0 and the text is blank.
    ''' </summary>
    Public Function FormatError(ByRef lError As Integer, ByRef strError As String) As String
        FormatError = ""

        If lError <> 0 Then FormatError = FormatError & " (" & lError & ")"
        If Len(Trim(strError)) > 0 Then FormatError = FormatError & " " & Trim(strError)

    End Function

    ''' <summary>
    ''' Writes one error entry through g_oLoginOpsLogError. When bRaise is set, it then raises the
    ''' error again: as a VB error for a nonzero lErrCode1, otherwise as a plain Exception carrying
    ''' strDesc.
    ''' </summary>
    Public Sub LogError(ByVal lErrCode1 As Integer, _
                  Optional ByVal lErrCode2 As Integer = 0, _
                  Optional ByVal lErrCode3 As Integer = 0, _
                  Optional ByVal strSource As String = "", _
                  Optional ByVal lLineNum As Integer = 0, _
                  Optional ByVal strDesc As String = "", _
                  Optional ByVal bRaise As Boolean = False)

        Dim bInitializeLogin As Boolean
        Dim oFVI As FileVersionInfo

        bInitializeLogin = False

        Try
            If g_oLoginOpsLogError Is Nothing Then
                ' This call created the object, so bInitializeLogin marks it to be released in
                ' Finally.
                g_oLoginOpsLogError = New Galtarix.AbsDB.CAbsLoginClass
                bInitializeLogin = True
                g_oLoginOpsLogError.Login("", "")
                oFVI = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly.Location)
                g_oLoginOpsLogError.SetAppInfo(My.Application.Info.AssemblyName, oFVI.FileMajorPart & "." & _
                                               oFVI.FileMinorPart & "." & _
                                               oFVI.FileBuildPart)
            End If
            g_oLoginOpsLogError.LogError(24, strSource, lLineNum, 0, lErrCode1, lErrCode2, lErrCode3, strDesc, "", "")
        Finally
            ' Only an object created by this call is released and cleared, so a login object
            ' supplied by other code survives the call.
            If bInitializeLogin Then
                If Not g_oLoginOpsLogError Is Nothing Then
                    ACIServer.ACIGlobal.ReleaseComObject(g_oLoginOpsLogError)
                    g_oLoginOpsLogError = Nothing
                End If
            End If
            ' Because this is in Finally, the raise also happens when logging itself threw, and it
            ' replaces that exception. The source reads, for example, "Module.Func (42)".
            If bRaise Then
                If lErrCode1 <> 0 Then
                    Err.Raise(lErrCode1, strSource & " (" & lLineNum & ")", strDesc)
                Else
                    Throw New Exception(strDesc)
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Logs the error through LogError unless the object is being disposed and the exception's
    ''' exact type is NullReferenceException or InvalidComObjectException. In that case nothing is
    ''' logged, but it still raises again when bRaiseError is set.
    ''' </summary>
    Public Sub HandleError(ByVal ex As Exception, _
                            ByVal bDisposed As Boolean, _
                            ByVal lErrCode1 As Integer, _
                            Optional ByVal lErrCode2 As Integer = 0, _
                            Optional ByVal lErrCode3 As Integer = 0, _
                            Optional ByVal strSource As String = "", _
                            Optional ByVal lLineNum As Integer = 0, _
                            Optional ByVal strDesc As String = "", _
                            Optional ByVal bRaiseError As Boolean = False)

        Dim exExceptionType As Type

        ' The type is compared with Is against exact types, so exceptions derived from these two
        ' types go on to logging.
        exExceptionType = ex.GetType
        'To account for inadvertent cleanup of AcisARTFuncs object instance
        'during graceful application shutdown in local/web service mode,
        'get out of this method without performing logging/reporting of the error
        If (exExceptionType Is GetType(NullReferenceException) OrElse exExceptionType Is GetType(InvalidComObjectException)) AndAlso bDisposed = True Then
            If bRaiseError Then
                If lErrCode1 <> 0 Then
                    Err.Raise(lErrCode1, strSource & " (" & lLineNum & ")", strDesc)
                Else
                    Throw ex
                End If
            End If
            Exit Sub
        End If

        ' Only lErrCode1 is passed on, and the second and third codes are sent as 0.
        LogError(lErrCode1, 0, 0, _
                           strSource, lLineNum, strDesc, bRaiseError)
    End Sub
    ''' <summary>
    ''' Logs an exception. A COMException's HRESULT becomes the error code, and other exceptions use
    ''' 0. When no source is given, the exception's own Source is used. The message becomes the
    ''' description.
    ''' </summary>
    Public Sub LogException(ByRef oEx As Exception,
                            Optional ByVal strSource As String = "",
                            Optional ByVal lLineNum As Integer = 0, _
                            Optional ByVal bRaise As Boolean = False)
        Dim lErrCode1 As Integer = 0
        If TypeOf oEx Is System.Runtime.InteropServices.COMException Then
            lErrCode1 = DirectCast(oEx, System.Runtime.InteropServices.COMException).ErrorCode
        End If
        Dim strErrSource As String = strSource
        If String.IsNullOrEmpty(strErrSource) Then
            strErrSource = oEx.Source
        End If
        LogError(lErrCode1, 0, 0, strErrSource, lLineNum, oEx.Message, bRaise)
    End Sub
    ''' <summary>
    ''' Extracts the code and source the same way as LogException, but goes through HandleError, so
    ''' the disposal check applies.
    ''' </summary>
    Public Sub HandleException(ByRef oEx As Exception, ByVal bDisposed As Boolean, ByVal strSource As String, Optional ByVal lLineNum As Integer = 0, Optional ByVal bRaise As Boolean = False)
        Dim lErrCode1 As Integer = 0
        If TypeOf oEx Is System.Runtime.InteropServices.COMException Then
            lErrCode1 = DirectCast(oEx, System.Runtime.InteropServices.COMException).ErrorCode
        End If
        Dim strErrSource As String = strSource
        If String.IsNullOrEmpty(strErrSource) Then
            strErrSource = oEx.Source
        End If
        HandleError(oEx, bDisposed, lErrCode1, 0, 0, strErrSource, lLineNum, oEx.Message, bRaise)
    End Sub

    ''' <summary>
    ''' Only when the KDB log is enabled, it sets the converter's log file to prefix + managed
    ''' thread id + ".txt", so each thread writes its own file. For example, KDBPath
    ''' "C:\Logs\kdb.log", prefix "Xml" and thread 7 give "C:\Logs\Xml7.txt".
    ''' </summary>
    Public Sub EnableXmlLog(ByRef oConverter As AcisDbXmlConverter,
                            ByVal strPrefix As String)
        Dim strKDBPath As String
        Dim strFileName As String
        Using oDBLog As New KDBLog
            If oDBLog.Enabled Then
                strKDBPath = oDBLog.KDBPath
                strFileName = strPrefix & Threading.Thread.CurrentThread.ManagedThreadId & ".txt"
                If String.IsNullOrEmpty(strKDBPath) Then
                    ' With no KDB path, the file goes to the root of the current directory's
                    ' drive: CurDir "D:\Work" gives "D:\Xml7.txt".
                    oConverter.LogFile = Left$(CurDir, 3) & strFileName
                Else
                    ' Keeps everything up to and including the last backslash. A path with no
                    ' backslash gives an empty prefix, so only the bare file name is used.
                    oConverter.LogFile = Left$(strKDBPath, InStrRev(strKDBPath, "\")) & strFileName
                End If
            End If
        End Using
    End Sub

End Module
