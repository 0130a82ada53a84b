Imports Galtarix.ReleaseLib

Namespace Mockup
    ''' <summary>
    ''' This is a mockup of the delivered ValueMock class. 
    ''' </summary>
    Public Class ValueMock : Implements IValueNet
        ''' <summary>
        ''' All four values are fixed here, and the properties are read-only afterwards.
        ''' </summary>
        Sub New(ByVal sourceName As String, ByVal destination As String, ByVal value As String, ByVal sourceType As KfxLinkSourceType)
            _sourceName = sourceName
            _destination = destination
            _sourceType = sourceType
            _value = value
        End Sub

        Private _sourceName As String
        Private _destination As String
        Private _value As String
        Private _sourceType As KfxLinkSourceType

        Public ReadOnly Property Destination() As String Implements IValueNet.Destination
            Get
                Return _destination
            End Get
        End Property

        Public ReadOnly Property SourceName() As String Implements IValueNet.SourceName
            Get
                Return _sourceName
            End Get
        End Property

        Public ReadOnly Property SourceType() As KfxLinkSourceType Implements IValueNet.SourceType
            Get
                Return _sourceType
            End Get
        End Property

        Public ReadOnly Property Value() As String Implements IValueNet.Value
            Get
                Return _value
            End Get
        End Property

        ''' <summary>
        ''' Set by Dispose. No resource is held, so disposing changes nothing else and the values
        ''' stay readable.
        ''' </summary>
        Private disposedValue As Boolean = False        ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                End If
            End If
            ' Set on every call, so repeated Dispose calls do nothing further.
            Me.disposedValue = True
        End Sub

#Region " IDisposable Support "
        ' Do not change or add Overridable to these methods.
        ' Put cleanup code in Dispose(ByVal disposing As Boolean).
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class
End Namespace
