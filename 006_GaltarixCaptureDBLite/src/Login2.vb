Imports System.Runtime.InteropServices
Imports Galtarix.AbsDB
Imports Galtarix.Capture.SDK.CustomModule
Imports ACLog
Imports Galtarix.ACSBST
Imports PFCaptureCom
Imports Galtarix.RENLETEC.Settings
Imports System.Windows.Forms
Imports Galtarix.RENLETEC.Xml
Imports Galtarix.RENLETEC.CmdLine

''' <summary>
''' Implements the <see cref="ILogin2"/> interface.
''' </summary>
Public Class Login2
	Implements ILogin2

	' Member Variables
	Private Const THIS_FILE As String = "Login"
	Private m_oRuntimeSession As RuntimeSession
	Private m_oLogin As CAbsLogin
	Private m_oProfile As ProfileCapture
	Private m_strApplicationName As String = ""
	Private m_strVersion As String = ""
	Private m_nProcessID As Integer
	Private m_strUniqueID As String
	Private m_oSecurityBoost As CBst
	Private m_bBoostAtLogin As Boolean
	Private m_bLoggedIn As Boolean
	Private m_bSharedUserProfileModel As Boolean
	Private m_bEnableReporting As Boolean = True
	Private m_bSupportUserChanged As Boolean = False

	''' <summary>
	''' Constructor - Creates the objects that are used throughout
	''' the lifetime of the class.
	''' </summary>
	Public Sub New()
		' This is switched off before any other setup in this object.
		RENLETEC.Configuration.AscentInfo.EnableThreadUILanguage = False

		' The unique id has the form "<guid>|<host>|<pid> <module>", for example
		' "<guid>|host1|4120 app.exe". A new GUID is made for each object, so no two objects
		' share an id.
		Dim strRtssUniqueId As String = Guid.NewGuid.ToString() + "|" + System.Net.Dns.GetHostEntry(String.Empty).HostName
		' Add the current process ID and image name to the RTSS Unique Id.
		Try
			' If this throws, the catch below retries only while a boost is active, and
			' reverts the boost around the retry. If no boost is active, the id keeps only the
			' GUID and the host.
			strRtssUniqueId += "|" + Diagnostics.Process.GetCurrentProcess.Id.ToString + " " + Diagnostics.Process.GetCurrentProcess.MainModule.ModuleName
		Catch ex As Exception
			' Can't get the module name, so revert the boost and try again.
			If m_oSecurityBoost Is Nothing Then m_oSecurityBoost = New CBstClass()
			' Uses the same Init argument that Login passes.
			m_oSecurityBoost.Init("haiku9")
			' Boost is called again after the retry, so the elevation state ends up as it was
			' before. If the retry throws, the exception leaves the constructor before Boost
			' runs.
			If m_oSecurityBoost.IsBoostActive() Then
				m_oSecurityBoost.Revert()
				strRtssUniqueId += "|" + Diagnostics.Process.GetCurrentProcess.Id.ToString + " " + Diagnostics.Process.GetCurrentProcess.MainModule.ModuleName
				m_oSecurityBoost.Boost()
			End If
		End Try

		' Lower-case the id and limit it to 255 characters.
		strRtssUniqueId = strRtssUniqueId.ToLower()
		' The cut is made after lower-casing and can drop the end of the module name.
		If (strRtssUniqueId.Length > 255) Then strRtssUniqueId = strRtssUniqueId.Substring(0, 255)
		' The session gets its ops session only later, on the first read of the RuntimeSession
		' property.
		m_oRuntimeSession = New RuntimeSession(strRtssUniqueId)
		m_oLogin = New CAbsLoginClass()
		' A Nothing profile means no user has been validated. This gates the RuntimeSession
		' getter and the SharedUserProfileModel setter.
		m_oProfile = Nothing
		m_bSharedUserProfileModel = True
	End Sub

	''' <summary>
	''' Logs into the Database Library. This must be called prior to any other
	''' method, including the ValidateUser methods.
	''' Currently, this does nothing of value.  All login work is done by the 
	''' ValidateUser method.  It may be deprecated in the future.
	''' </summary>
	''' <param name="strRes1">Unused.</param>
	''' <param name="strRes2">Unused.</param>
	Public Sub Login(Optional strRes1 As String = "", Optional strRes2 As String = "") Implements ILogin2.Login
		' Reporting is pushed to the login object before its Login call, so the setting covers
		' that call.
		GetLogin("Login.Login").ReportingEnabled = m_bEnableReporting
		GetLogin("Login.Login").Login(strRes1, strRes2)
		' This flag is never cleared. From here on, the EnableSecurityBoost and
		' EnableReporting setters always throw.
		m_bLoggedIn = True
		' The boost applies only if it was enabled before this call. DisposeUnmanaged reverts
		' it.
		If m_bBoostAtLogin Then
			If m_oSecurityBoost Is Nothing Then m_oSecurityBoost = New CBstClass()
			m_oSecurityBoost.Init("haiku9")
			m_oSecurityBoost.Boost()
		End If
	End Sub

	''' <summary>
	''' Enables/disables the boost at login.  This must be done
	''' before the login call.
	''' </summary>
	''' <value><c>true</c> if the boost is temporarily elevated at login and then lowers itself, <c>false</c> otherwise.</value>
	Public Property EnableSecurityBoost As Boolean Implements ILogin2.EnableSecurityBoost
		Get
			Return m_bBoostAtLogin
		End Get
		Set(ByVal Value As Boolean)
			' Setting this after Login throws rather than being ignored.
			If Not m_bLoggedIn Then
				m_bBoostAtLogin = Value
			Else
				Dim strErrMsg As String = My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbLoggedIn))
				strErrMsg = String.Format(strErrMsg, "EnableSecurityBoost")
				Throw New LoginException(strErrMsg, KfxDbError.KfxDbLoggedIn)
			End If
		End Set
	End Property

	''' <summary>
	''' Gets the <see cref="IRuntimeSession"/> interface that provides operational
	''' access to the to the data objects.
	''' </summary>
	''' <value>Reference to an implementation of <see cref="IRuntimeSession"/>.</value>
	Public ReadOnly Property RuntimeSession As IRuntimeSession Implements ILogin2.RuntimeSession
		Get
			' The checks run in order: validated user, then a resolved process id, then a
			' session that has not been disposed.
			If m_oProfile Is Nothing Then
				Throw New LoginException(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbInvalidUser)), KfxDbError.KfxDbInvalidUser)
			End If
			If m_nProcessID = 0 Then
				Throw New LoginException(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbInvalidProcessId)), KfxDbError.KfxDbInvalidProcessId)
			End If
			If m_oRuntimeSession Is Nothing Then
				Throw New LoginException(String.Format(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbAlreadyLoggedOut)), "Login.RuntimeSession"), KfxDbError.KfxDbAlreadyLoggedOut)
			End If

			' The ops session is opened once, on the first read, and later reads return that
			' same session. SupportUserChanged is copied only at this point, so later changes
			' to it do not reach the session.
			If m_oRuntimeSession.OpsSession Is Nothing Then
				Dim oOpsSession As AbsOpsSession = GetLogin("Login.RuntimeSession").OpenOpsSession(m_nProcessID)
				oOpsSession.SupportUserChanged = Me.SupportUserChanged
				m_oRuntimeSession.OpsSession = oOpsSession
				m_oRuntimeSession.ProcessID = Me.ProcessID
				m_oRuntimeSession.UniqueID = m_strUniqueID
				' The process id and unique id are set on the session before the batch
				' notifier is started.
				m_oRuntimeSession.InitBatchNotifier()
			End If

			Return m_oRuntimeSession
		End Get
	End Property

	''' <summary>
	''' Gets the current process id
	''' </summary>
	''' <value>Represents the process ID of the client application.</value>
	Public ReadOnly Property ProcessID As Integer Implements ILogin2.ProcessID
		Get
			Return m_nProcessID
		End Get
	End Property

	''' <summary>
	''' Sets the Unique ID
	''' </summary>
	''' <value>A protocol-dependent string identifying the physical location of the database.</value>
	Private WriteOnly Property UniqueID As String
		Set(ByVal Value As String)
			' The id is stored before the lookup, so it is kept even when the lookup throws.
			m_strUniqueID = Value

			' Get the process ID from the Unique ID.
			Using nConnection As BCDBCom.BatchCatDBClient = New BCDBCom.BatchCatDBClient()
				nConnection.OpenDatabase()
				m_nProcessID = nConnection.GetProcessID(Value)
			End Using
			' A lookup result of zero leaves m_nProcessID at 0, so the RuntimeSession getter
			' will also throw NOPROCESSID.
			If m_nProcessID = 0 Then
				Throw New LoginException(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbInvalidProcessId)), KfxDbError.KfxDbInvalidProcessId)
			End If
		End Set
	End Property

	''' <summary>
	''' Gets and sets the client application name. This value applies
	''' to all objects and operations for the active process.
	''' </summary>
	''' <value>Represents the name of the calling client application.</value>
	Public Property ApplicationName As String Implements ILogin2.ApplicationName
		Get
			Return m_strApplicationName
		End Get
		Set(ByVal Value As String)
			m_strApplicationName = Value
			' Both setters send the name and version as a pair. Setting only one of them sends
			' "" for the other.
			GetLogin("Login.ApplicationName").SetAppInfo(m_strApplicationName, m_strVersion)
		End Set
	End Property

	''' <summary>
	''' Gets and sets the client application version. This value applies
	''' to all objects and operations for the active process.
	''' </summary>
	''' <value>Represents the version of the calling client application.</value>
	Public Property Version As String Implements ILogin2.Version
		Get
			Return m_strVersion
		End Get
		Set(ByVal Value As String)
			m_strVersion = Value
			GetLogin("Login.Version").SetAppInfo(m_strApplicationName, m_strVersion)
		End Set
	End Property

	''' <summary>
	''' Validates a user's validity without showing the dialog.
	''' </summary>
	''' <param name="strUsername">The username to validate.</param>
	''' <param name="strPassword">The supplied password string.</param>
	''' <exception cref="LoginException">Thrown if the username and password are incorrect.</exception>
	Public Sub ValidateUser2(ByVal strUsername As String, ByVal strPassword As String) Implements ILogin2.ValidateUser2
		' This check uses a throwaway profile with the shared model off. It does not touch
		' m_oProfile, the process id or process rights.
		Dim oTempProfile As ProfileCapture = New ProfileCapture
		Dim bResult As Boolean
		Try
			oTempProfile.SharedUserProfileModel = False
			oTempProfile.EnableSingleSignOn = False
			oTempProfile.InitProfileCapture()
			bResult = oTempProfile.ValidateUser(False, strUsername, strPassword)
		Finally
			' The temporary profile is logged out and disposed before a failure is thrown.
			oTempProfile.Logout()
			oTempProfile.Dispose()
		End Try
		oTempProfile = Nothing
		If bResult = False Then
			Throw New LoginException(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbInvalidUser)), KfxDbError.KfxDbInvalidUser)
		End If
	End Sub

	''' <summary>
	''' Validates a user's validity against the Process's user rights provided that the 
	''' usernames and passwords are the same as their Windows login credentials.
	''' </summary>
	''' <param name="strUniqueID">A protocol-dependent string identifying the physical location of the database.</param>
	''' <param name="bShowDlg">Determines whether or not to show the dialog.</param>
	''' <param name="strUserID">The user id or name.</param>
	''' <param name="strPwd">The supplied password string.</param>
	''' <exception cref="LoginException">Thrown if the username and password are incorrect.</exception>
	Public Sub ValidateUser(ByVal strUniqueID As String, Optional bShowDlg As Boolean = True, Optional strUserID As String = "", Optional strPwd As String = "") Implements ILogin2.ValidateUser
		' An unknown unique id throws here, before any profile is created.
		UniqueID = strUniqueID
		' The profile is built once. Later calls ignore bShowDlg, strUserID and strPwd and
		' only re-check rights against the new process id.
		If m_oProfile Is Nothing Then
			m_oProfile = New ProfileCapture
			m_oProfile.SharedUserProfileModel = m_bSharedUserProfileModel
			m_oProfile.EnableSingleSignOn = False
			m_oProfile.InitProfileCapture()
			m_oProfile.ProcessID = Me.ProcessID
			' On a failed check the profile is dropped, so the next call starts over and
			' RuntimeSession stays locked.
			If m_oProfile.ValidateUser(bShowDlg, strUserID, strPwd) = False Then
				m_oProfile.Logout()
				m_oProfile.Dispose()
				m_oProfile = Nothing
				Throw New LoginException(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbInvalidUser)), KfxDbError.KfxDbInvalidUser)
			End If
		End If

		' Both a denied and a granted logon are audited. A denied logon throws NORIGHTSOBJ.
		If m_oProfile.HasRight(TableType.ProcessTable, CStr(m_nProcessID)) = False Then
			m_oProfile.AuditLogon(m_oProfile.GetUserId, m_oProfile.GetUserName, False)
			Throw New LoginException(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbNoRights)), KfxDbError.KfxDbNoRights)
		End If
		m_oProfile.AuditLogon(m_oProfile.GetUserId, m_oProfile.GetUserName, True)

		Using nConnection As BCDBCom.BatchCatDBClient = New BCDBCom.BatchCatDBClient()
			nConnection.OpenDatabase()
			Dim nProcessID As Integer = nConnection.GetProcessID(strUniqueID)
			Dim oProcess As BCDBCom.IProcessRow = nConnection.GetProcess(nProcessID)
			' Monitor the idleness of the process if auto sign-out is enabled.
			Dim nTimeOutSteadyState As Integer = m_oProfile.GetTimeOut * 60
			If oProcess.AutoSignOut And nTimeOutSteadyState > 0 Then
				m_oRuntimeSession.InitMonitorProcess(nTimeOutSteadyState)
			End If
		End Using
	End Sub

	''' <summary>
	''' Logs an error into the error log. If the error is a COM error then
	''' the bRaise parameter should be set to TRUE. This causes the object to
	''' raise and error automatically after logging it into the log.
	''' </summary>
	''' <param name="nErrCode1">Long value that represents the error code returned by the error handler of a variable passed ByRef.</param>
	''' <param name="nErrCode2">Long value that represents the error code returned by the error handler of a variable passed ByRef.</param>
	''' <param name="nErrCode3">Long value that represents the error code returned by the error handler of a variable passed ByRef.</param>
	''' <param name="strSource">Vital information about who is causing the error.</param>
	''' <param name="nLineNum">Line where error occurred.</param>
	''' <param name="strDesc">Text string that describes the error returned by the log trail.</param>
	''' <param name="bRaise">Boolean value set to True (default is False) when logging a COM error.</param>
	Public Sub LogError(ByRef nErrCode1 As Integer, ByRef nErrCode2 As Integer, ByRef nErrCode3 As Integer,
						ByRef strSource As String, ByRef nLineNum As Integer, ByRef strDesc As String,
						Optional ByRef bRaise As Boolean = False) Implements ILogin2.LogError

		Const ERROR_TYPE = 24

		' After disposal, GetLogin throws with strSource in the message, and nothing is
		' logged.
		GetLogin(strSource).LogError(ERROR_TYPE, strSource, nLineNum, 0, nErrCode1, nErrCode2, nErrCode3, strDesc, "", "") 'LOG ERROR
		' Log the error and then raise it, if configured to do so.
		If bRaise Then
			Const NET_ERROR_TYPE As Integer = 1
			Const MODULE_NON_SHAREABLE As Integer = &HA
			Const HEADER_MASK As Integer = &HF
			Const SECOND_NIBBLE_OFFSET As Integer = 16
			Const FIRST_NIBBLE_OFFSET As Integer = 31

			Dim newHR As Integer
			' Reads bits 16-19 of nErrCode1. A value of 4 or &HA is raised unchanged.
			Dim errNumHeader As Integer = ((nErrCode1 >> SECOND_NIBBLE_OFFSET) And HEADER_MASK)
			If (errNumHeader = &H4) Or (errNumHeader = &HA) Then
				newHR = nErrCode1
			Else
				' Other codes get bit 31 and &HA in bits 16-19. For example, 5 becomes
				' &H800A0005. Bits already set in nErrCode1 are OR-ed in, not cleared.
				newHR = (NET_ERROR_TYPE << FIRST_NIBBLE_OFFSET) Or (MODULE_NON_SHAREABLE << SECOND_NIBBLE_OFFSET) Or nErrCode1
			End If
			' The error is always logged before it is raised.
			Dim hrException As New System.Runtime.InteropServices.COMException(strDesc, newHR)
			hrException.Source = strSource
			Throw hrException
		End If
	End Sub

	''' <summary>
	''' Calls the <see cref="Dispose()"/> method.
	''' </summary>
	Public Sub Logout() Implements ILogin2.Logout
		Dispose()
		GC.SuppressFinalize(Me)
	End Sub

	''' <summary>
	''' Gets or sets a value indicating whether to use the sharing user profile object.
	''' </summary>
	''' <value><c>true</c> if using a shared user profile object, <c>false</c>
	''' otherwise</value>
	''' <remarks>The intended use for this property is to inform the user profile object that is coexisting with
	''' another user profile.  If it is set to true then the auto-deletion ability within the user profile object
	''' is turned off.  This prevents the user profile object from deleting images in the batch that the other 
	''' objects may be using.  If this is the only user profile then it will do its auto-deletion work in the way
	''' that is needed. NOTE!: This property must be set before the user profile object is initialized, typically
	''' before login.   Otherwise the user profile object will not be properly configured.
	''' This method will throw a <see cref="KfxDbError.KfxDbLoggedIn"/> error</remarks>
	Public Property SharedUserProfileModel As Boolean Implements ILogin2.SharedUserProfileModel
		Get
			Return m_bSharedUserProfileModel
		End Get
		Set(value As Boolean)
			' This is gated on the profile, not on m_bLoggedIn. It can be set after Login
			' until ValidateUser succeeds, and again after a failed ValidateUser.
			If m_oProfile Is Nothing Then
				m_bSharedUserProfileModel = value
			Else
				Dim strErrMsg As String = My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbLoggedIn))
				strErrMsg = String.Format(strErrMsg, "SharedUserProfileModel")
				Throw New LoginException(strErrMsg, KfxDbError.KfxDbLoggedIn)
			End If
		End Set
	End Property

	''' <summary>
	''' Enables reporting for the login object. Set this property to True (default) 
	''' before connecting to the database.
	''' </summary>
	''' <value><c>true</c> enables reporting, <c>false</c> disables reporting</value>
	Public Property EnableReporting As Boolean Implements ILogin2.EnableReporting
		Get
			Return m_bEnableReporting
		End Get
		Set(value As Boolean)
			' The value reaches the login object only inside Login.
			If m_bLoggedIn Then
				Dim strErrMsg As String = My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbLoggedIn))
				strErrMsg = String.Format(strErrMsg, "EnableReporting")
				Throw New LoginException(strErrMsg, KfxDbError.KfxDbLoggedIn)
			End If
			m_bEnableReporting = value
		End Set
	End Property

	''' <summary>
	''' Gets or sets a value indicating whether to use the support user or not.
	''' </summary>
	''' <value><c>true</c> enables changing to the support user from
	''' one of the system catalogs if the current user doesn't have rights,
	''' <c>false</c> requires that the current user has rights.</value>
	Public Property SupportUserChanged As Boolean Implements ILogin2.SupportUserChanged
		Get
			Return m_bSupportUserChanged
		End Get
		Set(value As Boolean)
			' The value is read only when the ops session is first opened in the
			' RuntimeSession getter.
			m_bSupportUserChanged = value
		End Set
	End Property

	''' <summary>
	''' Gets the ACLogin object
	''' </summary>
	''' <param name="strFunction">A string that represents the property or function calling this method</param>
	''' <returns>The ACLogin object</returns>
	''' <exception cref="Galtarix.Capture.SDK.CustomModule.InvalidOperationException">Thrown if the
	''' method is called after the object has been disposed.</exception>
	Private Function GetLogin(ByRef strFunction As String) As AbsLogin

		' Make sure we are in a usable state
		If m_oLogin Is Nothing Then
			' Every call into the login object goes through here, so use after disposal raises
			' KFXDBERR_NOLONGERVALID naming the caller.
			Throw New Galtarix.Capture.SDK.CustomModule.InvalidOperationException(String.Format(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbAlreadyLoggedOut)), strFunction), KfxDbError.KfxDbAlreadyLoggedOut)
		End If

		Return m_oLogin
	End Function

#Region "IDisposable Support"
	Private disposedValue As Boolean = False ' To detect redundant calls

	''' <summary>
	''' Releases all resources used by the Login2 class.
	''' </summary>
	''' <param name="disposing">Boolean value set to true if we are disposing
	''' the object and false if we are finalizing it.</param>
	Protected Overridable Sub Dispose(disposing As Boolean)
		' A second call does nothing.
		If Not Me.disposedValue Then
			If disposing Then
				DisposeManaged()
			End If

			DisposeUnmanaged()
		End If
		Me.disposedValue = True
	End Sub

	''' <summary>
	''' Disposes of all managed references and resources, making
	''' sure that the child COM objects are properly released
	''' </summary>
	Private Sub DisposeManaged()
		' The runtime session is disposed before the profile is logged out.
		If m_oRuntimeSession IsNot Nothing Then
			m_oRuntimeSession.Dispose()
			m_oRuntimeSession = Nothing
		End If
		If m_oProfile IsNot Nothing Then
			m_oProfile.Logout()
			m_oProfile.Dispose()
			m_oProfile = Nothing
		End If
	End Sub

	''' <summary>
	''' Disposes of all unmanaged references and resources
	''' </summary>
	Private Sub DisposeUnmanaged()
		Utility.ReleaseComObject(Of CAbsLogin)(m_oLogin)
		m_oLogin = Nothing

		If m_oSecurityBoost IsNot Nothing Then
			' The boost is reverted before cleanup and release.
			m_oSecurityBoost.Revert()
			m_oSecurityBoost.Cleanup()
			Utility.ReleaseComObject(Of CBst)(m_oSecurityBoost)
			m_oSecurityBoost = Nothing
		End If

	End Sub

	''' <summary>
	''' Releases all resources used by the Login2 class.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
#End Region
End Class
