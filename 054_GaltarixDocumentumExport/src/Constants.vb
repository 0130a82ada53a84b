''' <summary>
''' Values shared by the login, setup and release classes.
''' </summary>
Public Class Constants

    ''' <summary>Why a login failed: the site could not be reached, or it refused the credentials.</summary>
    Public Enum LoginFailureType
        Unknown = 0
        ConnectionTarget = 1
        Unauthorized = 2
    End Enum

End Class
