Imports Galtarix.eDocs.ConnectorInterface

'=================================
' CLASS      : BackendTrustee
'=================================
'''<summary>Represents the trustee for a lib object.</summary>
'''<remarks>
'''A trustee is the entity to which access rights are assigned.
''' A trustee can be one of a group or a user.
''' </remarks>
Public Class BackendTrustee : Implements Galtarix.eDocs.ConnectorInterface.IBackendTrustee
#Region "Declarations"
    ''' <summary>
    ''' The name of the trustee
    ''' </summary>
    Private m_strName As String
    ''' <summary>
    ''' The identifer for the trustee
    ''' </summary>
    Private m_lID As Integer
    ''' <summary>
    ''' If true, the trustee represents a group of users
    ''' </summary>
    Private m_bIsAGroup As Boolean
    ''' <summary>
    ''' If <see cref=" m_bIsAGroup"/> is true, this property contains the authorization
    ''' table group the trustees members are associated with
    ''' </summary>
    Private m_lGroupID As Integer
    ''' <summary>
    ''' AccessRights are numeric. The <see cref="IBackendTrustee"/> interface provides convenience
    ''' methods for manipulating them. The individual bits of the integer have the following meanings:
    ''' <code>
    ''' Dim RS_DM_ACCESSRIGHT_VIEWPROFILE = 1
    ''' Dim RS_DM_ACCESSRIGHT_EDITPROFILE = 2
    ''' Dim RS_DM_ACCESSRIGHT_VIEWDOCUMENT = 4
    ''' Dim RS_DM_ACCESSRIGHT_RETRIEVEDOCUMENT = 8
    ''' Dim RS_DM_ACCESSRIGHT_EDITCONTENT = 16
    ''' Dim RS_DM_ACCESSRIGHT_COPY = 32
    ''' Dim RS_DM_ACCESSRIGHT_DELETE = 64
    ''' Dim RS_DM_ACCESSRIGHT_CONTROLACCESS = 128
    ''' Dim RS_DM_ACCESSRIGHT_VIEWPUBLISHEDONLY = 256 'Edge Views 
    ''' </code>
    ''' <seealso cref="enuAccessRights">enuAccessRights</seealso>
    ''' </summary>
    Private m_iAccessRights As Integer
    ''' <summary>
    ''' Starts empty, so ErrorMessage stays empty until VerifyRights fails, and it is emptied
    ''' again by each later call.
    ''' </summary>
    Private m_strMessage As String = String.Empty
#End Region

#Region "Public Methods and Properties"

    '=================================
    ' Public
    ' Sub SetRights
    '=================================
    ''' <summary>
    ''' Atomic method to set the rights for the trustee
    ''' </summary>
    ''' <param name="bViewProfile">Corresponds to RS_DM_ACCESSRIGHT_VIEWPROFILE</param>
    ''' <param name="bEditProfile">Corresponds to RS_DM_ACCESSRIGHT_EDITPROFILE</param>
    ''' <param name="bViewDocument">Corresponds to RS_DM_ACCESSRIGHT_VIEWDOCUMENT</param>
    ''' <param name="bRetrieveDocument">Corresponds to RS_DM_ACCESSRIGHT_RETRIEVEDOCUMENT</param>
    ''' <param name="bEditContent">Corresponds to RS_DM_ACCESSRIGHT_EDITCONTENT</param>
    ''' <param name="bCopy">Corresponds to RS_DM_ACCESSRIGHT_COPY</param>
    ''' <param name="bDelete">Corresponds to RS_DM_ACCESSRIGHT_DELETE</param>
    ''' <param name="bAccessControl">Corresponds to RS_DM_ACCESSRIGHT_CONTROLACCESS</param>
    ''' <param name="bViewPublishedOnly">Corresponds to RS_DM_ACCESSRIGHT_VIEWPUBLISHEDONLY</param>
    ''' <remarks>
    ''' Occasionally the individual rights are exposed as properties instead of a numeric access
    ''' rights token. For example, the <see cref="EditProfile"/> property corresponds to the
    ''' RS_DM_ACCESSRIGHT_EDITPROFILE.
    ''' </remarks>
    ''' <example> 
    ''' <code>
    ''' Dim oObjTrustee As BackendTrustee
    ''' Dim oVT As FolderTemplate
    ''' 
    ''' oVT.RightsTemplates.Add _
    '''     ("Public Access", _
    '''     New Trustee _
    '''         (1, False, "profiles", False, 2, False, 0, True, 0))
    ''' 
    ''' ' Set the trustee rights property
    ''' oVT.RightsTemplates.Item("Public Access").Trustee.SetRights _
    '''             (True, True, True, True, True, True, True, True, True)
    ''' </code>
    ''' </example>
    Public Sub SetRights( _
                         ByVal bViewProfile As Boolean, _
                         ByVal bEditProfile As Boolean, _
                         ByVal bViewDocument As Boolean, _
                         ByVal bRetrieveDocument As Boolean, _
                         ByVal bEditContent As Boolean, _
                         ByVal bCopy As Boolean, _
                         ByVal bDelete As Boolean, _
                         ByVal bAccessControl As Boolean, _
                         ByVal bViewPublishedOnly As Boolean) Implements IBackendTrustee.SetRights
        ' The rights word is built from scratch, so any right not passed as True is cleared,
        ' including bits outside these nine. For example, view profile, view document and
        ' retrieve document give 1 + 4 + 8 = 13.
        Dim iRights As Integer = 0

        ' These are the enuAccessRights bits. Each bit is added at most once, so addition
        ' gives the same result as Or, and the largest possible total is 511.
        If bViewProfile Then
            iRights = iRights + enuAccessRights.RS_DM_ACCESSRIGHT_VIEWPROFILE
        End If

        If bEditProfile Then
            iRights = iRights + enuAccessRights.RS_DM_ACCESSRIGHT_EDITPROFILE
        End If

        If bViewDocument Then
            iRights = iRights + enuAccessRights.RS_DM_ACCESSRIGHT_VIEWDOCUMENT
        End If

        If bRetrieveDocument Then
            iRights = iRights + enuAccessRights.RS_DM_ACCESSRIGHT_RETRIEVEDOCUMENT
        End If

        If bEditContent Then
            iRights = iRights + enuAccessRights.RS_DM_ACCESSRIGHT_EDITCONTENT
        End If

        If bCopy Then
            iRights = iRights + enuAccessRights.RS_DM_ACCESSRIGHT_COPY
        End If

        If bDelete Then
            iRights = iRights + enuAccessRights.RS_DM_ACCESSRIGHT_DELETE
        End If

        If bAccessControl Then
            iRights = iRights + enuAccessRights.RS_DM_ACCESSRIGHT_CONTROLACCESS
        End If

        If bViewPublishedOnly Then
            iRights = iRights + enuAccessRights.RS_DM_ACCESSRIGHT_VIEWPUBLISHEDONLY
        End If

        ' Stored without validation, so a set such as control access alone (128) is kept as
        ' is. Call VerifyRights before relying on it.
        Me.AccessRights = iRights

    End Sub

#End Region

    '=================================
    ' Public
    ' Property AccessRights
    '=================================
    ''' <summary>
    ''' Represents the access rights for the trustee. All the individual rights are grouped
    ''' within a single numeric entity. For a description of the interpreatation of the access rights token,
    ''' see <see cref="RightsTemplate"/>.
    ''' </summary>
    Public Property AccessRights() As Integer Implements ConnectorInterface.IBackendTrustee.AccessRights
        Get
            Return m_iAccessRights
        End Get
        Set(ByVal Value As Integer)
            ' Any Integer is accepted, including negative values. No property or check in this
            ' class looks at bits above 256.
            m_iAccessRights = Value
        End Set
    End Property

#Region "Implementation - IBackendTrustee"


    ''' <summary>
    ''' Representation of the access to the Access Control administration of the library object
    ''' </summary>
    ''' <remarks>Corresponds to RS_DM_ACCESSRIGHT_CONTROLACCESS</remarks>
    Public ReadOnly Property AccessControl() As Boolean Implements ConnectorInterface.IBackendTrustee.AccessControl
        Get
            ' Each of these properties tests one bit and does not imply its prerequisites. For
            ' example, a value of 128 alone reports AccessControl as True even though
            ' VerifyRights rejects it.
            Return ((m_iAccessRights And enuAccessRights.RS_DM_ACCESSRIGHT_CONTROLACCESS) <> 0) 'Access Control -Equivalent to FULL CONTROL
        End Get
    End Property

    ''' <summary>
    ''' Representation of the access to copy a library object
    ''' </summary>
    ''' <remarks>Corresponds to RS_DM_ACCESSRIGHT_COPY</remarks>
    Public ReadOnly Property Copy() As Boolean Implements ConnectorInterface.IBackendTrustee.Copy
        Get
            Return ((m_iAccessRights And enuAccessRights.RS_DM_ACCESSRIGHT_COPY) <> 0) 'Copy
        End Get
    End Property

    ''' <summary>
    ''' Representation of the access to delete a library object
    ''' </summary>
    ''' <remarks>Corresponds to RS_DM_ACCESSRIGHT_DELETE</remarks>
    Public ReadOnly Property Delete() As Boolean Implements ConnectorInterface.IBackendTrustee.Delete
        Get
            Return ((m_iAccessRights And enuAccessRights.RS_DM_ACCESSRIGHT_DELETE) <> 0) 'Delete
        End Get
    End Property

    ''' <summary>
    ''' Representation of the access to modify the library object content.
    ''' </summary>
    ''' <remarks>Corresponds to RS_DM_ACCESSRIGHT_EDITCONTENT</remarks>
    Public ReadOnly Property EditContent() As Boolean Implements ConnectorInterface.IBackendTrustee.EditContent
        Get
            Return ((m_iAccessRights And enuAccessRights.RS_DM_ACCESSRIGHT_EDITCONTENT) <> 0) 'Edit Content
        End Get
    End Property

    ''' <summary>
    ''' Representation of the access to modify the library object profile
    ''' </summary>
    ''' <remarks>Corresponds to RS_DM_ACCESSRIGHT_EDITPROFILE</remarks>
    Public ReadOnly Property EditProfile() As Boolean Implements ConnectorInterface.IBackendTrustee.EditProfile
        Get
            Return ((m_iAccessRights And enuAccessRights.RS_DM_ACCESSRIGHT_EDITPROFILE) <> 0) 'Edit Profile
        End Get
    End Property

    ''' <summary>
    ''' Representation of the access to retrieve the library object content
    ''' </summary>
    ''' <remarks>Corresponds to RS_DM_ACCESSRIGHT_RETRIEVEDOCUMENT</remarks>
    Public ReadOnly Property RetrieveDocument() As Boolean Implements ConnectorInterface.IBackendTrustee.RetrieveDocument
        Get
            Return ((m_iAccessRights And enuAccessRights.RS_DM_ACCESSRIGHT_RETRIEVEDOCUMENT) <> 0) 'Retrieve Document
        End Get
    End Property

    ''' <summary>
    ''' Representation of the access to view the library object content
    ''' </summary>
    ''' <remarks>Corresponds to RS_DM_ACCESSRIGHT_VIEWDOCUMENT</remarks>
    Public ReadOnly Property ViewDocument() As Boolean Implements ConnectorInterface.IBackendTrustee.ViewDocument
        Get
            Return ((m_iAccessRights And enuAccessRights.RS_DM_ACCESSRIGHT_VIEWDOCUMENT) <> 0) 'View Document
        End Get
    End Property

    ''' <summary>
    ''' Representation of the authorization to view the Library Object Profile.
    ''' </summary>
    ''' <remarks>RS_DM_ACCESSRIGHT_VIEWPROFILE</remarks>
    Public ReadOnly Property ViewProfile() As Boolean Implements ConnectorInterface.IBackendTrustee.ViewProfile
        Get
            Return ((m_iAccessRights And enuAccessRights.RS_DM_ACCESSRIGHT_VIEWPROFILE) <> 0) 'View Profile
        End Get
    End Property

    ''' <summary>
    ''' Representation of the authorization to view the published version of a library object
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property ViewPublishedOnly() As Boolean Implements ConnectorInterface.IBackendTrustee.ViewPublishedOnly
        Get
            Return ((m_iAccessRights And enuAccessRights.RS_DM_ACCESSRIGHT_VIEWPUBLISHEDONLY) <> 0) '256 'Edge Views 
        End Get
    End Property

    '=================================
    ' Public
    ' Function VerifyRights
    '=================================
    ''' <summary>
    ''' Ensures that the rights bits are valid
    ''' </summary>
    ''' <returns>Returns true if rights are valid, false otherwise</returns>
    ''' <remarks>
    ''' The <see cref="ErrorMessage"/> property can be examined
    ''' following the invcocation of this method to determine the nature of the error
    ''' when this method returns false.
    ''' </remarks>
    ''' <example>
    ''' <code>
    '''           If (Not oRights.VerifyRights()) Then 
    '''            MsgBox(oRights.ErrorMessage, , "The access rights are not valid") 
    '''        End If 
    ''' </code>
    ''' </example>
    Public Function VerifyRights() As Boolean Implements Galtarix.eDocs.ConnectorInterface.IBackendTrustee.VerifyRights

        ' Cleared first so that a message left by an earlier failed call does not survive a
        ' later pass or the exception below.
        m_strMessage = String.Empty

        ' Zero rights raise a plain Exception instead of returning False, so callers using the
        ' Boolean pattern also need a Try. ErrorMessage stays empty in that case.
        If m_iAccessRights = 0 Then _
        Throw New Exception(My.Resources.Resources.MSG_NO_ACCESS_RIGHTS)

        ' View profile is checked before anything else, so any set lacking bit 1 reports this
        ' message even when other rules are broken too. After this, each rule returns on its
        ' first failure, so only one message is ever reported.
        If (m_iAccessRights And enuAccessRights.RS_DM_ACCESSRIGHT_VIEWPROFILE) < 1 Then
            m_strMessage = My.Resources.Resources.MSG_VIEW_PROFILE_REQUIRED
            Return False
        End If

        'FULL CONTROL
        If (m_iAccessRights And enuAccessRights.RS_DM_ACCESSRIGHT_CONTROLACCESS) > 0 Then
            ' Control access requires all eight bits from 1 to 128. The mask sums to 255, and
            ' any missing bit makes the masked value smaller. Bit 256 is outside the mask and
            ' has no effect here.
            If (m_iAccessRights And (enuAccessRights.RS_DM_ACCESSRIGHT_CONTROLACCESS Or _
                enuAccessRights.RS_DM_ACCESSRIGHT_DELETE Or _
                enuAccessRights.RS_DM_ACCESSRIGHT_COPY Or _
                enuAccessRights.RS_DM_ACCESSRIGHT_EDITCONTENT Or _
                enuAccessRights.RS_DM_ACCESSRIGHT_RETRIEVEDOCUMENT Or _
                enuAccessRights.RS_DM_ACCESSRIGHT_VIEWDOCUMENT Or _
                enuAccessRights.RS_DM_ACCESSRIGHT_EDITPROFILE Or _
                enuAccessRights.RS_DM_ACCESSRIGHT_VIEWPROFILE)) < 255 Then
                m_strMessage = My.Resources.Resources.MSG_CONTROL
                Return False
            End If
        End If

        'DELETE
        If (m_iAccessRights And enuAccessRights.RS_DM_ACCESSRIGHT_DELETE) > 0 Then
            ' Delete requires bits 1 to 64, whose mask is 127. For example, 1+2+4+8+32+64 =
            ' 111 lacks edit content (16) and fails.
            If (m_iAccessRights And (enuAccessRights.RS_DM_ACCESSRIGHT_DELETE Or _
                enuAccessRights.RS_DM_ACCESSRIGHT_COPY Or _
                enuAccessRights.RS_DM_ACCESSRIGHT_EDITCONTENT Or _
                enuAccessRights.RS_DM_ACCESSRIGHT_RETRIEVEDOCUMENT Or _
                enuAccessRights.RS_DM_ACCESSRIGHT_VIEWDOCUMENT Or _
                enuAccessRights.RS_DM_ACCESSRIGHT_EDITPROFILE Or _
                enuAccessRights.RS_DM_ACCESSRIGHT_VIEWPROFILE)) < 127 Then
                m_strMessage = My.Resources.Resources.MSG_DELETE
                Return False
            End If
        End If

        'COPY
        If (m_iAccessRights And enuAccessRights.RS_DM_ACCESSRIGHT_COPY) > 0 Then
            ' Copy requires copy, view document and view profile, so the mask is 32 + 4 + 1 =
            ' 37. Edit profile and retrieve document are not needed for this rule.
            If (m_iAccessRights And (enuAccessRights.RS_DM_ACCESSRIGHT_COPY Or _
                enuAccessRights.RS_DM_ACCESSRIGHT_VIEWDOCUMENT Or _
                enuAccessRights.RS_DM_ACCESSRIGHT_VIEWPROFILE)) < 37 Then
                m_strMessage = My.Resources.Resources.MSG_COPY
                Return False
            End If
        End If

        'EDIT CONTENT
        If (m_iAccessRights And enuAccessRights.RS_DM_ACCESSRIGHT_EDITCONTENT) > 0 Then
            ' Edit content requires 16 + 8 + 4 + 1 = 29. Edit profile (2) is not part of this
            ' rule.
            If (m_iAccessRights And (enuAccessRights.RS_DM_ACCESSRIGHT_EDITCONTENT Or _
                enuAccessRights.RS_DM_ACCESSRIGHT_RETRIEVEDOCUMENT Or _
                enuAccessRights.RS_DM_ACCESSRIGHT_VIEWDOCUMENT Or _
                enuAccessRights.RS_DM_ACCESSRIGHT_VIEWPROFILE)) < 29 Then
                m_strMessage = My.Resources.Resources.MSG_EDIT_CONTENT
                Return False
            End If
        End If

        'RETRIEVE DOCUMENT
        If (m_iAccessRights And enuAccessRights.RS_DM_ACCESSRIGHT_RETRIEVEDOCUMENT) > 0 Then
            ' Retrieve requires retrieve, view document and view profile, so the mask is 8 + 4
            ' + 1 = 13.
            If (m_iAccessRights And (enuAccessRights.RS_DM_ACCESSRIGHT_RETRIEVEDOCUMENT Or _
                enuAccessRights.RS_DM_ACCESSRIGHT_VIEWDOCUMENT Or _
                enuAccessRights.RS_DM_ACCESSRIGHT_VIEWPROFILE)) < 13 Then
                m_strMessage = My.Resources.Resources.MSG_RETRIVE_DOCUMENT
                Return False
            End If
        End If

        'VIEW COMPLETED ONLY -EDGE 
        If (m_iAccessRights And enuAccessRights.RS_DM_ACCESSRIGHT_VIEWPUBLISHEDONLY) > 0 Then
            ' The masked value can only be 0 or 4, so this fails only when view document is
            ' missing.
            If (m_iAccessRights And enuAccessRights.RS_DM_ACCESSRIGHT_VIEWDOCUMENT) < 4 Then
                m_strMessage = My.Resources.Resources.MSG_VIEW_PUBLISH_ONLY
                Return False
            End If
        End If


        ' Reached only when every granted right has its prerequisites. A set with just view
        ' profile (1) passes.
        Return True

    End Function

    '=================================
    ' Public
    ' ReadOnly Property ErrorMessage()
    '=================================
    ''' <summary>
    ''' Provides a description of the error condition in the event
    ''' that <see cref="VerifyRights"/> returns false.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property ErrorMessage() As String Implements ConnectorInterface.IBackendTrustee.ErrorMessage
        Get
            ' Meaningful only right after VerifyRights returned False. Changing AccessRights
            ' does not clear it.
            Return m_strMessage
        End Get
    End Property

#End Region

End Class
