Imports System.Runtime.InteropServices
Imports KDOLib = Galtarix.IKdoLib
Imports KCDBLib = Galtarix.CaptureDataObjects
Imports System.Windows.Forms
Imports Galtarix.PFCapture.My.Resources
Imports Galtarix.RENLETEC.Error
Imports Galtarix.RENLETEC.Configuration

''' <summary>
''' Wraps login, rights checks and logon auditing around one ProfileData instance, with an
''' optional shared profile COM object that carries a login across processes. Dispose releases
''' the COM object and closes any temporary reporting session this class opened.
''' </summary>
Public Class ProfileCapture
    Implements System.IDisposable

    ''' <summary>
    ''' Site and station data for the temporary reporting session. It is filled once by
    ''' InitLoginInfo from the first row of procGetSiteInfo.
    ''' </summary>
    Public Class LoginInfo
        Public SiteID As Integer
        Public SiteName As String
        Public Station As String
    End Class

#Region "Data Member"
    Private m_oCurrentPFData As Galtarix.PrivateProfileData.ProfileData
    Private m_oSharedProfile As SharedProfileData.SharedProfile
    Private m_sParentAppTitle As String
    Private m_bSharedUserProfileModel As Boolean
    Private m_bLoggedIn As Boolean

    Private Const REG_USERPROFILE_SUBKEY As String = "User Profiles"
    Private Const REG_KEYNAME_LAST_USERID As String = "Last UserID"
    'NOTE: this is actually a config.ini value, but it doesn't
    'really matter where it is as long as Registration and Administration
    'point to the same location
    Private Const REG_HIDELASTLOGONUSERID As String = "HideLastLogonUserID"

    ' CR: 224041 04/13/2005 - Add property to indicate if user canceled
    ' the user profile login.
    Private m_bUserCanceled As Boolean
    Private m_oReportingAdminSession As Galtarix.Capture.ReportingCom.Interfaces.IAdminSession
    Private m_lProcessID As Integer
    Private m_oLoginInfo As LoginInfo
    Private m_oTempReportingSession As Galtarix.Capture.ReportingCom.Interfaces.IAdminSession
#End Region

#Region "New"
    Public Sub New()
        Galtarix.RENLETEC.Configuration.AscentInfo.SetThreadUILanguage(System.Threading.Thread.CurrentThread)
        m_oCurrentPFData = New Galtarix.PrivateProfileData.ProfileData()
        ' 336199 06/09/2011 - Don't enable SSO by default, as this exposes a bug when running
        ' without the central admin licenses that is worse than if SSO was disabled (normally and until this change).
        m_oCurrentPFData.EnableSingleSignOn = False
        ' The shared model is on by default, so the shared profile COM object is created the
        ' first time UsingSharedDataProfile runs unless a caller turns the model off first.
        m_bSharedUserProfileModel = True
        m_bLoggedIn = False
    End Sub
#End Region

    Public Sub InitProfileCapture()
        m_oCurrentPFData.InitProfileData()
    End Sub


    ''' <summary>
    ''' Decodes Base64 as UTF-16 text. For example, "QQA=" gives bytes 0x41 0x00, which is "A".
    ''' Input that fails to parse as Base64 comes back unchanged. Any input that does parse is
    ''' decoded, even if it was meant as plain text.
    ''' </summary>
    Private Function DecodeFromBase64(ByVal strEncodedText As String) As String
        Try
            Dim encoding As System.Text.Encoding = System.Text.Encoding.Unicode
            Dim buffer() As Byte = Convert.FromBase64String(strEncodedText)
            Return encoding.GetString(buffer)
        Catch ex As Exception
            Return strEncodedText
        End Try
    End Function

    ''' <summary>
    ''' Returns False and changes nothing when both arguments are empty. Otherwise it works on
    ''' its own ProfileData instance, not the one held by this object, and returns True.
    ''' </summary>
    Public Function RenameAdminBuiltinAccount(ByVal strAdminUsername As String _
                                                                                   , ByVal strAdminPassword As String) As Boolean

        ' TFS #13004: New routine to automatically rename builtin admin user if user profiles
        ' setting in config.ini requests it.

        If (String.IsNullOrEmpty(strAdminUsername) = False) Or _
            (String.IsNullOrEmpty(strAdminPassword) = False) Then

            ' This routine should be called by Registration after registration and
            ' before Administration.exe is run. It will initialize the ProfileData and
            ' then override the name and password of the Builtin Administrator user.

            Dim strAdminAccountName As String = strAdminUsername
            Dim strAdminNewPassword As String = DecodeFromBase64(strAdminPassword) ' Decode the admin password.

            Using oPfdata As Galtarix.PrivateProfileData.ProfileData = New Galtarix.PrivateProfileData.ProfileData()

                ' Initialize user profiles.
                oPfdata.InitProfileData()

                ' Get current admin account attributes.

                oPfdata.InitUserProfilesSetup()

                Dim lAdminPrimaryKey As Integer = oPfdata.GetAdminPrimaryKey
                ' The admin's current name, description and timeout are read here and passed
                ' back to UpdateUser, so only the login ID and password change.
                Dim oUserInfoAdmin As Galtarix.PrivateProfileData.UserInfo = oPfdata.GetUserInfo(lAdminPrimaryKey)

                ' With no new name given, the existing admin ID is kept and only the password
                ' is replaced.
                If (String.IsNullOrEmpty(strAdminAccountName) = True) Then
                    strAdminAccountName = oPfdata.GetAdminID
                End If

                ' With no new password given, the admin's current password is kept and only
                ' the ID is replaced.
                If (String.IsNullOrEmpty(strAdminPassword) = True) Then
                    strAdminNewPassword = oUserInfoAdmin.UserPwd
                End If

                ' Update the admin account. Routine will fill in other values automatically.

                oPfdata.UpdateUser(lAdminPrimaryKey, strAdminAccountName, strAdminNewPassword, _
                    oUserInfoAdmin.Name, oUserInfoAdmin.Description, oUserInfoAdmin.TimeOut)

                ' User profiles are switched on here, after the admin account is updated.
                oPfdata.EnableUserProfiles = True

            End Using

            Return True

        End If

        Return False

    End Function

    ''' <summary>
    ''' This is the only place m_bLoggedIn becomes True. ValidateUser never sets it.
    ''' </summary>
    Public Sub LoadProfData()
        m_bLoggedIn = True
        m_oCurrentPFData.InitProfileData()
    End Sub

    ''' <summary>
    ''' Returns False when profiles are disabled or a user is already logged in, either locally
    ''' or through the shared profile. The shared check may create the shared profile COM
    ''' object.
    ''' </summary>
    Public Function RequiresLogin() As Boolean
        Dim bResult As Boolean
        bResult = EnableUserProfiles()
        If m_oCurrentPFData.IsCurrentlyLoggedin Then bResult = False
        If IsSharedLoggedIn() Then bResult = False
        Return bResult
    End Function

#Region "Properties"

    Public Property ParentAppTitle() As String
        Get
            Return m_sParentAppTitle
        End Get
        Set(ByVal Value As String)
            m_sParentAppTitle = Value
        End Set
    End Property

    Public Property SharedUserProfileModel() As Boolean
        Get
            Return m_bSharedUserProfileModel
        End Get
        Set(ByVal Value As Boolean)
            m_bSharedUserProfileModel = Value
        End Set
    End Property

    Public Property EnableSingleSignOn() As Boolean
        Get
            Return m_oCurrentPFData.EnableSingleSignOn
        End Get
        Set(ByVal Value As Boolean)
            m_oCurrentPFData.EnableSingleSignOn = Value
        End Set
    End Property

    ''' <summary>
    ''' Set by LoadProfData and cleared by Logout. A successful ValidateUser leaves it
    ''' unchanged.
    ''' </summary>
    Public ReadOnly Property LoggedIn() As Boolean
        Get
            Return m_bLoggedIn
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 whenever user profiles are disabled, whatever ID ProfileData holds.
    ''' </summary>
    Public ReadOnly Property UserProfileID() As Integer
        Get
            If EnableUserProfiles() Then
                Return m_oCurrentPFData.UserProfileID
            End If
            Return 0
        End Get
    End Property

#End Region

#Region "Access User Profile's Rights and Groups"

    Public Function HasRight(ByVal lTableType As TableType, ByVal strRightID As String) As Boolean
        Return m_oCurrentPFData.HasRight(lTableType, strRightID)
    End Function

#End Region

    Public Function EnableUserProfiles() As Boolean
        Return m_oCurrentPFData.EnableUserProfiles
    End Function

    ''' <summary>
    ''' Returns True without a dialog when profiles are disabled or a user is already logged in.
    ''' A shared login is copied into ProfileData before returning. With bShowUI False, the
    ''' credentials are checked silently and no message is shown.
    ''' </summary>
    Public Function ValidateUser(ByVal bShowUI As Boolean, Optional ByVal sUserID As String = "", Optional ByVal sPwd As String = "") As Boolean
        If (Not m_oCurrentPFData.EnableUserProfiles) Or (m_oCurrentPFData.IsCurrentlyLoggedin) Then
            Return True
        End If

        ' 211482 01/20/04 We need to check if user is logged in 
        ' via shared profile but hasn't yet been loaded into
        ' our internal structures.
        If (IsSharedLoggedIn()) Then
            ReadSharedData()
            Return True
        End If

        If bShowUI Then
            Dim sMessage As String

            Dim strHideLastLogonUserID As String
            'Have to check for the Hide setting at both HKCU and HKLM
            strHideLastLogonUserID = AscentInfo.GetRegistrySetting(REG_HIDELASTLOGONUSERID, True)
            ' The second lookup runs only when the first returns an empty string.
            If strHideLastLogonUserID.Length = 0 Then
                strHideLastLogonUserID = AscentInfo.GetRegistrySetting(REG_HIDELASTLOGONUSERID, False)
            End If

            Dim bHideLastLogonUserID As Boolean
            ' Only "1" hides the last user ID. Any other value, including empty, shows it.
            bHideLastLogonUserID = (String.Compare(strHideLastLogonUserID, "1", True) = 0)

            'Also handles fresh install case where sUserID isn't passed in.
            If Not bHideLastLogonUserID AndAlso String.IsNullOrEmpty(sUserID) Then
                ' Used only when nothing was passed in and hiding is off. The order is the
                ' stored last ID, then the built-in admin ID.
                sUserID = CStr(AscentInfo.GetSubKeyValue(REG_USERPROFILE_SUBKEY, REG_KEYNAME_LAST_USERID, "", True))
                If String.IsNullOrEmpty(sUserID) Then
                    sUserID = m_oCurrentPFData.GetAdminID
                End If
            End If

            Using oForm As New FormLogin
            oForm.RememberUserID = Not bHideLastLogonUserID
            oForm.UserId = sUserID
            ' The dialog shows again after a failed validation or a password change. The loop
            ' ends only on a successful login, a shared login, or a result other than OK.
            While DialogResult.OK = oForm.ShowDialog

                'The Login form constructor has just read the setting.
                'The Login form is the only thing that should set it.
                If oForm.RememberUserID Then
                    strHideLastLogonUserID = "0"
                Else
                    strHideLastLogonUserID = "1"
                    AscentInfo.SetSubKeyValue(REG_USERPROFILE_SUBKEY, REG_KEYNAME_LAST_USERID, "", True)
                End If

                ' The checkbox choice is saved on every OK, even when the login then fails.
                ' Hiding also clears the stored last ID.
                AscentInfo.SetRegistrySetting(REG_HIDELASTLOGONUSERID, strHideLastLogonUserID, True)

                If oForm.ChangePassword Then
                    ChangePassword(oForm.UserId)
                Else
                    ' Before validating the user, check for already logged in
                    ' user using shared profile. If so, let the current user 
                    ' know, but allow them to proceed as this user.
                    If (IsSharedLoggedIn()) Then
                        ReadSharedData()
                        ' The message names the shared user's ID, not the ID typed in the
                        ' dialog.
                        sMessage = String.Format(strUserAlreadyLoggedIn, m_oCurrentPFData.UserID)
                        MessageBox.Show(sMessage, KfxResourceManager.ReplaceProductTokens(strLogin), MessageBoxButtons.OK _
                            , MessageBoxIcon.Information)
                        Return True
                    End If

                    ' Failed attempts are audited in this method, but a successful logon is
                    ' not.
                    If m_oCurrentPFData.ValidateUser(oForm.UserId, oForm.Password) Then
                        ' ES#108480 1/10/2008 Found a case where a call to WriteSharedData is required.

                        If UsingSharedDataProfile() Then
                            ' Writing to the shared profile makes this login visible to
                            ' IsSharedLoggedIn in the same way a login made elsewhere is.
                            WriteSharedData()
                        End If

                        If oForm.RememberUserID Then
                            ' The last user ID is stored only after a successful login.
                            AscentInfo.SetSubKeyValue(REG_USERPROFILE_SUBKEY, REG_KEYNAME_LAST_USERID, oForm.UserId, True)
                        End If

                        Return True
                    Else
                        MessageBox.Show(KfxResourceManager.ReplaceProductTokens(strValidationFailed), KfxResourceManager.ReplaceProductTokens(strLogin), MessageBoxButtons.OK _
                            , MessageBoxIcon.Warning)
                        ' The user name is passed empty. If the typed ID is also empty,
                        ' AuditLogon substitutes the current profile's user.
                        AuditLogon(oForm.UserId, "", False)
                    End If
                End If
            End While
            ' CR: 224041 04/13/2005 - Property to indicate if user canceled
            ' the user profile dialog.
            m_bUserCanceled = DialogResult.Cancel = oForm.DialogResult
            End Using
        Else
            If m_oCurrentPFData.ValidateUser(sUserID, sPwd) Then
                If UsingSharedDataProfile() Then
                    WriteSharedData()
                End If
                Return True
            Else
                AuditLogon(sUserID, "", False)
            End If
        End If

        ' Reached on cancel in the dialog path, or on a failed silent validation.
        Return False

    End Function

    ''' <summary>
    ''' Requires m_oSharedProfile to exist. Callers reach this only after IsSharedLoggedIn
    ''' returned True, which created it.
    ''' </summary>
    Private Sub ReadSharedData()

        Dim sUserName As String = Nothing
        Dim sUserDesc As String = Nothing
        Dim lUserProfileID As Integer
        Dim sUserID As String = Nothing
        Dim lTimeOut As Integer

        ' The values come back ByRef and are then loaded into ProfileData as the current user.
        m_oSharedProfile.Read(sUserName, sUserDesc, lUserProfileID, sUserID, _
            lTimeOut)
        m_oCurrentPFData.Load(sUserName, sUserDesc, lUserProfileID, sUserID, lTimeOut)
    End Sub

    ''' <summary>
    ''' Called only after UsingSharedDataProfile returned True, so m_oSharedProfile is not
    ''' Nothing here.
    ''' </summary>
    Private Sub WriteSharedData()
        ' Build-1939 09/18/08 If m_oCurrentPFData is Nothing, a NullReferenceException
        ' is generated. We can revisit this issue later when issue of when the ProfileCapture
        ' object is disposed of/created is resolved.
        m_oSharedProfile.Write(m_oCurrentPFData.UserName, m_oCurrentPFData.UserDescription, _
            m_oCurrentPFData.UserProfileID, m_oCurrentPFData.UserID, m_oCurrentPFData.TimeOut)

    End Sub
    Public Sub ShowUserProfilesSetup()
        Using oForm As New FormProfilesSetup
            oForm.ParentAppTitle = ParentAppTitle
            ' Passes the field, not the property, so the form gets Nothing instead of a
            ' temporary session when no caller set one.
            oForm.ReportingAdminSession = m_oReportingAdminSession
            oForm.ShowProfileSetup()
        End Using
    End Sub

    Public Sub ShowAssignedProfiles(ByVal lBatchClassID As Integer, ByVal sName As String)
        Dim sTitle As String
        Dim sStr As String

        sTitle = strAssignedProfiles
        sStr = strBatchClass

        Using oForm As New FormAssignedUsers
            oForm.LoadCaption(TableType.BatchDefIDTable, lBatchClassID, sTitle, sStr, sName)
            oForm.ReportingAdminSession = m_oReportingAdminSession
            oForm.ShowAssignedUser()
        End Using
    End Sub

    Public Sub LinkToDefaultGroupForNewItem(ByVal lTableType As Integer _
        , ByVal strRightID As String)

        'This function is called whenver a big item (process module, batch class or rights group) is inserted
        'It'll do all the necessary works to
        'Link the new item with the group of the current profile, if any.
        m_oCurrentPFData.LinkToDefaultGroupForNewItem(lTableType, strRightID)
    End Sub

    Public Function GetUserID() As String
        Return m_oCurrentPFData.UserID
    End Function

    Public Function GetTimeOut() As Integer
        Return m_oCurrentPFData.TimeOut
    End Function

    Public Function UsersCheckOK(ByVal lTbType As Integer, ByVal strItemID As String) As Boolean
        If Not m_oCurrentPFData.EnableUserProfiles Then
            Return True
        End If

        Return Not m_oCurrentPFData.NoUsersAssignedToItem(lTbType, strItemID)
    End Function

    Public Function UsersWithTwoRightsCheckOK( _
                                                ByVal tbType1 As TableType, _
                                                ByVal strRightID1 As String, _
                                                ByVal tbType2 As TableType, _
                                                ByVal strRightID2 As String) As Boolean
        If Not m_oCurrentPFData.EnableUserProfiles Then
            Return True
        End If

        Return Not m_oCurrentPFData.NoUsersWithTwoRights(tbType1, strRightID1, tbType2, strRightID2)
    End Function

    Public Function GetUserName() As String
        Return m_oCurrentPFData.UserName
    End Function

    ''' <summary>
    ''' Shows an error and does nothing else when the ID has no matching user.
    ''' </summary>
    Private Sub ChangePassword(ByVal sID As String)
        Dim oUserInfo As Galtarix.PrivateProfileData.UserInfo
        Dim sNote As String

        oUserInfo = m_oCurrentPFData.GetUserInfoByID(sID)
        If oUserInfo IsNot Nothing Then
            Using oForm As FormChangePsw = New FormChangePsw
            oForm.UserId = sID
            oForm.UserName = oUserInfo.Name
            While DialogResult.OK = oForm.ShowDialog
                ' Scenario ES#69218  User tries to change a local account password, but PF cannot find the matching
                ' account record on the central site.  As part of this CR- checking central site in case of a remote site.
                If (IsRemoteSite()) Then
                    ' On a remote site, the central password is changed first and the local
                    ' one only after that succeeds. If the central call returns False, the
                    ' dialog shows again with no message from this method.
                    If (AciClient.ChangeCentralSitePassword(sID, oForm.OldPassword, oForm.NewPassword)) Then
                        ' The method returns after this call even if the local change fails.
                        ' The failure is only shown to the user.
                        ChangeRemoteSitePassword(sID, oForm.OldPassword, oForm.NewPassword)
                        Return
                    End If
                Else
                    If m_oCurrentPFData.ChangePassword(sID, oForm.OldPassword, oForm.NewPassword) Then
                        Return
                    Else
                        MessageBox.Show(strChangePasswordFailed, KfxResourceManager.ReplaceProductTokens(strChangePassword), _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            End While
            End Using
        Else
            sNote = String.Format(strUserNotFound, sID)
            MessageBox.Show(sNote, KfxResourceManager.ReplaceProductTokens(strChangePassword), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' After this, ProfileData is Nothing. Only members that check it for Nothing, such as
    ''' GetAdminSession, AuditLogon, ReportUnauthorizedAccessUserProfile and Dispose, stay
    ''' usable. The shared profile reference is dropped without FinalReleaseComObject.
    ''' </summary>
    Public Sub Logout()
        m_oSharedProfile = Nothing
        If m_oCurrentPFData IsNot Nothing Then
            m_oCurrentPFData.Logout()
            m_oCurrentPFData.Dispose()
        End If
        m_oCurrentPFData = Nothing
        m_bLoggedIn = False
    End Sub

    ' Build-206, found problem in Validate.exe wherein user must select
    ' the SBFolder to open, but doing so generates an Access violation in the
    ' Shared Profile Data Interop code, ultimately occurring in the wrapper code.
    ' Since the Shared profile code isn't being used in this instance, make the
    ' call below guarded so that no call to the Interop is made. This solves the
    ' problem, however this Interop code doesn't appear to be stable. Code checked
    ' in, but this area of the code needs additional scrutiny.

    Private Function IsSharedLoggedIn() As Boolean
        ' Returns False without touching the interop when the shared model is off. Any
        ' exception from the COM call also counts as not logged in.
        Dim bReturn As Boolean = False

        If UsingSharedDataProfile() Then
            Try
                bReturn = m_oSharedProfile.IsLoggedIn
            Catch ex As Exception
                bReturn = False
            End Try
        End If

        Return bReturn
    End Function

    ''' <summary>
    ''' Has a side effect: the first call with the shared model on creates the shared profile
    ''' COM object.
    ''' </summary>
    Private Function UsingSharedDataProfile() As Boolean

        If m_bSharedUserProfileModel Then
            If m_oSharedProfile Is Nothing Then
                'Create m_oSharedProfile.  
                m_oSharedProfile = New SharedProfileData.SharedProfile
            End If
        End If
        Return m_bSharedUserProfileModel

    End Function

    Private Function ChangeRemoteSitePassword(ByVal strUserID As String, ByVal strOldPwd As String, ByVal strNewPwd As String) As Boolean
        Try
            If Not m_oCurrentPFData.ChangePassword(strUserID, strOldPwd, strNewPwd) Then
                MessageBox.Show(strRemoteSiteChangePasswordFailed, KfxResourceManager.ReplaceProductTokens(strChangePassword), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            ' Err is read inside the Catch, where it still reflects the caught exception. The
            ' error is logged and shown but not rethrown.
            Dim error_num As Integer = Err.Number
            Dim error_msg As String = Err.Description
            LogErrorMessage(Err.Number, Err.Source, Err.Description)
            MessageBox.Show(strRemoteSiteChangePasswordFailed & vbCrLf & "(" & error_msg & " (" & error_num & "))", KfxResourceManager.ReplaceProductTokens(strChangePassword), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Function
    Private Function IsRemoteSite() As Boolean
        ' Reads the configuration anew on every call.
        Dim _clsACConfig As clsACConfig = New clsACConfig
        Return _clsACConfig.RemoteSite()
    End Function

    Public ReadOnly Property CanceledByUser() As Boolean
        Get
            Return m_bUserCanceled
        End Get
    End Property

    ''' <summary>
    ''' Returns the caller-supplied session if one is set. Otherwise it returns a temporary
    ''' session that is created and opened on demand.
    ''' </summary>
    Public Property ReportingAdminSession() As Galtarix.Capture.ReportingCom.Interfaces.IAdminSession
        Get
            If (m_oReportingAdminSession Is Nothing) Then
                Return GetAdminSession()
            Else
                Return m_oReportingAdminSession
            End If
        End Get
        Set(Value As Galtarix.Capture.ReportingCom.Interfaces.IAdminSession)
            m_oReportingAdminSession = Value
            ' Setting Nothing keeps any temporary session open. A non-Nothing value closes and
            ' replaces it.
            If Value Is Nothing Then
                'Do nothing
            ElseIf Not m_oTempReportingSession Is Nothing Then
                m_oTempReportingSession.Close()
                m_oTempReportingSession = Nothing
            End If
        End Set
    End Property

    ''' <summary>
    ''' -1 selects the admin module, 0 uses the AppDomain name, and any other value is looked up
    ''' as a process in the batch catalog. The default is 0.
    ''' </summary>
    Public WriteOnly Property ProcessID() As Integer
        Set(Value As Integer)
            m_lProcessID = Value
        End Set
    End Property
    Public Sub InitLoginInfo()

        Dim oKCDatabase As KCDBLib.KcDatabase

        ' Runs only once after it succeeds. If the procedure returns no row, m_oLoginInfo
        ' stays Nothing and the next call queries again.
        If Not m_oLoginInfo Is Nothing Then Exit Sub

        oKCDatabase = New KCDBLib.KcDatabase(New KDOLib.KdoDatabase)

        Using oKCDatabase
            With oKCDatabase
                .ActivatePassword = "YOUR_ACTIVATE_PASSWORD"
                .OpenWithName("AdminSession InitLoginInfo")

                Using oKCDBcmd As New KCDBLib.KcCommand(.GetNewCommand("procGetSiteInfo", KDOLib.CommandType.kdoCmdProc))
                    Using oKCDBrs As New KCDBLib.KcRecordset(oKCDBcmd.OpenRecordset)
                        If oKCDBrs.EOF = False Then
                            Dim oIAscentInfo As Galtarix.RENLETEC.Configuration.IAscentInfo = New Galtarix.RENLETEC.Configuration.AscentInfo()

                            m_oLoginInfo = New LoginInfo
                            m_oLoginInfo.SiteName = oKCDBrs.get_FieldValueString("SiteName")
                            m_oLoginInfo.SiteID = oKCDBrs.get_FieldValueLong("SiteID")
                            m_oLoginInfo.Station = oIAscentInfo.StationID
                        End If
                    End Using
                End Using
            End With
        End Using
    End Sub
    Private Function GetAdminSession() As Galtarix.Capture.ReportingCom.Interfaces.IAdminSession
        Dim oTempSessionInfo As Galtarix.Capture.ReportingCom.Interfaces.ISessionInfo = Nothing
        If (Not m_oReportingAdminSession Is Nothing) Then
            Return m_oReportingAdminSession
        End If
        ' The temporary session is opened once and reused until a caller supplies a session or
        ' Dispose closes it.
        If (m_oTempReportingSession Is Nothing) Then
            oTempSessionInfo = New Galtarix.Capture.ReportingCom.SessionInfo()
            Dim oNewSession As Galtarix.Capture.ReportingCom.Interfaces.IAdminSession = New Galtarix.Capture.ReportingCom.AdminSession()
            InitLoginInfo()
            If m_oLoginInfo IsNot Nothing Then
                oTempSessionInfo.Station = m_oLoginInfo.Station
                oTempSessionInfo.SiteId = m_oLoginInfo.SiteID
                oTempSessionInfo.SiteName = m_oLoginInfo.SiteName
            End If
            If (m_lProcessID = -1) Then
                'For Admin Module handling
                oTempSessionInfo.ModuleId = strAdminModuleID
                oTempSessionInfo.ModuleName = strAdminModuleName
            ElseIf (m_lProcessID = 0) Then
                'For Unknown Module handling
                oTempSessionInfo.ModuleId = AppDomain.CurrentDomain.FriendlyName
                oTempSessionInfo.ModuleName = AppDomain.CurrentDomain.FriendlyName
            Else
                Using oBatchCatDBClient As New BCDBCom.BatchCatDBClient
                    oBatchCatDBClient.OpenDatabase()
                    Dim oProcessResultSet As BCDBCom.IProcessRow = oBatchCatDBClient.GetProcess(m_lProcessID)
                    oTempSessionInfo.ModuleId = oProcessResultSet.UniqueID
                    oTempSessionInfo.ModuleName = oProcessResultSet.Name
                End Using
            End If
            oNewSession.Open(oTempSessionInfo)
            m_oTempReportingSession = oNewSession
        End If
        oTempSessionInfo = m_oTempReportingSession.SessionInfo
        ' The user is stamped only while the session's UserId is empty. Once filled, later
        ' logins do not update it.
        If (Not oTempSessionInfo Is Nothing) AndAlso String.IsNullOrEmpty(oTempSessionInfo.UserId) Then
            oTempSessionInfo.UserId = If((Not m_oCurrentPFData Is Nothing), m_oCurrentPFData.UserID, String.Empty)
            oTempSessionInfo.UserName = If((Not m_oCurrentPFData Is Nothing), m_oCurrentPFData.UserName, String.Empty)
        End If
        Return m_oTempReportingSession
    End Function

    ''' <summary>
    ''' An empty user ID falls back to the current profile's ID and name, which replaces any
    ''' name passed in.
    ''' </summary>
    Public Sub AuditLogon(ByVal strUserID As String, ByVal strUsername As String, ByVal bSuccess As Boolean)
        If (String.IsNullOrEmpty(strUserID) AndAlso Not m_oCurrentPFData Is Nothing) Then
            strUserID = m_oCurrentPFData.UserID
            strUsername = m_oCurrentPFData.UserName
        End If
        GetAdminSession().Logon(strUserID, strUsername, bSuccess)
    End Sub

    Public Sub ReportUnauthorizedAccessUserProfile()
        If (Not m_oCurrentPFData Is Nothing) Then
            GetAdminSession().UnauthorizedAccessUserProfile(m_oCurrentPFData.UserID)
        End If
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean = False 'To detect redundant calls

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            ' Only the temporary session opened by this class is closed. The caller-supplied
            ' session is only released.
            If disposing Then
                If m_oCurrentPFData IsNot Nothing Then
                    m_oCurrentPFData.Dispose()
                End If
                If m_oSharedProfile IsNot Nothing Then
                    ' FinalReleaseComObject drops every runtime-callable-wrapper reference, so
                    ' this object must not be used after this.
                    ' The shared profile is a .NET object here, not a COM object.
                    If Runtime.InteropServices.Marshal.IsComObject(m_oSharedProfile) Then Runtime.InteropServices.Marshal.FinalReleaseComObject(m_oSharedProfile)
                    m_oSharedProfile = Nothing
                End If
                If Not m_oTempReportingSession Is Nothing Then
                    m_oTempReportingSession.Close()
                    m_oTempReportingSession = Nothing
                End If
            End If

            m_oReportingAdminSession = Nothing
        End If
        ' Set unconditionally, so repeated Dispose calls do nothing.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
