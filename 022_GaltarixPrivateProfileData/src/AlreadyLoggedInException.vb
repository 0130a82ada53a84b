' Raised by ProfileData.ValidateUser while a user is logged in.
Public Class AlreadyLoggedInException
    Inherits System.Exception
    Public Sub New()
        Me.New(My.Resources.strAlreadyLoggedIn)
    End Sub
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class
