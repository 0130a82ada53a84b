Imports Galtarix.IKdoLib
Imports Galtarix.DBCopy.CustomRoutines

''' <summary>The statistics exports of the remote site's ACI client.</summary>
Partial Public Class AcisDbXmlConverter

    ''' <summary>Exports the administration audit statistics of the TID, as the central site's ImportStatsAdminAuditFromXml reads them.</summary>
    Public Sub ExportStatsAdminAudit(ByVal strTid As String, ByVal db As KdoDatabase, ByVal strXmlFile As String)
        On Error GoTo L0
        Dim oAdminAuditRoutines As New TrackingRoutines
        oAdminAuditRoutines.TID = strTid
        ExportToXml(db, strXmlFile, oAdminAuditRoutines)
        Cleanup()
        Exit Sub
L0:
        HandleError()
    End Sub
End Class
