' The project's string resources (My.Resources), read from My/Resources.resx.
Namespace My.Resources

    ''' <summary>The project's strings, from My/Resources.resx.</summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Galtarix.PrivateProfileData.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property strNestedTransactionsNotSupported() As String
            Get
                Return ResourceManager.GetString("strNestedTransactionsNotSupported")
            End Get
        End Property

        Friend ReadOnly Property strAdminName() As String
            Get
                Return ResourceManager.GetString("strAdminName")
            End Get
        End Property

        Friend ReadOnly Property strAdminDesc() As String
            Get
                Return ResourceManager.GetString("strAdminDesc")
            End Get
        End Property

        Friend ReadOnly Property strAlreadyLoggedIn() As String
            Get
                Return ResourceManager.GetString("strAlreadyLoggedIn")
            End Get
        End Property

    End Module
End Namespace
