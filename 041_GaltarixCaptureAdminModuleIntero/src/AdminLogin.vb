' Wraps a COM login proxy so a caller can sign in to the administration API and get an application
' object back. The constructor creates the proxy and passes the login pointer it returns to an
' Implementation helper, which then serves every numbered property and method call. Login closes
' any open session, runs the login call, and wraps the proxy's admin API pointer in a new
' AdminApplication. That application stays cached as the active application until Logout or
' Dispose. Dispose releases the cached application first, then the proxy, then the helper.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices
Imports Galtarix.Capture.AdminModule.Enums

<Guid("646AB613-A63C-11E1-B6C6-005056C00008"),
ClassInterface(ClassInterfaceType.None),
ProgId("CaptureAdminModule.AdminLogin"),
ComVisible(True)> _
Public Class AdminLogin
    Implements IAdminLogin
    Implements IDisposable

#Region "Member variables..."

    ''' <summary>
    ''' Holds the login API pointer; every numbered call in this class goes through it.
    ''' </summary>
    Private m_oImplementation As Implementation

    ''' <summary>
    ''' Holds a value exactly while a session is open; Login, Logout and ActiveApplication all
    ''' depend on it.
    ''' </summary>
    Private m_oApplication As AdminApplication
    Private m_oAdminLoginProxy As Galtarix.Kacui.AdminLoginProxy
    Private m_bDisposed As Boolean = False

#End Region

#Region "Construction..."

    ''' <summary>
    ''' The helper is created first because the pointer conversion below is one of its methods. If
    ''' GetLogin's result cannot be converted, the helper gets no API pointer until a later
    ''' ApiInterface assignment supplies one.
    ''' </summary>
    Public Sub New()
        Me.m_oImplementation = New Implementation

        Me.m_oAdminLoginProxy = New Galtarix.Kacui.AdminLoginProxyClass()
        Dim oLogin As Object = Me.m_oAdminLoginProxy.GetLogin()
        Dim pApi As Galtarix.Kacui.IOleApiBase = Nothing

        '/ Retrieve an API ptr and hang on to it...will be handy later...
        If (Me.m_oImplementation.ConvertObjectToOleApiBase(oLogin, pApi, False)) Then
            Me.m_oImplementation.ApiInterface = pApi
        End If
    End Sub

#End Region

#Region "IAdminLogin members..."

    Public ReadOnly Property ActiveApplication() As IAdminApplication Implements IAdminLogin.ActiveApplication
        Get
            Return (Me.m_oApplication)
        End Get
    End Property

    ''' <summary>
    ''' Replaces the pointer set by the constructor; later Login, Logout and property calls use
    ''' whichever pointer was assigned last.
    ''' </summary>
    Public WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase Implements IAdminLogin.ApiInterface
        Set(<[In](), MarshalAs(UnmanagedType.Interface)> Value As Galtarix.Kacui.IOleApiBase)
            Me.m_oImplementation.ApiInterface = Value
        End Set
    End Property

    Public Function Login(ByVal UserID As String,
        ByVal UserPwd As String) As IAdminApplication Implements IAdminLogin.Login

        ' Calling Login a second time closes the first session before opening the new one.
        If (Me.m_oApplication IsNot Nothing) Then
            Logout()
        End If

        Dim avParams(4) As Object
        '/ Hard code this to unused "window handle" parameter to zero to satisfy
        '/ not-ActiveX-safe methods of CSI Login object.
        avParams(1) = 0
        avParams(2) = UserID
        avParams(3) = UserPwd

        ' If this call throws, m_oApplication is still Nothing because Logout cleared it, so the
        ' wrapper stays logged out.
        Me.m_oImplementation.RunMethodRef(5902, avParams)

        ' The application is cached before its pointer is converted. A failed conversion therefore
        ' still returns an application, without an API pointer, and ActiveApplication reports it.
        Me.m_oApplication = New AdminApplication
        Dim oApp As Object = Me.m_oAdminLoginProxy.GetAdminApi()
        Dim pApi As Galtarix.Kacui.IOleApiBase = Nothing

        '/ Retrieve an API ptr and hang on to it...will be handy later...
        If (Me.m_oImplementation.ConvertObjectToOleApiBase(oApp, pApi, False)) Then
            Me.m_oApplication.ApiInterface = pApi
        End If

        Return (Me.m_oApplication)
    End Function

    Public Sub Logout() Implements IAdminLogin.Logout

        ' With no session open Logout does nothing, so it can be called any number of times.
        If ((Me.m_oApplication) Is Nothing) Then
            Return
        End If

        Dim avParams(1) As Object
        '/ Hard code this to unused "window handle" parameter to zero to satisfy
        '/ not-ActiveX-safe methods of CSI Login object.
        avParams(1) = 0

        ' Cleared before the call, so the wrapper counts as logged out even if the call throws.
        Me.m_oApplication = Nothing
        Me.m_oImplementation.RunMethod(5903, avParams)
    End Sub

    Public ReadOnly Property RequiresLogin() As Boolean Implements IAdminLogin.RequiresLogin
        Get
            ' CBool turns a Nothing result into False.
            Return (CBool(Me.m_oImplementation.IndexedValue(5900)))
        End Get
    End Property

    Public Property SharedUserProfileModel() As Boolean Implements IAdminLogin.SharedUserProfileModel
        Get
            Return (CBool(Me.m_oImplementation.IndexedValue(5901)))
        End Get

        Set(Value As Boolean)
            Me.m_oImplementation.IndexedValue(5901) = Value
        End Set
    End Property

#End Region

#Region "IDisposable members..."

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        If (Not Me.m_bDisposed) Then
            Dispose(True)
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Private Overloads Sub Dispose(ByVal bDisposing As Boolean)
        If (Not Me.m_bDisposed) Then
            If (bDisposing) Then
                FreeManagedMembers()
            End If
        End If
        Me.m_bDisposed = True
    End Sub

    Private Sub FreeManagedMembers()
        ' The order matters: the application goes first, then the proxy's COM reference is
        ' released, and the helper goes last. Each empty Using block exists only to call Dispose
        ' on its object.
        If (Not IsNothing(Me.m_oApplication)) Then
            Using (Me.m_oApplication)
            End Using
            Me.m_oApplication = Nothing
        End If

        If (Not IsNothing(Me.m_oAdminLoginProxy)) Then
            If Marshal.IsComObject(Me.m_oAdminLoginProxy) Then Marshal.ReleaseComObject(Me.m_oAdminLoginProxy)
            Me.m_oAdminLoginProxy = Nothing
        End If

        If (Not IsNothing(Me.m_oImplementation)) Then
            Using (Me.m_oImplementation)
            End Using
            Me.m_oImplementation = Nothing
        End If
    End Sub

#End Region

End Class
