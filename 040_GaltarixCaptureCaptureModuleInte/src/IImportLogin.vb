' Acts as the login gate that yields an IApplication. Login takes a user ID and password and
' returns one, and Logout ends the session. RequiresLogin is read-only, and ActiveApplication is a
' separate read-only way to reach an IApplication.
Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC62-EB60-11E1-9374-005056C00008")> _
Public Interface IImportLogin
    WriteOnly Property ApiInterface() As <MarshalAs(UnmanagedType.Interface)> Galtarix.Kacui.IOleApiBase

    ReadOnly Property RequiresLogin() As Boolean

    Function Login(ByVal UserID As String, ByVal UserPwd As String) As IApplication
    Sub Logout()

    Sub LogError(ByVal Err1 As Integer, ByVal Err2 As Integer, ByVal Err3 As Integer, ByVal ErrorMessage As String, ByVal CodeModule As String, ByVal LineNumber As Integer)

    ReadOnly Property ActiveApplication() As IApplication

    Property SharedUserProfileModel() As Boolean

    Property EnableSecurityBoost() As Boolean

    Sub SetLicInstanceID(ByVal lInstanceID As Integer)

End Interface
