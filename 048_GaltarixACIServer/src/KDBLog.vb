' Forwards diagnostic text to the one Galtarix.RENLETEC.Log.KdbLog instance that each KDBLog
' holds. Error, exception and assertion messages are formatted here before they go to that
' instance's Log or Assert methods. Enabled and the log file location are read from and written to
' static members of that type, so they affect every instance, not just this object. Variable and
' string messages get the managed thread id as a prefix, so lines from concurrent threads can be
' told apart. Dispose releases and clears the held instance.
Option Strict Off
Option Explicit On

Imports System.Threading

Public Class KDBLog
    Implements IDisposable

    Const THIS_FILE As String = "clsKDBLog"

    ' Wraps the LogInterop COM object for interprocess troubleshooting
    ' ================================================================================================
    Private m_oLog As New Galtarix.RENLETEC.Log.KdbLog
    ' ================================================================================================
    Public Property Enabled() As Boolean
        Get
            Enabled = Galtarix.RENLETEC.Log.KdbLog.Enabled
        End Get
        Set(ByVal bEnabled As Boolean)
            Galtarix.RENLETEC.Log.KdbLog.Enabled() = bEnabled
        End Set
    End Property
    ' ================================================================================================
    Public ReadOnly Property KDBPath() As String
        Get
            ' An unset or empty file name gives an empty path, and GetParentPath is not called
            ' with it.
            If String.IsNullOrEmpty(Galtarix.RENLETEC.Log.KdbLog.FileName) Then
                KDBPath = ""
            Else
                ' remove the filename from the path
                KDBPath = My.Computer.FileSystem.GetParentPath(Galtarix.RENLETEC.Log.KdbLog.FileName)
            End If
        End Get
    End Property
    ' ================================================================================================
    Public WriteOnly Property ReturnValue() As Object

        Set(ByVal vNewValue As Object)
            ' The value is passed straight to the log object's Return property; this class keeps
            ' no copy.
            m_oLog.Return() = vNewValue
        End Set

    End Property
    ' ================================================================================================
    Sub ErrorLog(ByVal lError As Integer, ByVal strError As String, ByVal strSource As String, Optional ByVal lLine As Integer = 0)
        Dim strErrorMessage As String
        strErrorMessage = "ERROR: " & lError & " (" & strError & "): " & strSource & "()"
        If lLine <> 0 Then
            strErrorMessage = strErrorMessage & ", Line " & lLine
        End If
        m_oLog.Log(strErrorMessage)

    End Sub
    ' ================================================================================================
    Sub ErrorObjectLog(ByVal oError As ErrObject, Optional ByVal lLine As Integer = 0)
        Dim strError As String

        ' The number and description are read from the current Err state, and only Source comes
        ' from the argument.
        strError = Err.Description

        ErrorLog(Err.Number, strError, oError.Source, lLine)
    End Sub
    ' ================================================================================================
    Sub ExceptionLog(ByRef oExc As Exception, Optional ByVal lLine As Integer = 0)
        Dim lError As Integer = 0

        ' Only COMException carries an HRESULT in ErrorCode, so any other exception is logged with
        ' error number 0.
        If TypeOf oExc Is Runtime.InteropServices.COMException Then
            'Not all exceptions are COMException which contain HRESULT
            'This happened when the KDBLog was invoked in .NET module.
            lError = CType(oExc, Runtime.InteropServices.COMException).ErrorCode
        End If

        ErrorLog(lError, oExc.Message, oExc.Source, lLine)
    End Sub
    ' ================================================================================================
    Sub VariableLog(ByVal strName As String, ByVal vValue As Object)
        ' Example: on managed thread 7 the name "count" is logged as "(7) count".
        m_oLog.LogVariable(ThreadID() & strName, vValue)
    End Sub
    ' ================================================================================================
    Sub StringLog(ByVal strValue As String)
        m_oLog.Log(ThreadID() & strValue)
    End Sub
    ' ================================================================================================
    Sub Assert(ByVal bCondition As Boolean, ByVal strCondition As String, Optional ByVal strFile As String = "", Optional ByVal lLine As Integer = 0)

        ' Example: Assert(False, "x > 0", "Main.vb", 40) builds "ASSERT FAIL: Main.vb[40]: <x >
        ' 0>" plus CRLF. The text is built even when the condition holds, because the log object's
        ' Assert decides whether to record it.
        Dim strError As String = "ASSERT FAIL: " & strFile
        strError = strError & "[" & lLine & "]: "
        strError = strError & "<" & strCondition & ">" & vbCrLf

        m_oLog.Assert(bCondition, strError)

    End Sub
    ' ================================================================================================
    Private Function ThreadID() As String

        ThreadID = "(" & Thread.CurrentThread.ManagedThreadId & ") "

    End Function

#Region "IDisposable Support"
    'See: http://support.microsoft.com/kb/316125 
    Private disposedValue As Boolean ' To detect redundant calls

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Repeated Dispose calls release the log object only once. A False argument skips
        ' releasing it but still marks the object disposed.
        If Not Me.disposedValue Then
            If disposing Then
                If m_oLog IsNot Nothing Then
                    m_oLog.Dispose()
                    m_oLog = Nothing
                End If
            End If

        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' Dispose has already run its cleanup, so finalization is suppressed.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
