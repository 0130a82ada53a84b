Imports Galtarix.eDocs.ConnectorInterface

''' <summary>
''' The BackendProperty class contains the container for the extended properites of a folder or document.
''' </summary>
''' <remarks>
''' Property names may be translated, e.g. Description -> Prompt in LiquidOffice
''' </remarks>
Public Class BackendProperty
    Implements ConnectorInterface.IBackendProperty

#Region "Private Member Variables"
    ''' <summary>
    ''' Every member is a string, including Required, which holds "True" or "False" as text rather
    ''' than a Boolean.
    ''' </summary>
    Private m_strName As String
    Private m_strValue As String
    Private m_strRequired As String
    Private m_strId As String
    Private m_dataType As String
#End Region

#Region "Constructors"
    ''' <summary>
    ''' All properties start as Nothing until they are assigned.
    ''' </summary>
    Public Sub New()

    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' The name of the extended property
    ''' </summary>
    ''' <value>String value</value>
    ''' <remarks>
    ''' </remarks>
    Public Property Name() As String Implements IBackendProperty.Name
        Get
            Return m_strName
        End Get
        Set(ByVal value As String)
            m_strName = value
        End Set
    End Property


    ''' <summary>
    ''' The unique Id of the extended property
    ''' </summary>
    ''' <value>String value</value>
    ''' <remarks>Each extended property has a unique ID that is assigned by the Document Management Server.
    ''' </remarks>
    Public Property Id() As String Implements IBackendProperty.Id
        Get
            ' The id is stored as given; nothing here checks that it is present or unique.
            Return m_strId
        End Get
        Set(ByVal value As String)
            m_strId = value
        End Set
    End Property

    ''' <summary>
    ''' The value of the extended property
    ''' </summary>
    ''' <value>String value</value>
    ''' <remarks>This is the extended property value.
    ''' </remarks>
    Public Property Value() As String Implements IBackendProperty.Value
        Get
            Return m_strValue
        End Get
        Set(ByVal value As String)
            m_strValue = value
        End Set
    End Property

    ''' <summary>
    ''' Is the extended property required or not
    ''' </summary>
    ''' <value>String value where
    ''' True=Required
    ''' False= Not required 
    ''' </value>
    ''' <remarks>
    ''' </remarks>
    Public Property Required() As String Implements IBackendProperty.Required
        Get
            ' Returned as stored. Nothing converts it to a Boolean, so callers must parse the text
            ' and handle Nothing.
            Return m_strRequired
        End Get
        Set(ByVal value As String)
            m_strRequired = value
        End Set
    End Property

    ''' <summary>
    ''' Free text. No check ties Value to this type.
    ''' </summary>
    Public Property DataType() As String Implements IBackendProperty.DataType
        Get
            Return m_dataType
        End Get
        Set(ByVal value As String)
            m_dataType = value
        End Set
    End Property

#End Region
End Class
