' Holds two security lists, one for documents and one for folders, and a flag that picks which of
' them the edit methods work on. The flag starts on the document list. AddSelected and
' RemoveItemToActivedSecurityList change whichever list is active through ActivedSecurities.
' GetRights packs nine flags into a rights bit mask, and GetRightsTemplates offers preset masks.
' VerifySelectedList checks each entry's mask against dependency rules between the bits and
' reports a broken rule by throwing.
Imports Galtarix.eDocs.Connector
Imports Galtarix.eDocs.ConnectorInterface

Public Class SecurityHelper
    Private m_oConnector As IConnector

    Private m_aDocumentSecurities As List(Of IBackendSecurity)
    Private m_aFolderSecurities As List(Of IBackendSecurity)

    Private m_bIsDocumentActivated As Boolean

    ''' <summary>
    ''' The lists are stored as the references passed in, so adding or removing entries here changes
    ''' the caller's lists too.
    ''' </summary>
    Public Sub New(ByVal oDocumentRights As List(Of IBackendSecurity), ByVal oFolderRights As List(Of IBackendSecurity))
        m_oConnector = Connector.Connector.GetInstance()

        m_aFolderSecurities = oFolderRights
        m_aDocumentSecurities = oDocumentRights

        m_bIsDocumentActivated = True
    End Sub

    Public Sub SetDocumentActived()
        m_bIsDocumentActivated = True
    End Sub

    Public Sub SetFolderActived()
        m_bIsDocumentActivated = False
    End Sub

    Public ReadOnly Property IsDocumentActived() As Boolean
        Get
            Return m_bIsDocumentActivated
        End Get
    End Property

    ''' <summary>
    ''' Returns the list object itself rather than a copy, which is why AddSelected and
    ''' RemoveSelectedSupport can change it through this property.
    ''' </summary>
    Public ReadOnly Property ActivedSecurities() As List(Of IBackendSecurity)
        Get
            If m_bIsDocumentActivated Then
                Return m_aDocumentSecurities
            Else
                Return m_aFolderSecurities
            End If
        End Get
    End Property

    Public ReadOnly Property DocumentSecurities() As List(Of IBackendSecurity)
        Get
            Return m_aDocumentSecurities
        End Get
    End Property

    Public ReadOnly Property FolderSecurities() As List(Of IBackendSecurity)
        Get
            Return m_aFolderSecurities
        End Get
    End Property

    Public Function GetAllGroups() As List(Of IBackendGroup)
        Return m_oConnector.GetAllGroups
    End Function

    Public Function GetAllUsers() As List(Of IBackendUser)
        Return m_oConnector.GetAllUsers
    End Function

    ''' <summary>
    ''' Masks use the bit layout of GetRights: 45 = 1+4+8+32 (view profile, view document, retrieve,
    ''' copy), 63 adds 2 and 16, and 255 is every bit except 256. Template 99 carries mask 0.
    ''' </summary>
    Public Function GetRightsTemplates() As List(Of IBackendRightsTemplate)
        Dim aTemplates As New List(Of IBackendRightsTemplate)
        Dim oTemp As IBackendTrustee = New BackendTrustee With {.AccessRights = 1}
        aTemplates.Add(New RightsTemplate(0, My.Resources.SEC_ACC_VIEW_PROFILE, New BackendTrustee With {.AccessRights = 1}))

        aTemplates.Add(New RightsTemplate(1, My.Resources.SEC_ACC_READ_ONLY,
                                          New BackendTrustee With {.AccessRights = 45}))

        aTemplates.Add(New RightsTemplate(2, My.Resources.SEC_ACC_NORMAL_ACCESS,
                                          New BackendTrustee With {.AccessRights = 63}))

        aTemplates.Add(New RightsTemplate(3, My.Resources.SEC_ACC_FULL_ACCESS, New BackendTrustee With {.AccessRights = 255}))

        aTemplates.Add(New RightsTemplate(99, My.Resources.SEC_ACC_CUSTOM, New BackendTrustee With {.AccessRights = 0}))

        Return aTemplates
    End Function

    ''' <summary>
    ''' Group IDs resolve to the group's Code and any other user type resolves to the user's Name.
    ''' The full list is fetched from the connector on every call, and an unknown ID gives an empty
    ''' string.
    ''' </summary>
    Private Function GetEntityIDName(ByVal lEntityID As Integer, nUserType As CAP_SECURITY_USER_TYPE) As String
        If nUserType = CAP_SECURITY_USER_TYPE.CAP_USER_TYPE_GROUP Then
            Dim aGroups As List(Of IBackendGroup)
            Dim valueGroup As IBackendGroup
            aGroups = m_oConnector.GetAllGroups()
            valueGroup = aGroups.Where(Function(x) x.ID = lEntityID).FirstOrDefault()
            If valueGroup Is Nothing Then
                Return String.Empty
            Else
                Return valueGroup.Code
            End If
        Else
            Dim aUsers As List(Of IBackendUser)
            Dim valueUser As IBackendUser
            aUsers = m_oConnector.GetAllUsers()
            valueUser = aUsers.Where(Function(x) x.ID = lEntityID).FirstOrDefault()
            If valueUser Is Nothing Then
                Return String.Empty
            Else
                Return valueUser.Name
            End If
        End If
    End Function

    ''' <summary>
    ''' An existing entry matches only when both ID and Name are equal, and in that case it is
    ''' returned unchanged. Otherwise a new entry is appended to the active list, with only the
    ''' first of the nine SetRights flags set.
    ''' </summary>
    Public Function AddSelected(ByVal oUserOrGroup As IBackendUserGroup) As IBackendSecurity
        Dim oValue As IBackendSecurity = ActivedSecurities.Where(Function(x) x.UserOrGroup.ID = oUserOrGroup.ID _
                And x.UserOrGroup.Name = oUserOrGroup.Name).FirstOrDefault()
        If oValue Is Nothing Then
            Dim oTemp As IBackendTrustee = New BackendTrustee
            oTemp.SetRights(True, False, False, False, False, False, False, False, False)
            Dim oTeampSecurity As IBackendSecurity = New BackendSecurity
            oTeampSecurity.UserOrGroup = oUserOrGroup
            oTeampSecurity.Trustee = oTemp
            ActivedSecurities.Add(oTeampSecurity)
            Return oTeampSecurity
        End If
        Return oValue
    End Function

    Public Function RemoveItemToActivedSecurityList(ByVal strEntityName As String) As IBackendSecurity
        Return RemoveSelectedSupport(strEntityName, ActivedSecurities)
    End Function

    ''' <summary>
    ''' Any shared bit counts, so a multi-bit enum value returns True when even one of its bits is
    ''' present in iRights.
    ''' </summary>
    Public Function IsRights(ByVal oRightEnum As enuAccessRights, ByVal iRights As Integer) As Boolean
        Return ((oRightEnum And iRights) <> 0)
    End Function

    ''' <summary>
    ''' Each flag adds its own power of two, so the result is a bit mask from 0 to 511. For example,
    ''' view profile, view document and retrieve give 1+4+8 = 13.
    ''' </summary>
    Public Function GetRights(ByVal bViewProfile As Boolean, ByVal bEditProfile As Boolean, ByVal bViewDocument As Boolean,
                              ByVal bRetrieveDocument As Boolean, ByVal bEditContent As Boolean, ByVal bCopy As Boolean,
                              ByVal bDelete As Boolean, ByVal bAccessControl As Boolean, ByVal bViewPublishedOnly As Boolean) As Integer
        Dim iAccessRights As Integer = 0
        If (bViewProfile = True) Then
            iAccessRights += 1
        End If
        If (bEditProfile = True) Then
            iAccessRights += 2
        End If
        If (bViewDocument = True) Then
            iAccessRights += 4
        End If
        If (bRetrieveDocument = True) Then
            iAccessRights += 8
        End If
        If (bEditContent = True) Then
            iAccessRights += 16
        End If
        If (bCopy = True) Then
            iAccessRights += 32
        End If
        If (bDelete = True) Then
            iAccessRights += 64
        End If
        If (bAccessControl = True) Then
            iAccessRights += 128
        End If
        If (bViewPublishedOnly = True) Then
            iAccessRights += 256
        End If
        Return iAccessRights
    End Function

    ''' <summary>
    ''' Matches on Name only and removes just the first matching entry. Returns Nothing and leaves
    ''' the list unchanged when no entry has that name.
    ''' </summary>
    Private Function RemoveSelectedSupport(ByVal strEntityName As String, ByRef oSecurity As List(Of IBackendSecurity)) As IBackendSecurity
        Dim ovalue As IBackendSecurity = oSecurity.Where(Function(x) x.UserOrGroup.Name = strEntityName).FirstOrDefault()

        If Not ovalue Is Nothing Then
            oSecurity.Remove(ovalue)
            Return ovalue
        End If

        Return Nothing
    End Function


#Region "Verify"
    ''' <summary>
    ''' A broken rule surfaces only as an exception from VerifyTemplateRule, so reaching the return
    ''' means every entry passed. An empty list also returns True.
    ''' </summary>
    Public Function VerifySelectedList() As Boolean
        VerifySelectedListSupport(ActivedSecurities)
        Return True
    End Function

    Private Function VerifySelectedListSupport(ByVal oSecurities As List(Of IBackendSecurity)) As Boolean
        Dim bValue As Boolean = False
        ' Each entry is checked in turn, and the first invalid mask throws, which stops the loop.
        ' The result kept is that of the last entry, or False for an empty list.
        For Each objSecurity As IBackendSecurity In oSecurities
            bValue = VerifyTemplateRule(objSecurity.Trustee.AccessRights)
        Next
        Return bValue
    End Function

    ''' <summary>
    ''' Each higher right demands its prerequisite bits. For example, 9 (view profile + retrieve)
    ''' gives 9 And 13 = 9 &lt; 13 and fails the retrieve rule. 45 passes the copy rule (45 And 37 =
    ''' 37) and the retrieve rule (45 And 13 = 13).
    ''' </summary>
    Private Function VerifyTemplateRule(ByVal iRights As Integer) As Boolean
        If iRights = 0 Then
            Throw New Exception(My.Resources.MSG_NO_ACCESS_RIGHTS)
        End If
        ' Every non-zero mask must include bit 1 (view profile).
        If (iRights And 1) < 1 Then
            Throw New Exception(My.Resources.MSG_VIEW_PROFILE_REQUIRED)
        End If
        ' Access control (128) requires all of bits 1 through 128, so only masks whose low byte is
        ' 255 pass.
        If (iRights And 128) > 0 Then
            If (iRights And 255) < 255 Then
                Throw New Exception(My.Resources.MSG_CONTROL)
            End If
        End If
        ' Delete (64) requires bits 1 through 64, which is 127.
        If (iRights And 64) > 0 Then
            If (iRights And 127) < 127 Then
                Throw New Exception(My.Resources.MSG_DELETE)
            End If
        End If
        ' Copy (32) requires view profile (1) and view document (4).
        If (iRights And 32) > 0 Then
            If (iRights And 37) < 37 Then
                Throw New Exception(My.Resources.MSG_COPY)
            End If
        End If
        ' Edit content (16) requires view profile, view document and retrieve: 29 = 1+4+8+16.
        If (iRights And 16) > 0 Then
            If (iRights And 29) < 29 Then
                Throw New Exception(My.Resources.MSG_EDIT_CONTENT)
            End If
        End If
        If (iRights And 8) > 0 Then
            If (iRights And 13) < 13 Then
                Throw New Exception(My.Resources.MSG_RETRIVE_DOCUMENT)
            End If
        End If
        ' View published only (256) requires view document (4) but no other bit.
        If (iRights And 256) > 0 Then
            If (iRights And 4) < 4 Then
                Throw New Exception(My.Resources.MSG_VIEW_PUBLISH_ONLY)
            End If
        End If
        Return True

    End Function

#End Region

End Class
