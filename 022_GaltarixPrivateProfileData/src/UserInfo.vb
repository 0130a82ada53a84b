''' <summary>
''' Holds one user profile and exposes it through IProfile; it can be filled from a database row, a
''' directory entry or a local network account. Each Copy method sets the fields its source
''' provides. Directory-backed users read their display name and description only when Name or
''' Description is first read. The domain object and domain ID together decide the reported UserID,
''' UniqueID and LinkType. UserInfoColl creates these objects and keys them by SID, falling back to
''' the raw user ID when the SID is empty.
''' </summary>
Public Class UserInfo
    Implements IProfile
    Private mPrimaryKey As Integer
    Private mUserID As String
    Private MName As String
    Private mDescription As String
    Private mUserPwd As String
    Private mReadOnly As Boolean
    Private m_bLinked As Boolean
    Private m_oDomain As DomainInfo
    Private m_lDomainID As Integer
    Private m_strSID As String
    Private m_bTemp As Boolean
    Private m_oADUser As DirectoryServices.DirectoryEntry
    Private m_lTimeOut As Integer = 0

    ''' <summary>
    ''' Passed with cm_nDecrypt to ACUtilExtended on every UserPwd read; mUserPwd itself keeps the
    ''' value as stored.
    ''' </summary>
    Private cm_strInit As String = "<ENCRYPTION_KEY>"
    Private cm_nDecrypt As Integer = 0
    Private Const c_strAdminName As String = "Administrator"
    Private Const c_strAdminDesc As String = "Built-in account for administering the profiles"


    ''' <summary>
    ''' True only for primary key 1; users built from directory or network accounts start at 0.
    ''' </summary>
    Public Function IsAdminUser() As Boolean
        Return mPrimaryKey = 1
    End Function

    Public Property PrimaryKey() As Integer Implements IProfile.PrimaryKey
        Get
            Return (mPrimaryKey)
        End Get
        Set
            mPrimaryKey = value
        End Set
    End Property

    Public Property UserID() As String
        Get
            If m_oDomain Is Nothing Then
                Return (mUserID)
            Else
                Return String.Format("{0}\{1}", m_oDomain.Name, mUserID)
            End If
        End Get
        Set
            mUserID = Value
        End Set
    End Property

    ''' <summary>
    ''' Bare stored ID without any domain prefix; UserInfoColl keys on it when no SID is set.
    ''' </summary>
    Friend ReadOnly Property RawUserID() As String
        Get
            Return (mUserID)
        End Get
    End Property

    Public Property Name() As String Implements IProfile.Name
        Get
            ' Triggers the one-time directory load, so on a directory-backed user a value set
            ' before the first read is overwritten.
            GetFromAdUser()
            Return (MName)
        End Get
        Set
            MName = Value
        End Set
    End Property

    Public Property Description() As String Implements IProfile.Description
        Get
            GetFromAdUser()
            Return (mDescription)
        End Get
        Set
            mDescription = Value
        End Set
    End Property

    Public Property UserPwd() As String
        Get
            'decrypt
            Dim objAcConfigUtil As Galtarix.ACConfiguration.ACConfigUtil = New Galtarix.ACConfiguration.ACConfigUtil()
            ' Each read converts the stored value through ACUtilExtended; the setter stores its
            ' input unconverted.
            Return objAcConfigUtil.ACUtilExtended(cm_nDecrypt, cm_strInit, mUserPwd)
        End Get
        Set
            mUserPwd = Value
        End Set
    End Property

    Public Property IsReadOnly() As Boolean Implements IProfile.IsReadOnly
        Get
            Return (mReadOnly)
        End Get
        Set
            mReadOnly = Value
        End Set
    End Property

    Public Property Linked() As Boolean Implements IProfile.Linked
        Get
            Return (m_bLinked)
        End Get
        Set
            m_bLinked = Value
        End Set
    End Property

    Public Property DomainID() As Integer
        Get
            Return (m_lDomainID)
        End Get
        Set
            m_lDomainID = Value
        End Set
    End Property

    Public Property Domain() As DomainInfo
        Get
            Return (m_oDomain)
        End Get
        Set
            m_oDomain = Value
        End Set
    End Property

    Public Property SID() As String
        Get
            Return (m_strSID)
        End Get
        Set
            m_strSID = Value
        End Set
    End Property

    Public ReadOnly Property Connected() As Boolean
        Get
            ' False whenever no domain object is attached, as for profiles filled by CopyUserRow.
            If Not (m_oDomain Is Nothing) Then
                Return (m_oDomain.Connected)
            End If
            Return (False)
        End Get
    End Property

    Public ReadOnly Property LinkType() As String Implements IProfile.LinkType
        Get
            ' A local profile has no domain ID and no domain object: read-only gives Built-in
            ' User, otherwise Normal User. Any other profile is Linked User only while its domain
            ' reports connected; DomainID 5 with no domain object falls through to Disconnected
            ' User because Connected is False.
            If m_lDomainID = 0 And m_oDomain Is Nothing Then
                If (IsReadOnly) Then
                    Return (SharedResources.strBuiltInUser)
                Else
                    Return (SharedResources.strNormalUser)
                End If
            Else
                If (Connected) Then
                    Return (SharedResources.strLinkedUser)
                End If
            End If
            Return (SharedResources.strDisconnectedUser)
        End Get
    End Property

    Public ReadOnly Property IsTemp() As Boolean
        Get
            Return (m_bTemp)
        End Get
    End Property

    Public ReadOnly Property UniqueID() As String
        Get
            ' Domain "CORP" and SID "abc" give "(CORP) abc"; without a domain this is the bare
            ' SID.
            If m_oDomain Is Nothing Then
                Return (SID)
            Else
                Return String.Format("({0}) {1}", m_oDomain.Name, SID)
            End If
        End Get
    End Property

    Public Property TimeOut() As Integer Implements IProfile.TimeOut
        Get
            Return (m_lTimeOut)
        End Get
        Set
            m_lTimeOut = Value
        End Set
    End Property

    ''' <summary>
    ''' Leaves m_oDomain unset, so LinkType and Connected for these profiles depend on DomainID
    ''' alone.
    ''' </summary>
    Friend Sub CopyUserRow(ByRef oUserRow As BCDBCom.IUserRow)
        mPrimaryKey = oUserRow.ProfilePrimaryKey
        mUserID = oUserRow.UserID
        ' The stored built-in administrator name and description are replaced by resource strings;
        ' any other text is kept.
        If oUserRow.Name.Equals(c_strAdminName) Then
            MName = My.Resources.strAdminName
        Else
            MName = oUserRow.Name
        End If
        If oUserRow.Description.Equals(c_strAdminDesc) Then
            mDescription = My.Resources.strAdminDesc
        Else
            mDescription = oUserRow.Description
        End If
        mUserPwd = oUserRow.UserPwd
        mReadOnly = oUserRow.ReadOnly
        m_bLinked = oUserRow.Linked
        m_lDomainID = oUserRow.DomainID
        m_strSID = oUserRow.SID
        m_bTemp = oUserRow.IsTemp
        m_lTimeOut = oUserRow.TimeOut
    End Sub

    Friend Sub CopyADUser(ByRef oDomainInfo As DomainInfo, ByRef oADUser As DirectoryServices.DirectoryEntry)
        mPrimaryKey = 0 ' Unset this value until we know what ID has been assigned
        ' Local-machine entries use the entry name, domain entries use sAMAccountName; name and
        ' description are left for GetFromAdUser to read from the kept entry.
        If oDomainInfo.IsLocal Then
            mUserID = oADUser.Name
        Else
            mUserID = CStr(oADUser.Properties("sAMAccountName").Value)
        End If
        mReadOnly = False
        m_bLinked = False
        ' DomainID 0 with a domain object attached sends LinkType to its connected check instead
        ' of the local branch.
        m_lDomainID = 0
        m_oDomain = oDomainInfo
        m_strSID = SharedMethods.FormatSID(oADUser)
        m_bTemp = False
        m_lTimeOut = 0
        m_oADUser = oADUser
    End Sub

    Friend Sub CopyNetUser(ByRef oDomainInfo As DomainInfo, ByRef oNetUser As PlatSDK.NetUser)
        mPrimaryKey = 0 ' Unset this value until we know what ID has been assigned
        mUserID = oNetUser.Name
        MName = oNetUser.FullName
        mDescription = oNetUser.Description
        mReadOnly = False
        m_bLinked = False
        m_lDomainID = 0
        m_oDomain = oDomainInfo
        ' The SID is derived from the account name; TimeOut is not set here, so a new instance
        ' keeps its initial 0.
        m_strSID = SharedMethods.FormatLocalSID(oNetUser.Name)
        m_bTemp = False
    End Sub

    Private Sub GetFromAdUser()
        If Not (m_oADUser Is Nothing) Then
            MName = CStr(m_oADUser.Properties("displayName").Value)
            mDescription = CStr(m_oADUser.Properties("description").Value)
            ' Clearing the entry makes the load happen once; later reads return the cached values
            ' or whatever was set since.
            m_oADUser = Nothing
        End If
    End Sub

End Class

Public Class UserInfoColl
    Inherits SortedList(Of String, UserInfo)

    Public Overloads Function Add(ByVal lKey As Integer, ByVal strUserID As String, ByVal sName As String, ByVal sDesc As String, ByVal Pwd As String, ByVal bRdOnly As Boolean, ByVal bLinked As Boolean, ByVal lDomainID As Integer, ByVal strSID As String, ByVal lTimeOut As Integer) As UserInfo
        Dim objUser As New UserInfo
        objUser.PrimaryKey = lKey
        ' The VB Trim function also turns Nothing into an empty string; SID is stored untrimmed.
        objUser.UserID = Trim(strUserID)
        objUser.Name = Trim(sName)
        objUser.Description = Trim(sDesc)
        objUser.UserPwd = Trim(Pwd)
        objUser.IsReadOnly = bRdOnly
        objUser.Linked = bLinked
        objUser.DomainID = lDomainID
        objUser.SID = strSID
        objUser.TimeOut = lTimeOut
        AddUser(objUser)
        Return (objUser)
    End Function

    Friend Overloads Sub AddUser(ByRef oUser As UserInfo)
        ' SortedList.Add throws ArgumentException on an existing key, so two users sharing a SID,
        ' or sharing a bare ID with no SID, cannot both be added.
        If String.IsNullOrEmpty(oUser.SID) Then
            MyBase.Add(oUser.RawUserID, oUser)
        Else
            MyBase.Add(oUser.SID, oUser)
        End If
    End Sub

    Friend Overloads Sub CopyUserRows(ByRef oUserRows As Galtarix.Collection.IKfxCollection)
        Dim objUserRow As BCDBCom.IUserRow
        Dim objUser As UserInfo
        ' Each item is converted to IUserRow; if AddUser throws on a duplicate, the rows added
        ' before it remain.
        For Each objUserRow In oUserRows
            objUser = New UserInfo
            objUser.CopyUserRow(objUserRow)
            AddUser(objUser)
        Next
    End Sub

    ''' <summary>
    ''' Returns the stored instance, so a caller can set its PrimaryKey once one is assigned.
    ''' </summary>
    Friend Overloads Function AddADUser(ByRef oDomainInfo As DomainInfo, ByRef oADUser As DirectoryServices.DirectoryEntry) As UserInfo
        Dim objUser As New UserInfo()
        objUser.CopyADUser(oDomainInfo, oADUser)
        AddUser(objUser)
        Return (objUser)
    End Function

    Friend Overloads Function AddNetUser(ByRef oDomainInfo As DomainInfo, ByRef oNetUser As PlatSDK.NetUser) As UserInfo
        Dim objUser As New UserInfo
        objUser.CopyNetUser(oDomainInfo, oNetUser)
        AddUser(objUser)
        Return (objUser)
    End Function

End Class
