''' <summary>
''' Holds an untyped destination object alongside value and source strings, with no behavior or
''' validation.
''' </summary>
Public Class DestinationProperty
    Public Destination As Object
    Public Value As String
    Public Source As String
End Class
