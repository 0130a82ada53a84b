Public Class Destination
    Implements TAPControls.IDestination
    ''' <summary>
    ''' With the default prefix, a required "Name" displays as "*Name".
    ''' </summary>
    Private _requiredAttributePrefix As String = "*"

    Public Property ID() As String Implements TAPControls.IDestination.ID

    Public ReadOnly Property FormattedDisplayName() As String Implements TAPControls.IDestination.FormattedDisplayName
        Get
            If Me.Required Then
                Return _requiredAttributePrefix & Me.DisplayName
            End If
            Return Me.DisplayName
        End Get
    End Property

    Public Property DisplayName() As String Implements TAPControls.IDestination.DisplayName

    Public Property Required() As Boolean Implements TAPControls.IDestination.Required
    ''' <summary>
    ''' Verifies the Destination object for completeness based on the current state of the sent ISource.
    ''' </summary>
    ''' <param name="source">ISource object to verify against.</param>
    ''' <remarks>Throws a RequiredAttributeMissingException if source.text is equal to string.empty 
    ''' and Required = True</remarks>
    Public Sub Verify(ByVal source As ISource) Implements TAPControls.IDestination.Verify
        ' source must not be Nothing, since And evaluates both sides even when Required is
        ' False. A Text of Nothing equals String.Empty here, but whitespace passes.
        If Me.Required And source.Text = String.Empty Then
            Throw New RequiredAttributeMissingException( _
                            "Required attribute not supplied.", _
                            Me.DisplayName, Me.ID)
        End If
    End Sub

    ''' <summary>
    ''' The TAPLinks row sets it to the grid's RequiredAttributePrefix.
    ''' </summary>
    Public Property RequiredAttributePrefix() As String Implements TAPControls.IDestination.RequiredAttributePrefix
        Get
            Return _requiredAttributePrefix
        End Get
        Set(ByVal value As String)
            _requiredAttributePrefix = value
        End Set
    End Property

End Class
