' Abstract base for setup tabs that holds a connector, release setup data, a changed flag and a
' backend setup form. Both constructors fetch that form through BackendSetupForm.GetInstance, and
' subclasses supply Init, LoadData, VerifyData and Save.
Imports Galtarix.Xml.Export.ConnectorInterface
Imports Galtarix.TAPCommon.TAPLib

Public MustInherit Class TabBase
    Protected m_oSetupData As IReleaseSetupDataNet
    Protected m_oConnector As IConnector
    Private m_bIsChanged As Boolean
    Protected m_oBackend As BackendSetupForm

    Public MustOverride Sub Init()
    Public MustOverride Sub LoadData()
    Public MustOverride Sub VerifyData()
    Public MustOverride Sub Save()

    Public Property IsChanged As Boolean
        Get
            Return m_bIsChanged
        End Get
        Set(ByVal value As Boolean)
            m_bIsChanged = value
        End Set
    End Property

    ''' <summary>
    ''' Connector and setup data stay Nothing with this constructor.
    ''' </summary>
    Public Sub New()
        CreateBackendInstance()
    End Sub

    Public Sub New(ByVal connector As IConnector, ByVal setupData As IReleaseSetupDataNet)
        m_oConnector = connector
        m_oSetupData = setupData
        CreateBackendInstance()
    End Sub

    ''' <summary>
    ''' Throws when GetInstance returns Nothing, so no tab can be constructed without a backend
    ''' form.
    ''' </summary>
    Private Sub CreateBackendInstance()
        m_oBackend = BackendSetupForm.GetInstance()
        If m_oBackend Is Nothing Then
            Throw New Data.NoNullAllowedException("Does not allow the backend setup form is null.")
        End If
    End Sub

    Public ReadOnly Property Backend() As BackendSetupForm
        Get
            Return m_oBackend
        End Get
    End Property
End Class
