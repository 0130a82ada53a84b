''' <summary>
''' Interface IDocumentElement.
''' Represent IDocumentElement information.
''' </summary>
Public Interface IDocumentElement

    ''' <summary>
    ''' Gets or sets ElementName.
    ''' </summary>
    Property ElementName() As String

    ''' <summary>
    ''' Gets or sets ElementValue.
    ''' </summary>
    Property ElementValue() As String

    ''' <summary>
    ''' Gets or sets ElementType.
    ''' </summary>
    Property ElementType() As String

    ''' <summary>
    ''' Gets or sets ContainerName.
    ''' </summary>
    Property ContainerName() As String

    ''' <summary>
    ''' Gets or sets ContainerType.
    ''' </summary>
    Property ContainerType() As Integer

    ''' <summary>
    ''' Gets or sets Sequence.
    ''' </summary>
    Property Sequence() As Integer

End Interface

''' <summary>
''' Default implementation of IDocumentElement
''' </summary>
Public Class DocumentElement
    Implements IDocumentElement

    ''' <summary>
    ''' Gets or sets ContainerName.
    ''' </summary>
    Public Property ContainerName() As String Implements IDocumentElement.ContainerName

    ''' <summary>
    ''' Gets or sets ContainerType.
    ''' </summary>
    Public Property ContainerType() As Integer Implements IDocumentElement.ContainerType

    ''' <summary>
    ''' Gets or sets ElementName.
    ''' </summary>
    Public Property ElementName() As String Implements IDocumentElement.ElementName

    ''' <summary>
    ''' Gets or sets ElementValue.
    ''' </summary>
    Public Property ElementValue() As String Implements IDocumentElement.ElementValue

    ''' <summary>
    ''' Gets or sets ElementType.
    ''' </summary>
    Public Property ElementType() As String Implements IDocumentElement.ElementType

    ''' <summary>
    ''' Gets or sets Sequence.
    ''' </summary>
    Public Property Sequence() As Integer Implements IDocumentElement.Sequence

End Class
