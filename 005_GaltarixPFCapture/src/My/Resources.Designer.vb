' The project's string resources (My.Resources), read from My/Resources.resx.
Namespace My.Resources

    ''' <summary>The project's strings, from My/Resources.resx.</summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Galtarix.PFCapture.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property strAdminAccChangeTitle() As String
            Get
                Return ResourceManager.GetString("strAdminAccChangeTitle")
            End Get
        End Property

        Friend ReadOnly Property strAdminAccChangeWarning() As String
            Get
                Return ResourceManager.GetString("strAdminAccChangeWarning")
            End Get
        End Property

        Friend ReadOnly Property strAdminDesc() As String
            Get
                Return ResourceManager.GetString("strAdminDesc")
            End Get
        End Property

        Friend ReadOnly Property strAdminName() As String
            Get
                Return ResourceManager.GetString("strAdminName")
            End Get
        End Property

        Friend ReadOnly Property strConfirmClose() As String
            Get
                Return ResourceManager.GetString("strConfirmClose")
            End Get
        End Property

        Friend ReadOnly Property strConfirmDelete() As String
            Get
                Return ResourceManager.GetString("strConfirmDelete")
            End Get
        End Property

        Friend ReadOnly Property strConfirmDeleteGroup() As String
            Get
                Return ResourceManager.GetString("strConfirmDeleteGroup")
            End Get
        End Property

        Friend ReadOnly Property strConfirmFailed() As String
            Get
                Return ResourceManager.GetString("strConfirmFailed")
            End Get
        End Property

        Friend ReadOnly Property strDefaultGroupDeleted() As String
            Get
                Return ResourceManager.GetString("strDefaultGroupDeleted")
            End Get
        End Property

        Friend ReadOnly Property strDeleteDefaultGroup() As String
            Get
                Return ResourceManager.GetString("strDeleteDefaultGroup")
            End Get
        End Property

        Friend ReadOnly Property strEnableAdminNoRight() As String
            Get
                Return ResourceManager.GetString("strEnableAdminNoRight")
            End Get
        End Property

        Friend ReadOnly Property strEnableUserNoRight() As String
            Get
                Return ResourceManager.GetString("strEnableUserNoRight")
            End Get
        End Property

        Friend ReadOnly Property strEnableValidPassword() As String
            Get
                Return ResourceManager.GetString("strEnableValidPassword")
            End Get
        End Property

        Friend ReadOnly Property strGenericConfirmClose() As String
            Get
                Return ResourceManager.GetString("strGenericConfirmClose")
            End Get
        End Property

        Friend ReadOnly Property strInvalidPassword() As String
            Get
                Return ResourceManager.GetString("strInvalidPassword")
            End Get
        End Property

        Friend ReadOnly Property strLinkedGroupNoLongerExists() As String
            Get
                Return ResourceManager.GetString("strLinkedGroupNoLongerExists")
            End Get
        End Property

        Friend ReadOnly Property strLinkedProfilesNotAccessible() As String
            Get
                Return ResourceManager.GetString("strLinkedProfilesNotAccessible")
            End Get
        End Property

        Friend ReadOnly Property strLinkedProfilesRemoved() As String
            Get
                Return ResourceManager.GetString("strLinkedProfilesRemoved")
            End Get
        End Property

        Friend ReadOnly Property strLinkedUserNoLongerExists() As String
            Get
                Return ResourceManager.GetString("strLinkedUserNoLongerExists")
            End Get
        End Property

        Friend ReadOnly Property strProfileDeleted() As String
            Get
                Return ResourceManager.GetString("strProfileDeleted")
            End Get
        End Property

        Friend ReadOnly Property strUserAlreadyLoggedIn() As String
            Get
                Return ResourceManager.GetString("strUserAlreadyLoggedIn")
            End Get
        End Property

        Friend ReadOnly Property strLogin() As String
            Get
                Return ResourceManager.GetString("strLogin")
            End Get
        End Property

        Friend ReadOnly Property strValidationFailed() As String
            Get
                Return ResourceManager.GetString("strValidationFailed")
            End Get
        End Property

        Friend ReadOnly Property strAssignedProfiles() As String
            Get
                Return ResourceManager.GetString("strAssignedProfiles")
            End Get
        End Property

        Friend ReadOnly Property strBatchClass() As String
            Get
                Return ResourceManager.GetString("strBatchClass")
            End Get
        End Property

        Friend ReadOnly Property strChangePassword() As String
            Get
                Return ResourceManager.GetString("strChangePassword")
            End Get
        End Property

        Friend ReadOnly Property strChangePasswordFailed() As String
            Get
                Return ResourceManager.GetString("strChangePasswordFailed")
            End Get
        End Property

        Friend ReadOnly Property strUserNotFound() As String
            Get
                Return ResourceManager.GetString("strUserNotFound")
            End Get
        End Property

        Friend ReadOnly Property strRemoteSiteChangePasswordFailed() As String
            Get
                Return ResourceManager.GetString("strRemoteSiteChangePasswordFailed")
            End Get
        End Property

        Friend ReadOnly Property strAdminModuleID() As String
            Get
                Return ResourceManager.GetString("strAdminModuleID")
            End Get
        End Property

        Friend ReadOnly Property strAdminModuleName() As String
            Get
                Return ResourceManager.GetString("strAdminModuleName")
            End Get
        End Property

    End Module
End Namespace
