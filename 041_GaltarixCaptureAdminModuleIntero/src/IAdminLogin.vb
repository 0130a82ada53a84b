''' <summary>
''' Dual COM interface for signing in to administration: Login takes a user ID and password and
''' returns an IAdminApplication, the same type that ActiveApplication reads.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True),
 System.Runtime.InteropServices.Guid("646AB612-A63C-11E1-B6C6-005056C00008"),
 System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)>
Public Interface IAdminLogin


    WriteOnly Property ApiInterface() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)> Galtarix.Kacui.IOleApiBase
    ReadOnly Property RequiresLogin() As Boolean
    ReadOnly Property ActiveApplication() As IAdminApplication
    Property SharedUserProfileModel() As Boolean
    Function Login(ByVal UserID As String, ByVal UserPwd As String) As IAdminApplication
    Sub Logout()

End Interface
