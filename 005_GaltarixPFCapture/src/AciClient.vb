' The remote-site calls to the central site's ACI server. The ACI client (047) holds no such call and no
' central site can be reached here, so the change is refused with an error.
Friend Module AciClient
    Public Function ChangeCentralSitePassword(ByVal strUserID As String, ByVal strOldPwd As String, ByVal strNewPwd As String) As Boolean
        Throw New NotSupportedException("The central site cannot be reached to change the password of " & strUserID & ".")
    End Function
End Module
