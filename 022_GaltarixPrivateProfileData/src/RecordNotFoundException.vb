Public Class RecordNotFoundException
    Inherits Exception
    ''' <summary>
    ''' The default message states that the record was not found.
    ''' </summary>
    Public Sub New()
        Me.New("The record was not found.")
    End Sub

    Public Sub New(message As String)
        Me.New(message, Nothing)
    End Sub

    Public Sub New(message As String, innerException As Exception)
        MyBase.New(message, innerException)
    End Sub

End Class
