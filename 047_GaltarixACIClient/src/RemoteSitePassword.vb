Option Explicit On

Imports Galtarix.IKdoLib
Imports Galtarix.RENLETEC.Configuration

''' <summary>
''' A remote site's change of a user's password goes to its central site first (the profile
''' capture calls this as AciClient.ChangeCentralSitePassword).
''' </summary>
Public Module RemoteSitePassword

    ''' <summary>
    ''' Sends the change to the central site of this remote site's settings (its URL); True when
    ''' the central site changed the password, False when it refused (unknown user, wrong old
    ''' password). A central site that cannot be reached raises the error.
    ''' </summary>
    Public Function ChangeCentralSitePassword(ByVal strUserID As String, ByVal strOldPwd As String, ByVal strNewPwd As String) As Boolean
        Dim oDb As KdoDatabase = New KdoDatabaseClass()
        oDb.Open()
        Try
            Dim oClient As New Galtarix.ACIS.Remote.ACINetClient(New AcisRProperties().CentralURL(oDb), AscentInfo.StationIDRaw)
            Return oClient.ChangePassword(strUserID, strOldPwd, strNewPwd)
        Finally
            oDb.Close()
        End Try
    End Function

End Module
