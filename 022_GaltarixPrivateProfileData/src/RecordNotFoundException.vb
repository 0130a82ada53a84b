Public Class RecordNotFoundException
    Inherits Exception
    ''' <summary>
    ''' The default message is the strNestedTransactionsNotSupported resource text.
    ''' </summary>
    Public Sub New()
        Me.New(My.Resources.Resources.strNestedTransactionsNotSupported)
    End Sub

    Public Sub New(message As String)
        Me.New(message, Nothing)
    End Sub

    Public Sub New(message As String, innerException As Exception)
        MyBase.New(message, innerException)
    End Sub

End Class
