Option Strict Off
Option Explicit On

Partial Public Class RemoteSiteUpgrade

    ''' <summary>
    ''' Carries the batch TIDs of a pre-V6 remote site (one TID string per item) into AcisRTransfer
    ''' as uploaded batch transfers of the current central site.
    ''' </summary>
    Public Sub ConvertOldTIDs(ByVal oCol As Galtarix.Collection.IKfxCollection) Implements IRemoteSiteUpgrade.ConvertOldTIDs
        Try
            Dim strCentralSiteGUID As String = New AcisRProperties().CentralSiteGUID(GetKdoDb)
            Using oTid As New clsACITid()
                For Each strTID As Object In oCol
                    oTid.AddTid(CStr(strTID), clsACITid.TransferType.Batch, 0, strCentralSiteGUID, True)
                Next
            End Using
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, 0, 0,
                      "RemoteSiteUpgrade.ConvertOldTIDs", Erl, Err.Description, True)
        End Try
    End Sub

End Class
