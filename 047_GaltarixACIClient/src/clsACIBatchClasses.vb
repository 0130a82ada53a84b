Option Strict Off
Option Explicit On

Imports Galtarix.IKdoLib

''' <summary>
''' The batch classes this remote site has sent to its central site, kept as the BatchClass
''' transfer rows of AcisRTransfer.
''' </summary>
Friend Class clsACIBatchClasses

    ''' <summary>
    ''' Forgets every batch class sent, so that each is sent again to a new central site.
    ''' </summary>
    Public Sub DeleteAll(ByVal oDb As KdoDatabase)
        oDb.Execute("DELETE FROM AcisRTransfer WHERE TransferType = " & CInt(clsACITid.TransferType.BatchClass), False)
    End Sub

End Class
