Option Compare Text
Option Explicit On
Imports System
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic
Imports Galtarix.Capture.CaptureModule
Imports Galtarix.Kacui
Imports Galtarix.Capture.WmiProvider
Imports Galtarix.RENLETEC.ACLicClnt
Imports Galtarix.RENLETEC.Configuration

''' <summary>
''' The ImportLogin class is used to set/get the ImportLoginAutomation settings.  
''' The ImportLoginClass/IImportLogin interfaces are also used to log errors.  If
''' a developer doesn't use the ImportLogin class, then logging API is built into
''' both this class and the Application classes.
''' </summary>    
''' 
<Guid("F797DC63-EB60-11E1-9374-005056C00008"), _
 ClassInterface(ClassInterfaceType.None), _
 ComVisible(True), _
 ProgId("CaptureModule.ImportLogin")>
 Public Class ImportLogin
   Implements IImportLogin, IDisposable

#Region "Private Member Variables"

   Private m_oImplementation As Implementation
   Private m_oApplication As Application
   Private m_oImportLoginProxy As Galtarix.Kacui.ImportLoginProxy
   Private m_bMonitoringEnabled As Boolean
   Private m_oApplicationMonitor As Galtarix.Capture.WmiProvider.IApplication
   Private m_bDisposed As Boolean = False

#End Region

#Region "Constructors"

   ''' <summary>
   ''' The login object is obtained from the proxy during construction. If it cannot be
   ''' converted, ApiInterface stays unset and every later setting or method call throws
   ''' COMException 31004 from CheckApi.
   ''' </summary>
   Public Sub New()

      Me.m_oImplementation = New Implementation()
      Me.m_oImportLoginProxy = New Galtarix.Kacui.ImportLoginProxyClass()

      Dim oApiInterface As IOleApiBase = Nothing
      ' Monitoring is only checked when the conversion succeeds, so a failed conversion also
      ' leaves monitoring off.
      If m_oImplementation.ConvertObjectToOleApiBase(CType(m_oImportLoginProxy, IImportLoginProxy).GetLogin, oApiInterface) = True Then
         m_oImplementation.ApiInterface = oApiInterface
         If MonitoringEnabled() Then
            'Most of the time we won't need monitoring.  Only do the extra steps when 
            'we have to.
            m_oApplicationMonitor = InstrumentationProvider.PublishApplication(MonitoredApplicationType.Assembly)
            ' Each Application created by Login copies this flag.
            m_bMonitoringEnabled = True
         End If
      End If
   End Sub

#End Region

#Region "Internal Methods and Properties"

   ''' <summary>
   ''' This is an internal property used to set up our association with
   ''' the COM class library.  Creating this class in Visual Basic will
   ''' associate this class with the underlying COM api source code base.
   ''' </summary>
   ''' 
   Public WriteOnly Property ApiInterface() As IOleApiBase Implements IImportLogin.ApiInterface
      Set(<[In](), Out(), MarshalAs(UnmanagedType.Interface)> ByVal Value As IOleApiBase)
         ' The caller's object replaces the interface obtained in the constructor.
         Me.m_oImplementation.ApiInterface = Value
      End Set
   End Property

   ''' <summary>
   ''' This is an internal property used to access the underlying COM class library.
   ''' Please do not use this property directly.  It could disappear.
   ''' </summary>
   ''' 
   Public ReadOnly Property RequiresLogin() As Boolean Implements IImportLogin.RequiresLogin
      Get
         ' The number selects a setting on the underlying object, and the returned value is
         ' converted with CBool.
         Return CBool(Me.m_oImplementation.Value(70))
      End Get
   End Property

   ''' <summary>
   ''' This is an internal property used to access the underlying COM class library.
   ''' Please do not use this property directly.  It could disappear.
   ''' </summary>
   ''' 
   Public ReadOnly Property ActiveApplication() As IApplication Implements IImportLogin.ActiveApplication
      Get
         Return Me.m_oApplication
      End Get
   End Property


   ''' <summary>
   ''' This is an internal property used to access the underlying COM class library.
   ''' Please do not use this property directly.  It could disappear.
   ''' </summary>
   ''' 
   Public Property SharedUserProfileModel() As Boolean Implements IImportLogin.SharedUserProfileModel
      Get
         Return CBool(Me.m_oImplementation.Value(71))
      End Get
      Set(ByVal Value As Boolean)
         ' Setting 71 is written through the same default Value property it is read from.
         Me.m_oImplementation.Value(71) = Value
      End Set
   End Property

   ''' <summary>
   ''' This is an internal property used to access the underlying COM class library.
   ''' Please do not use this property directly.  It could disappear.
   ''' </summary>
   ''' 
   Public Property EnableSecurityBoost() As Boolean Implements IImportLogin.EnableSecurityBoost
      Get
         Return CBool(Me.m_oImplementation.Value(81))
      End Get
      Set(ByVal Value As Boolean)
         Me.m_oImplementation.Value(81) = Value
      End Set
   End Property

#End Region

#Region "Public Methods and Properties"

   ''' <summary>
   ''' This class should only support ONE active application.  Previously,
   ''' there were issues with using Legacy automation objects in conjunction
   ''' with Capture automation objects.  These were corrected with Capture 5/FN1
   ''' by forcing Legacy objects to use the ImportLogin class as well.  As with
   ''' the Capture API, only ONE application should be active at any given time.
   ''' Otherwise, the export application may export to the wrong application.
   ''' </summary>
   ''' <param name="UserID"></param>
   ''' <param name="UserPwd"></param>
   ''' <returns>IApplication</returns>
   ''' 
   Public Function Login(ByVal UserID As String, ByVal UserPwd As String) As IApplication Implements IImportLogin.Login
      'Make sure only one application is being opened at a time.
      'This is very IMPORTANT as the export currently expects one
      'application/document/page per logged in thread.  If two 
      'applications are open, the export will send pages to the
      'wrong application.
      If Not (Me.m_oApplication Is Nothing) Then
         ' Logout disposes the current Application first, so an instance never holds more than
         ' one.
         Me.Logout()
      End If

      'Login returns an Application object.
      Dim vArguments(4) As Object
      ' Element 0 is left as Nothing. RunMethodRef copies only element 1 back, so slot 1 is
      ' primed with 0 to receive the result, and the inputs start at 2.
      vArguments(1) = 0
      vArguments(2) = UserID
      vArguments(3) = UserPwd
      If Not (Me.m_oApplicationMonitor Is Nothing) Then
         vArguments(4) = Me.m_oApplicationMonitor
      Else
         ' Without a monitor, 0 is passed so that slot 4 is never Nothing.
         vArguments(4) = 0
      End If
      Me.m_oImplementation.RunMethodRef(72, vArguments)
      Dim oApiInterface As IOleApiBase = Nothing
      ' If the result is not a convertible COM object, m_oApplication stays Nothing (it was
      ' cleared above) and Nothing is returned instead of an exception.
      If Me.m_oImplementation.ConvertObjectToOleApiBase(vArguments(1), oApiInterface) = True Then
         Me.m_oApplication = New Application
         Me.m_oApplication.MonitoringEnabled = Me.m_bMonitoringEnabled
         Me.m_oApplication.ApiInterface = oApiInterface
      End If
      Return Me.m_oApplication
   End Function

   ''' <summary>
   ''' This function logs out of an automation object.  Inherited by the
   ''' application object.
   ''' </summary>
   ''' 
   Public Sub Logout() Implements IImportLogin.Logout
      If (Not Me.m_oApplication Is Nothing) Then
         Dim vArguments(1) As Object
         vArguments(1) = 0
         ' The Application is disposed and cleared before method 73 runs. If that call throws,
         ' a later Logout will not dispose the Application again.
         Me.m_oApplication.Dispose()
         Me.m_oApplication = Nothing
         Me.m_oImplementation.RunMethod(73, vArguments)
      End If
   End Sub

   ''' <summary>
   ''' Adds the desired error to the ImportLogin object automation error
   ''' stack.  The COM methods have a strange way of communicating errors.
   ''' Don't worry about it.  This class manages that process. 
   ''' </summary>
   ''' <param name="Err1">Major error number.</param>
   ''' <param name="Err2">Minor error number. </param>
   ''' <param name="Err3">Delphi error (formula script only).</param>
   ''' <param name="ErrorMessage">Error description.</param>
   ''' <param name="CodeModule">Script name.</param>
   ''' <param name="LineNumber">Script line number.</param>
   ''' 
   ''' <remarks>
   ''' The same logging from Script should be available to VB applications 
   ''' inheriting this class.  
   ''' </remarks>
   ''' 
   Public Overridable Sub LogError(ByVal Err1 As Integer, ByVal Err2 As Integer, ByVal Err3 As Integer, ByVal ErrorMessage As String, ByVal CodeModule As String, ByVal LineNumber As Integer) Implements IImportLogin.LogError
      ' Eight slots are used: element 0 is unused, element 1 takes the result, which is ignored
      ' here, and elements 2 to 7 carry the six arguments.
      Dim vArguments(7) As Object
      vArguments(1) = 0
      vArguments(2) = Err1
      vArguments(3) = Err2
      vArguments(4) = Err3
      vArguments(5) = ErrorMessage
      vArguments(6) = CodeModule
      vArguments(7) = LineNumber
      Me.m_oImplementation.RunMethod(74, vArguments)
   End Sub

   ''' <summary>
   ''' Method for Legacy Connection Code Only. Used to set the InstanceID in the
   ''' LicenseInfo Object and Unique Name in the LicClientConnection Object, with
   ''' a unique Instance ID. 
   ''' NOTE: Input Parameter is "LicenseInstanceID" not "CaptureInstanceID" 
   ''' This is No Typo by Design.
   ''' </summary>
   ''' <param name="lInstanceID"></param>
   ''' 
   Public Sub SetLicInstanceID(ByVal lInstanceID As Integer) Implements IImportLogin.SetLicInstanceID
      ' This goes to the proxy directly rather than through Implementation, so it does not need
      ' ApiInterface to be set. It must not be called after Dispose, which clears the proxy.
      CType(Me.m_oImportLoginProxy, IImportLoginProxy).SetLicInstanceID(lInstanceID)
   End Sub

#End Region

#Region "Private Methods"

   ''' <summary>
   ''' This function returns whether application monitoring is licensed.
   ''' </summary>
   ''' <returns></returns>
   Private Function MonitoringEnabled() As Boolean
      Dim bMonitoringEnabled As Boolean = False
      Dim bIsLicenseRunning As Boolean
      Dim nFeatureCount As Integer
      Dim strLicClientPathName As String
      Dim oLicClient As Galtarix.RENLETEC.ACLicClnt.LicClientConnection

      ' An empty Pathname setting turns monitoring off without any attempt to connect to the
      ' licence client.
      strLicClientPathName = CType(AscentInfo.GetRegistrySetting("Pathname", "", False), String)
      bIsLicenseRunning = (strLicClientPathName <> "")
      oLicClient = Nothing
      If bIsLicenseRunning = True Then
         Try
            oLicClient = New Galtarix.RENLETEC.ACLicClnt.LicClientConnection
            oLicClient.InitWithName("AscentCaptureModule")
            nFeatureCount = 0
            ' nFeatureCount is not examined. Monitoring counts as enabled whenever this call
            ' returns without throwing.
            oLicClient.CheckFeatureLicense(LicFeature.kFeatureASKAdvancedScriptingSupport, nFeatureCount)
            bMonitoringEnabled = True
         Catch oException As Exception
            ' Any failure while connecting or checking leaves monitoring off instead of failing
            ' construction.
            bMonitoringEnabled = False
         Finally
            ' The licence client is disposed on both the success and the failure path.
            If (Not oLicClient Is Nothing) Then
               oLicClient.ClientDispose()
               oLicClient = Nothing
            End If
         End Try
      End If
      Return bMonitoringEnabled
   End Function

#End Region

#Region "Private IDisposable-implementing methods"

   Public Sub Dispose() Implements IDisposable.Dispose
      ' A second Dispose does nothing.
      If m_bDisposed = False Then
         ' Do not change this code.  Put clean-up code in Dispose(ByVal disposing As Boolean) below.
         Dispose(True)
         GC.SuppressFinalize(Me)
      End If
   End Sub

   Private Sub Dispose(ByVal bDisposing As Boolean)
      If m_bDisposed = False Then
         If bDisposing = True Then
            FreeManagedMembers()
         End If
      End If
      ' The flag is set even when bDisposing is False, so a later Dispose will not free the
      ' members.
      m_bDisposed = True
   End Sub

   Private Sub FreeManagedMembers()
      'Application
      If Not IsNothing(Me.m_oApplication) Then
         ' The empty Using block only calls Dispose on the Application.
         Using (Me.m_oApplication)
         End Using
         Me.m_oApplication = Nothing
      End If

      'ImportLoginProxy
      If Not IsNothing(Me.m_oImportLoginProxy) Then
         ' This releases the runtime wrapper, which makes the proxy unusable through any other
         ' reference to it.
         If Marshal.IsComObject(Me.m_oImportLoginProxy) Then Marshal.ReleaseComObject(Me.m_oImportLoginProxy)
         Me.m_oImportLoginProxy = Nothing
      End If

      'ApplicationMonitor
      If Not IsNothing(Me.m_oApplicationMonitor) Then
         ' The monitor reference is only dropped; nothing here releases or unpublishes it.
         Me.m_oApplicationMonitor = Nothing
      End If

      'Implementation
      If Not IsNothing(Me.m_oImplementation) Then
         ' Implementation is disposed last, after the Application and the proxy.
         Using (Me.m_oImplementation)
         End Using
         Me.m_oImplementation = Nothing
      End If
   End Sub

#End Region

End Class
