Imports System.Runtime.InteropServices

''' <summary>
''' COM-creatable login of the custom-module runtime: every member passes the call on to the .NET
''' Login2, and the runtime session comes back wrapped.
''' </summary>
<ComVisible(True)> _
<ClassInterface(ClassInterfaceType.None)> _
<Guid("39c9a11e-1f1c-4d20-bbd9-09deefccb9c4")> _
<ProgId("Galtarix.DBLite.Login2")> _
Public Class Login2
   Implements ILogin2, ILogin

   ''' <summary>
   ''' The .NET login this COM object owns. Each instance creates its own in the constructor, so two
   ''' COM logins never share a login or a session.
   ''' </summary>
   Private ReadOnly m_oLogin As Galtarix.Capture.SDK.CustomModule.ILogin2
   ''' <summary>
   ''' The cached session wrapper. It is built on the first read of RuntimeSession and dropped by
   ''' Logout.
   ''' </summary>
   Private m_oRuntimeSession As RuntimeSession

   Public Sub New()
      MyBase.New()
      m_oLogin = New Galtarix.Capture.DBLite.Login2()
   End Sub

   ''' <summary>
   ''' This member, like most here, implements both ILogin2 and ILogin, so a client holding either
   ''' interface runs the same code. The reserved strings default to empty strings.
   ''' </summary>
   Public Sub Login(Optional ByVal strRes1 As String = "", Optional ByVal strRes2 As String = "") Implements ILogin2.Login, ILogin.Login
      m_oLogin.Login(strRes1, strRes2)
   End Sub

   Public Property EnableSecurityBoost() As Boolean Implements ILogin2.EnableSecurityBoost, ILogin.EnableSecurityBoost
      Get
         Return m_oLogin.EnableSecurityBoost
      End Get
      Set(ByVal Value As Boolean)
         m_oLogin.EnableSecurityBoost = Value
      End Set
   End Property

   ''' <summary>One wrapper for the session, so the events a client joins stay joined.</summary>
   Public ReadOnly Property RuntimeSession() As IRuntimeSession Implements ILogin2.RuntimeSession, ILogin.RuntimeSession
      Get
         If m_oRuntimeSession Is Nothing Then
            ' The inner login's RuntimeSession is read only here, on the first request after
            ' construction or after a Logout.
            m_oRuntimeSession = New RuntimeSession(m_oLogin.RuntimeSession)
         End If
         Return m_oRuntimeSession
      End Get
   End Property

   Public ReadOnly Property ProcessID() As Integer Implements ILogin2.ProcessID, ILogin.ProcessID
      Get
         Return m_oLogin.ProcessID
      End Get
   End Property

   Public Property ApplicationName() As String Implements ILogin2.ApplicationName, ILogin.ApplicationName
      Get
         Return m_oLogin.ApplicationName
      End Get
      Set(ByVal Value As String)
         m_oLogin.ApplicationName = Value
      End Set
   End Property

   Public Property Version() As String Implements ILogin2.Version, ILogin.Version
      Get
         Return m_oLogin.Version
      End Get
      Set(ByVal Value As String)
         m_oLogin.Version = Value
      End Set
   End Property

   Public Sub ValidateUser(ByVal strUniqueID As String, Optional ByVal bShowDlg As Boolean = True, Optional ByVal strUserID As String = "", Optional ByVal strPwd As String = "") Implements ILogin2.ValidateUser, ILogin.ValidateUser
      m_oLogin.ValidateUser(strUniqueID, bShowDlg, strUserID, strPwd)
   End Sub

   Public Sub LogError(ByRef nErrCode1 As Integer, ByRef nErrCode2 As Integer, ByRef nErrCode3 As Integer, ByRef strSource As String, ByRef nLineNum As Integer, ByRef strDesc As String, Optional ByRef bRaise As Boolean = False) Implements ILogin2.LogError, ILogin.LogError
      ' All arguments are handed on as they came in; bRaise defaults to False.
      m_oLogin.LogError(nErrCode1, nErrCode2, nErrCode3, strSource, nLineNum, strDesc, bRaise)
   End Sub

   Public Sub Logout() Implements ILogin2.Logout, ILogin.Logout
      ' The wrapper is cleared before the inner logout. It is then gone even if that call throws,
      ' and the next read of RuntimeSession wraps a new session instead of returning the old
      ' wrapper.
      m_oRuntimeSession = Nothing
      m_oLogin.Logout()
   End Sub

   ''' <summary>
   ''' This property and the two after it implement only ILogin2, so a client holding the older
   ''' ILogin interface cannot reach them.
   ''' </summary>
   Public Property SharedUserProfileModel() As Boolean Implements ILogin2.SharedUserProfileModel
      Get
         Return m_oLogin.SharedUserProfileModel
      End Get
      Set(ByVal Value As Boolean)
         m_oLogin.SharedUserProfileModel = Value
      End Set
   End Property

   Public Property EnableReporting() As Boolean Implements ILogin2.EnableReporting
      Get
         Return m_oLogin.EnableReporting
      End Get
      Set(ByVal Value As Boolean)
         m_oLogin.EnableReporting = Value
      End Set
   End Property

   Public Property SupportUserChanged() As Boolean Implements ILogin2.SupportUserChanged
      Get
         Return m_oLogin.SupportUserChanged
      End Get
      Set(ByVal Value As Boolean)
         m_oLogin.SupportUserChanged = Value
      End Set
   End Property
End Class

''' <summary>The login of the older interface: the same login under its own ProgId.</summary>
<ComVisible(True)> _
<ClassInterface(ClassInterfaceType.None)> _
<Guid("4180f041-0772-4db3-83b0-d406972884c8")> _
<ProgId("Galtarix.DBLite.Login")> _
Public Class Login
   Inherits Login2
End Class
