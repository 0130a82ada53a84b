Imports Galtarix.eDocs.ConnectorInterface

''' <summary>
''' The BackendFormDefinition class contains the container for the fields for a Form.
''' </summary>
''' <remarks>
''' Property names may be translated, e.g. Description -> Prompt in LiquidOffice
''' </remarks>
Public Class BackendFormDefinition
    Implements IBackendFormDefinition

#Region "Private Member Variables"
    ''' <summary>
    ''' Every value is held as raw text. No conversion or validation happens in this class: Required
    ''' and IsReadOnly stay as the strings "0" or "1", and DataType is not checked against Char,
    ''' Int, Date or Time.
    ''' </summary>
    Private m_strColumn As String
    Private m_strHomeColumn As String
    Private m_strCmsKey As String
    Private m_strFtbName As String
    Private m_strPrompt As String
    Private m_strFormat As String
    Private m_strDataType As String
    Private m_strValues As String
    Private m_strRequired As String
    Private m_strDefaultValue As String
    Private m_strIsReadOnly As String
#End Region

#Region "Constructors"
    ''' <summary>
    ''' All properties start as Nothing, not as empty strings or "0", until they are set.
    ''' </summary>
    Public Sub New()
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' The name of the database column for the data
    ''' </summary>
    ''' <value>String value</value>
    ''' <remarks>This represents the name of a table column in the database where data for this field will be stored.
    ''' </remarks>
    Public Property Column() As String Implements IBackendFormDefinition.Column
        Get
            Return m_strColumn
        End Get
        Set(ByVal value As String)
            ' No link is kept between Column and HomeColumn; each is stored independently.
            m_strColumn = value
        End Set
    End Property

    ''' <summary>
    ''' The name of the database column where the data has been merged
    ''' </summary>
    ''' <value>String value</value>
    ''' <remarks>
    ''' </remarks>
    Public Property HomeColumn() As String Implements IBackendFormDefinition.HomeColumn
        Get
            Return m_strHomeColumn
        End Get
        Set(ByVal value As String)
            m_strHomeColumn = value
        End Set
    End Property


    ''' <summary>
    ''' The unique key to the field.
    ''' </summary>
    ''' <value>String value</value>
    ''' <remarks>Each field has a key that is assigned by the Document Management Server.
    ''' </remarks>
    Public Property CmsKey() As String Implements IBackendFormDefinition.CmsKey
        Get
            ' The key is kept as supplied. Nothing here generates it or checks it for uniqueness.
            Return m_strCmsKey
        End Get
        Set(ByVal value As String)
            m_strCmsKey = value
        End Set
    End Property

    ''' <summary>
    ''' The field name for the data
    ''' </summary>
    ''' <value>String value</value>
    ''' <remarks>This represents the name of a field in the Form where data will be stored.
    ''' </remarks>
    Public Property FtbName() As String Implements IBackendFormDefinition.FtbName
        Get
            Return m_strFtbName
        End Get
        Set(ByVal value As String)
            m_strFtbName = value
        End Set
    End Property

    ''' <summary>
    ''' The display name of the field
    ''' </summary>
    ''' <value>String value</value>
    ''' <remarks>This represents the display name of a Field. </remarks>
    Public Property Prompt() As String Implements IBackendFormDefinition.Prompt
        Get
            Return m_strPrompt
        End Get
        Set(ByVal value As String)
            m_strPrompt = value
        End Set
    End Property

    ''' <summary>
    ''' The display format of the field.
    ''' </summary>
    ''' <value>String value</value>
    ''' <remarks> This format is used when the field is dispayed in the Web UI browser or in the form.
    ''' </remarks>
    Public Property Format() As String Implements IBackendFormDefinition.Format
        Get
            Return m_strFormat
        End Get
        Set(ByVal value As String)
            ' The format is stored only. No value is formatted or checked against it in this
            ' class.
            m_strFormat = value
        End Set
    End Property

    ''' <summary>
    ''' The data type of the field
    ''' </summary>
    ''' <value>String value.  Valid value is one of Char, Int, Date or Time.</value>
    ''' <remarks>This contains the datatype of a field.
    ''' </remarks>
    Public Property DataType() As String Implements IBackendFormDefinition.DataType
        Get
            Return m_strDataType
        End Get
        Set(ByVal value As String)
            m_strDataType = value
        End Set
    End Property

    ''' <summary>
    ''' A list of values
    ''' </summary>
    ''' <value>String value and the values are separated by commas
    ''' </value>
    ''' <remarks>
    ''' Format is ("value",desc,"value2","desc2")
    ''' </remarks>
    Public Property Values() As String Implements IBackendFormDefinition.Values
        Get
            ' Returned exactly as stored; splitting into value and description pairs is left to
            ' callers. For example, ("A","Alpha","B","Beta") holds two pairs.
            Return m_strValues
        End Get
        Set(ByVal value As String)
            m_strValues = value
        End Set
    End Property

    ''' <summary>
    ''' Is the field required or not
    ''' </summary>
    ''' <value>String value 0 or 1 where
    ''' 0=required false or not required
    ''' 1=true or is required
    ''' </value>
    ''' <remarks>
    ''' </remarks>
    Public Property Required() As String Implements IBackendFormDefinition.Required
        Get
            ' Returns Nothing if never set, so callers that treat only "1" as required will see an
            ' unset field as not required.
            Return m_strRequired
        End Get
        Set(ByVal value As String)
            m_strRequired = value
        End Set
    End Property

    ''' <summary>
    ''' Default value for the field
    ''' </summary>
    ''' <value>String value</value>
    ''' <remarks>This property contains the default value for field when a form is displayed.
    ''' </remarks>
    Public Property DefaultValue() As String Implements IBackendFormDefinition.DefaultValue
        Get
            ' The default is stored as text whatever DataType says; nothing checks that it fits
            ' that type.
            Return m_strDefaultValue
        End Get
        Set(ByVal value As String)
            m_strDefaultValue = value
        End Set
    End Property


    ''' <summary>
    ''' Is the field readonly
    ''' </summary>
    ''' <value>String value 0 or 1 where
    ''' 0=Not read only
    ''' 1=Readonly
    ''' </value>
    ''' <remarks>
    ''' </remarks>
    Public Property IsReadOnly() As String Implements IBackendFormDefinition.IsReadOnly
        Get
            ' Same "0"/"1" text convention as Required, and also Nothing until set.
            Return m_strIsReadOnly
        End Get
        Set(ByVal value As String)
            m_strIsReadOnly = value
        End Set
    End Property

#End Region
End Class
