''' <summary>
''' Plain exception subclass offering the three standard constructors, each passing straight to
''' Exception, with no added state.
''' </summary>
Friend Class SecurityBoostInputException
    Inherits Exception

    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub


    Public Sub New(ByVal message As String, ByVal innerException As Exception)
        MyBase.New(message, innerException)
    End Sub
End Class
