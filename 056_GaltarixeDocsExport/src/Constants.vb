''' <summary>
''' The setup form's tab order and the kinds of login failure.
''' </summary>
Public Class Constants

    ''' <summary>
    ''' The tabs in SetupTabControl's order.
    ''' </summary>
    Public Enum TabPageIndex
        DocumentTab = 0
        FolderTab = 1
        SecurityTab = 2
        ImageTab = 3
        GeneralTab = 4
    End Enum

    Public Enum LoginFailureType
        Unknown = 0
        ConnectionTarget = 1
        Unauthorized = 2
    End Enum
End Class
