' The synchronization agent's part (the agent is not in the repository): opens the remote site's
' suite database and session, builds the web-transfer controller for its central site and runs
' one pass of 047: the polling settings (clsPollingSettings), then send the waiting batches, check
' the status of the sent ones, send the tracking data (clsACIBatches.SendBatches), download the
' batches routed to this site (GetBatches), then the shared scanner profiles (ACISharedProfiles).
Imports Galtarix.ACIClient
Imports Galtarix.ACIS.Remote

Module Program

    ''' <summary>ACISyncExample.exe &lt;central site URL&gt; [station ID]; prints what the pass logged.</summary>
    Function Main(ByVal astrArgs As String()) As Integer
        If astrArgs.Length < 1 Then
            Console.WriteLine("usage: ACISyncExample <central site URL, e.g. http://127.0.0.1:18770/ACIS/> [station ID]")
            Return 2
        End If
        Dim oDb As Galtarix.IKdoLib.KdoDatabase = New Galtarix.IKdoLib.KdoDatabaseClass()
        oDb.Open()
        Dim oLogin As New Galtarix.AbsDB.CAbsLoginClass()
        oLogin.Login("", "")
        Dim oSite As Galtarix.AbsDB.AbsSiteInfo = oLogin.SiteInfo
        Dim oSession As Galtarix.AbsDB.AbsOpsSession = oLogin.OpenOpsSession(oSite.SiteID)
        oSession.ProcessID = Galtarix.AbsDB.AbsProcessID.eProcID_Ascent

        Dim strStationID As String = If(astrArgs.Length > 1, astrArgs(1), Environment.MachineName)
        ' The polling schedule of this station (an old agent's registry values are migrated first).
        Dim oPolling As New clsPollingSettings()
        oPolling.Load(oDb, strStationID)
        Console.WriteLine("Polling every " & oPolling.RSAPollingInterval & " s")

        Dim oController As New ACINetClientController()
        oController.Add(New ACINetClient(astrArgs(0), strStationID) With {
            .RemoteSiteName = oSite.SiteName, .RemoteSiteGUID = oSite.SiteGUID, .RemoteSiteID = oSite.SiteID})

        Dim oActivity As New clsACIActivityLog()
        Dim oBatches As New clsACIBatches()
        Dim colCheckStatus As New Microsoft.VisualBasic.Collection()
        Try
            ' SendBatches uploads, checks the status of the sent batches and sends the tracking data.
            oBatches.SendBatches(oSession, oDb, oActivity, oController, colCheckStatus, False)
            ' Then the batches the central sites have routed here are downloaded and inserted.
            Call New GetBatches().GetBatches(oSession, oDb, oActivity, oController)
            ' Shared scanner profiles: newer ones of the central site come here, newer ones of this site go there.
            SyncSharedProfiles(oController.PrimaryAciNetClient, oActivity)
            Console.WriteLine("The pass is done.")
            Return 0
        Catch oEx As Exception
            ' An error the pass raises (the central site unreachable, ...) ends it; the batches stay waiting.
            Console.WriteLine("The pass ended in an error: " & oEx.Message)
            Return 1
        Finally
            oDb.Close()
        End Try
    End Function

    ''' <summary>The shared scanner profiles compared with the central site's list (034's ScanSource keeps them), fetched and sent as they differ.</summary>
    Sub SyncSharedProfiles(ByVal oClient As ACINetClient, ByVal oActivity As clsACIActivityLog)
        Using oProfiles As New ACISharedProfiles()
            oProfiles.SetServerSharedProfileXML(oClient.GetSharedProfileXML())
            If oProfiles.GetSharedProfiles(Registry.GetAscentLocalPath(), oActivity, oClient) Then
                oProfiles.UpdateTransferredProfiles(Registry.GetAscentLocalPath(), oActivity)
            End If
            oProfiles.SendIfNeeded(oActivity, oClient)
        End Using
    End Sub

End Module
