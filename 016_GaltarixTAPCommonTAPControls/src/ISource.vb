Imports Galtarix.ReleaseLib

''' <summary>
''' Defines the components and properties required of a TAP source.
''' </summary>
''' <remarks>
''' <para>This interface must be implemented by controls which implement custom sources for TAPs.</para>
''' </remarks>
Public Interface ISource
    ''' <summary>
    ''' The text which will be transferred from this source to a destination.
    ''' </summary>
    ReadOnly Property Text() As String

    ''' <summary>
    ''' The data type of the data from this source.
    ''' </summary>
    Property AscentDataType() As KfxIndexFieldType

    ''' <summary>
    ''' Gets or sets the name of the source in an application.
    ''' </summary>
    Property SourceName() As String

    ''' <summary>
    ''' Gets or sets the type of the source.
    ''' </summary>
    Property SourceType() As KfxLinkSourceType

    ''' <summary>
    ''' Name of the container in which the source resides, if any.
    ''' </summary>
    Property ContainerName() As String

    ''' <summary>
    ''' Type of the container in which the source resides, if any.
    ''' This value is application-specific.
    ''' </summary>
    Property ContainerType() As Integer

    ''' <summary>
    ''' The data within the container, if any exists.
    ''' </summary>
    ReadOnly Property ContainerText() As String

    ''' <summary>
    ''' Creates a deep copy of the object.
    ''' </summary>
    Function Clone() As ISource
End Interface
