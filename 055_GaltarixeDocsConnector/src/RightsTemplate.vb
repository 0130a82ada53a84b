Imports Galtarix.eDocs.ConnectorInterface

'=================================
' CLASS      : RightsTemplate
'=================================
''' <summary>Represents rights assigned to a trustee. Their existence is not independent.
''' </summary>
''' <remarks>
''' Represents rights for a <see cref="IBackendTrustee">trustee</see>
''' for a <see cref="IBackendConnection"> connection</see>.
''' </remarks> 
Public Class RightsTemplate : Implements Galtarix.eDocs.ConnectorInterface.IBackendRightsTemplate

#Region "Declarations"
    ''' <summary>
    ''' The Id of a the template this rights template represents
    ''' </summary>
    Private m_iTemplateID As Integer
    ''' <summary>
    ''' A textual description of the template
    ''' </summary>
    Private m_strDescription As String

    ''' <summary>
    ''' The <see cref=" IBackendTrustee">trustee</see> associated with this rights template
    ''' </summary>
    Private m_oTrustee As IBackendTrustee

#End Region

#Region "Public Methods"

    '=================================
    ' Public
    ' Sub New()
    '=================================
    ''' <summary>
    ''' Initializs a new instance of the <c>RightsTempalate</c> class
    ''' </summary>
    ''' <param name="iTempateId"> The numeric ID for the new template</param>
    ''' <param name="strDescription">Textual description for the new template</param>
    ''' <param name="oTrustee">The trustee for the new template</param>
    ''' <remarks> The <see cref=" IBackendConnection"> connection</see>
    ''' uses this constructor when it enumerates the rights templates assigned to the user.
    ''' </remarks>
    Public Sub New(ByVal iTempateId As Integer, _
                   ByVal strDescription As String, _
                   ByVal oTrustee As IBackendTrustee)

        ' Values are stored as given with no checks, so Nothing is accepted for both the
        ' description and the trustee.
        m_iTemplateID = iTempateId
        m_strDescription = strDescription
        ' The trustee reference is kept rather than copied, so rights changed later through
        ' that object also show up here.
        m_oTrustee = oTrustee

    End Sub

#End Region

#Region "Implementation - IBackendRightsTemplate"

    ''' <summary>
    ''' A textual description of the template
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Description() As String Implements ConnectorInterface.IBackendRightsTemplate.Description
        Get
            Return m_strDescription
        End Get
        Set(ByVal value As String)
            m_strDescription = value
        End Set
    End Property

    ''' <summary>
    ''' The numeric template Id
    ''' </summary>
    ''' <remarks></remarks>
    Public Property TemplateID() As Integer Implements ConnectorInterface.IBackendRightsTemplate.TemplateID
        Get
            Return m_iTemplateID
        End Get
        Set(ByVal value As Integer)
            m_iTemplateID = value
        End Set
    End Property

    '=================================
    ' Public
    ' Function ToString
    '=================================
    ''' <summary>
    ''' Return the string represesentation of the template
    ''' </summary>
    ''' <returns>The textual description of the template</returns>
    ''' <remarks>
    ''' When an instance is passed as a parameter to the
    ''' implicit or explicit conversion to String,
    ''' the compiler will convert it to a true
    ''' <see cref="object.ToString"/> call
    ''' </remarks>
    Public Overrides Function ToString() As String
        ' Returns Nothing when no description was set, so callers that display or concatenate
        ' the result must allow for that.
        Return Description
    End Function

    '=================================
    ' Public
    ' Property Trustee
    '=================================
    ''' <summary>
    ''' The <see cref=" IBackendTrustee">trustee</see> associated with this rights template
    ''' </summary>
    ''' <remarks>
    ''' This is the same trustee that the rights were created under.
    ''' <seealso cref="enuAccessRights">enuAccessRights</seealso>
    ''' </remarks>
    Public Property Trustee() As IBackendTrustee Implements ConnectorInterface.IBackendRightsTemplate.Trustee
        Get
            Return m_oTrustee
        End Get
        Set(ByVal value As IBackendTrustee)
            ' Replacing the trustee leaves TemplateID and Description unchanged.
            m_oTrustee = value
        End Set
    End Property
#End Region

End Class
