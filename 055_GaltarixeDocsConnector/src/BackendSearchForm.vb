Imports Galtarix.eDocs.ConnectorInterface

''' <summary>
''' The BackendSearchForm class contains the container for the information for a search form.
''' </summary>
''' <remarks>
''' Property names may be translated, e.g. FormID -> QueryDefID in LiquidOffice
''' </remarks>
Public Class BackendSearchForm
    Implements ConnectorInterface.IBackendSearchForm

#Region "Private Member Variables"
    ''' <summary>
    ''' All four values are plain strings stored as given, and each is Nothing until set.
    ''' </summary>
    Private m_strFormId As String
    Private m_strTitle As String
    Private m_strName As String
    Private m_strDefinition As String
#End Region


    ''' <summary>
    ''' The unique form id of the form
    ''' </summary>
    ''' <value>String value</value>
    ''' <remarks>
    ''' </remarks>
    Public Property FormID() As String Implements IBackendSearchForm.FormID
        Get
            ' Uniqueness is not enforced in this class.
            Return m_strFormId
        End Get
        Set(ByVal value As String)
            m_strFormId = value
        End Set
    End Property

    ''' <summary>
    ''' The form title
    ''' </summary>
    ''' <value>String value</value>
    ''' <remarks>
    ''' </remarks>
    Public Property Title() As String Implements IBackendSearchForm.Title
        Get
            Return m_strTitle
        End Get
        Set(ByVal value As String)
            m_strTitle = value
        End Set
    End Property

    ''' <summary>
    ''' The form name
    ''' </summary>
    ''' <value>String value</value>
    ''' <remarks>
    ''' </remarks>
    Public Property Name() As String Implements IBackendSearchForm.Name
        Get
            Return m_strName
        End Get
        Set(ByVal value As String)
            m_strName = value
        End Set
    End Property


    ''' <summary>
    ''' The form definition
    ''' </summary>
    ''' <value>String value</value>
    ''' <remarks>
    ''' </remarks>
    Public Property Definition() As String Implements IBackendSearchForm.Definition
        Get
            ' The definition text is neither parsed nor validated here; it is returned exactly as
            ' assigned.
            Return m_strDefinition
        End Get
        Set(ByVal value As String)
            m_strDefinition = value
        End Set
    End Property
End Class
