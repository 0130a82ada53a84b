' Holds one link's source as a value object that renders itself as link text, plus a plain row
' record that pairs a destination with its source and the row's layout geometry. Source keeps a
' name, link type, container type and container name, formats them through Text and ContainerText,
' and copies itself through Clone.
Imports Galtarix.ReleaseLib

Public Class Source
    Implements ISource

    Private _ascentDataType As KfxIndexFieldType
    Private _containerName As String = String.Empty
    Private _containerType As Integer = 0
    Private _sourceName As String = String.Empty
    Private _sourceType As KfxLinkSourceType = KfxLinkSourceType.KFX_REL_UNDEFINED_LINK

    Public Property AscentDataType() As KfxIndexFieldType Implements ISource.AscentDataType
        Get
            Return _ascentDataType
        End Get
        Set(ByVal value As KfxIndexFieldType)
            _ascentDataType = value
        End Set
    End Property

    Public ReadOnly Property Text() As String Implements ISource.Text
        Get
            Dim output As String = String.Empty
            ' For a source named Total, a batch field gives {$Total}, a capture variable gives
            ' {Total}, and an index field gives {@Total}; any other type, text constants included,
            ' gives the bare name.
            Select Case SourceType
                Case KfxLinkSourceType.KFX_REL_BATCHFIELD
                    output = String.Format("{{${0}}}", SourceName)
                Case KfxLinkSourceType.KFX_REL_VARIABLE
                    output = String.Format("{{{0}}}", SourceName)
                Case KfxLinkSourceType.KFX_REL_INDEXFIELD
                    output = String.Format("{{@{0}}}", SourceName)
                Case Else
                    output = SourceName
            End Select
            Return output
        End Get
    End Property

    Public Property ContainerName() As String Implements ISource.ContainerName
        Get
            Return _containerName
        End Get

        Set(ByVal value As String)
            _containerName = value
        End Set
    End Property

    Public Property ContainerType() As Integer Implements ISource.ContainerType
        Get
            Return _containerType
        End Get

        Set(ByVal value As Integer)
            _containerType = value
        End Set
    End Property

    Public Property SourceName() As String Implements ISource.SourceName
        Get
            Return _sourceName
        End Get

        Set(ByVal value As String)
            _sourceName = value
        End Set
    End Property

    Public ReadOnly Property ContainerText() As String Implements ISource.ContainerText
        Get
            Dim output = Text
            ' Only index fields use the container. Type 2 gives {@[Invoice].[Num]} for container
            ' Invoice and field Num, type 1 gives the same result as Text, and any other type
            ' falls back to Text.
            If SourceType = KfxLinkSourceType.KFX_REL_INDEXFIELD Then
                If ContainerType > 0 Then
                    If ContainerType = 1 Then
                        output = String.Format("{{@{0}}}", SourceName)
                    ElseIf ContainerType = 2 Then
                        output = String.Format("{{@[{0}].[{1}]}}", ContainerName, SourceName)
                    End If
                End If
            End If
            Return output
        End Get
    End Property

    Public Property SourceType() As KfxLinkSourceType Implements ISource.SourceType
        Get
            Return _sourceType
        End Get
        Set(ByVal value As KfxLinkSourceType)
            _sourceType = value
        End Set
    End Property

    Public Sub New(
        ByVal sourceName As String,
        ByVal sourceType As KfxLinkSourceType,
        ByVal containerType As Integer,
        ByVal containerName As String)
        _sourceName = sourceName
        _sourceType = sourceType
        _containerName = containerName
        _containerType = containerType
    End Sub

    Public Sub New()
        ' Defaults to an undefined link with empty names and container type 0, for which Text and
        ' ContainerText both return the source name unchanged.
        Me.New(String.Empty, KfxLinkSourceType.KFX_REL_UNDEFINED_LINK, 0, String.Empty)
    End Sub

    ''' <summary>
    ''' Returns a separate Source with all five fields copied, so a caller can change the original
    ''' and later restore the copy. AscentDataType is set after construction because the constructor
    ''' does not take it.
    ''' </summary>
    Public Function Clone() As ISource Implements ISource.Clone
        Dim c As New Source(_sourceName, _sourceType, _containerType, _containerName)
        c._ascentDataType = _ascentDataType
        Return c
    End Function

End Class

''' <summary>
''' Layout record for one row: RowTop, RowHeight and RowWidth sit beside the destination and source
''' it shows.
''' </summary>
Public Class LogicalLinksRow
    Public Property Destination() As IDestination
    Public Property Source() As ISource
    Public Property RowTop() As Integer
    Public Property RowHeight() As Integer
    Public Property RowWidth() As Integer
End Class
