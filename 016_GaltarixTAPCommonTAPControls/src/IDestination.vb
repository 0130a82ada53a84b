''' <summary>
''' Defines the components and properties required of a TAP destination.
''' </summary>
''' <remarks>
''' <para>This interface must be implemented by controls which implement custom destinations for
''' TAPs.  An object implementing this interface is passed as the argument of type IDestination
''' when the custom destination is to be used.</para>
''' </remarks>
Public Interface IDestination
    ''' <summary>
    ''' The unique identifier of the custom destination.
    ''' </summary>
    Property ID() As String

    ''' <summary>
    ''' The destination name formatted according to the product naming convention.
    ''' </summary>
    ReadOnly Property FormattedDisplayName() As String

    ''' <summary>
    ''' The destination name without formatting.
    ''' </summary>
    Property DisplayName() As String

    ''' <summary>
    ''' If True, the destination is required to be verified. If False, the destination is not required.
    ''' </summary>
    ''' <remarks>
    ''' This property should be set according to the destination control's requirements.</remarks>
    Property Required() As Boolean

    ''' <summary>
    ''' The text put before the display name of a required destination.
    ''' </summary>
    Property RequiredAttributePrefix() As String

    ''' <summary>
    ''' Called to verify assignment of the source to the destination.
    ''' </summary>
    ''' <param name="source">The source to be assigned to the destination.</param>
    Sub Verify(ByVal source As ISource)
End Interface
