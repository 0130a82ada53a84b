Imports Galtarix.eDocs.ConnectorInterface

''' <summary>
''' The BackendProfileForm class contains the container for the information for a Profile form.
''' </summary>
''' <remarks>
''' Property names may be translated, e.g. FormID -> FolderType/ProfileDefId in LiquidOffice
''' </remarks>
Public Class BackendProfileForm
    Implements ConnectorInterface.IBackendProfileForm

#Region "Private Member Variables"
    ''' <summary>
    ''' All four values are stored as given. None is derived from another or validated, and each
    ''' stays Nothing until it is assigned.
    ''' </summary>
    Private m_strFormId As String
    Private m_strName As String
    Private m_strTitle As String
    Private m_strPrimaryForm As String
#End Region

    ''' <summary>
    ''' The unique form id of the form
    ''' </summary>
    ''' <value>String value</value>
    ''' <remarks>
    ''' </remarks>
    Public Property FormID() As String Implements IBackendProfileForm.FormID
        Get
            ' Uniqueness is not enforced here; the id is kept exactly as supplied.
            Return m_strFormId
        End Get
        Set(ByVal value As String)
            m_strFormId = value
        End Set
    End Property


    ''' <summary>
    ''' The form name
    ''' </summary>
    ''' <value>String value</value>
    ''' <remarks>
    ''' </remarks>
    Public Property Name() As String Implements IBackendProfileForm.Name
        Get
            Return m_strName
        End Get
        Set(ByVal value As String)
            m_strName = value
        End Set
    End Property


    ''' <summary>
    ''' The form title
    ''' </summary>
    ''' <value>String value</value>
    ''' <remarks>
    ''' </remarks>
    Public Property Title() As String Implements IBackendProfileForm.Title
        Get
            Return m_strTitle
        End Get
        Set(ByVal value As String)
            m_strTitle = value
        End Set
    End Property

    ''' <summary>
    ''' The primary form
    ''' </summary>
    ''' <value>String value</value>
    ''' <remarks>
    ''' </remarks>
    Public Property PrimaryForm() As String Implements IBackendProfileForm.PrimaryForm
        Get
            ' Kept as plain text with no link to FormID. Nothing in this class checks that it
            ' names an existing form.
            Return m_strPrimaryForm
        End Get
        Set(ByVal value As String)
            m_strPrimaryForm = value
        End Set
    End Property
End Class
