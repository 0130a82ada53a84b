' IDestination implementation that holds a display name, ID, order and required flag for a link
' destination. FormattedDisplayName appends RequiredAttributePrefix to the name only while
' Required is True. Both constructors make the destination required with an empty prefix, so the
' formatted name equals the plain name until a prefix is set.
Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.TAPCommon.TAPLib

Public Class TapLinkDestination
    Implements IDestination

    Private m_strDisplayName As String
    Private m_strID As String
    Private m_bRequired As Boolean
    Private m_strRequiredAttributePrefix As String
    Private m_nOrder As Integer

    ''' <summary>
    ''' Leaves DisplayName and ID as Nothing; callers set them through the properties.
    ''' </summary>
    Public Sub New()
        m_strRequiredAttributePrefix = ""
        m_bRequired = True
    End Sub

    ''' <summary>
    ''' m_strID is always Nothing in a new instance, so this constructor always assigns a fresh ID
    ''' from UIUtil.GenerateUniqueId.
    ''' </summary>
    Public Sub New(ByVal strName As String, ByVal nOrder As Integer)
        m_strDisplayName = strName
        m_nOrder = nOrder
        If String.IsNullOrEmpty(m_strID) Then
            m_strID = UIUtil.GenerateUniqueId()
        End If
        m_strRequiredAttributePrefix = ""
        m_bRequired = True
    End Sub

    ''' <summary>
    ''' Order is not part of IDestination and is only stored here.
    ''' </summary>
    Public Property Order() As Integer
        Get
            Return m_nOrder
        End Get
        Set(ByVal value As Integer)
            m_nOrder = value
        End Set
    End Property

    Public Property DisplayName() As String Implements Galtarix.TAPCommon.TAPControls.IDestination.DisplayName
        Get
            Return m_strDisplayName
        End Get
        Set(ByVal value As String)
            m_strDisplayName = value
        End Set
    End Property

    ''' <summary>
    ''' Example: name Invoice with prefix * and Required True gives Invoice*; with Required False it
    ''' gives Invoice.
    ''' </summary>
    Public ReadOnly Property FormattedDisplayName() As String Implements Galtarix.TAPCommon.TAPControls.IDestination.FormattedDisplayName
        Get
            If Me.m_bRequired Then
                Return Me.m_strDisplayName & Me.m_strRequiredAttributePrefix
            End If
            Return Me.m_strDisplayName
        End Get
    End Property

    ''' <summary>
    ''' Setting ID replaces the generated value; nothing here checks uniqueness.
    ''' </summary>
    Public Property ID() As String Implements Galtarix.TAPCommon.TAPControls.IDestination.ID
        Get
            Return m_strID
        End Get
        Set(ByVal value As String)
            m_strID = value
        End Set
    End Property

    Public Property Required() As Boolean Implements Galtarix.TAPCommon.TAPControls.IDestination.Required
        Get
            Return Me.m_bRequired
        End Get
        Set(ByVal value As Boolean)
            Me.m_bRequired = value
        End Set
    End Property

    Public Property RequiredAttributePrefix() As String Implements Galtarix.TAPCommon.TAPControls.IDestination.RequiredAttributePrefix
        Get
            Return Me.m_strRequiredAttributePrefix
        End Get
        Set(ByVal value As String)
            Me.m_strRequiredAttributePrefix = value
        End Set
    End Property


    Public Sub Verify(ByVal source As Galtarix.TAPCommon.TAPControls.ISource) Implements Galtarix.TAPCommon.TAPControls.IDestination.Verify
    End Sub

End Class
