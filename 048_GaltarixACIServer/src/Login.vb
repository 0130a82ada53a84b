Option Strict Off
Option Explicit On

Imports System.Runtime.CompilerServices

''' <summary>
''' Wraps one CAbsLogin for the object's lifetime; callers must Dispose it to release the COM
''' object.
''' </summary>
Public Class Login : Implements IDisposable
    Private Const THIS_FILE As String = "Login"
    Private m_oLogin As Galtarix.AbsDB.CAbsLogin
    Private disposedValue As Boolean = False        ' To detect redundant calls
    Private m_strApplicationName As String = ""
    Private m_strVersion As String = ""

    Sub New()
        m_oLogin = New Galtarix.AbsDB.CAbsLogin
    End Sub
    Sub Login(Optional ByVal strRes1 As String = "", Optional ByVal strRes2 As String = "")
        m_oLogin.Login(strRes1, strRes2)
    End Sub

    Public Property ApplicationName() As String
        Get
            ApplicationName = m_strApplicationName
        End Get
        Set(ByVal Value As String)
            m_strApplicationName = Value
            ' Both setters send the full pair, so a value not yet set goes as an empty string.
            m_oLogin.SetAppInfo(m_strApplicationName, m_strVersion)
        End Set
    End Property

    Public Property Version() As String
        Get
            Version = m_strVersion
        End Get
        Set(ByVal Value As String)
            m_strVersion = Value
            m_oLogin.SetAppInfo(m_strApplicationName, m_strVersion)
        End Set
    End Property

    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)> _
    Sub LogError(ByVal lErrCode1 As Integer, _
                            ByVal lErrCode2 As Integer, _
                            ByVal lErrCode3 As Integer, _
                            ByVal strSource As String, _
                            ByVal lLineNum As Integer, _
                            ByVal strDesc As String, _
                            ByVal strStackTrace As String, _
                            Optional ByVal bRaise As Boolean = False)
        Dim lErrToLog As Integer = 24
        m_oLogin.LogError(lErrToLog, strSource, lLineNum, 0, lErrCode1, lErrCode2, lErrCode3, strDesc, strStackTrace, "")
        ' The error is recorded through the login object first, so raising does not lose the
        ' entry.
        If (bRaise) Then
            Err.Raise(lErrCode1, strSource, strDesc)
        End If
    End Sub

    ' IDisposeable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If

            ' The disposedValue check releases the COM object once only, even when Dispose is
            ' called again.
            ACIGlobal.ReleaseComObject(m_oLogin)
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
