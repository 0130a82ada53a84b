Imports Galtarix.IKdoLib
Imports Galtarix.DBCopy.CustomRoutines

''' <summary>The statistics imports of the central site's ACI server.</summary>
Partial Public Class AcisDbXmlConverter

    ''' <summary>
    ''' As the other overload, with the module that closed the batch named by the caller (its
    ''' UniqueID and Name in the Processes table of the system database), since the statistics
    ''' database has no Processes table of its own. Empty values leave the lookup to the routines.
    ''' </summary>
    Public Function ImportBatchTrackingFromXml(ByVal dtmEndDateTime As DateTime,
                           ByVal lProcessID As Integer, ByVal lState As Integer,
                           ByVal strBatchDesc As String, ByVal lPriority As Integer,
                           ByVal lExpectedPages As Integer, ByVal lExpectedDocs As Integer,
                           ByVal lPagesPerDocument As Integer,
                           ByVal lErrorCode As Integer, ByVal strErrorText As String,
                           ByVal lNewBatchID As Integer, ByVal strNewBatchName As String,
                           ByVal db As KdoDatabase, ByVal strXmlFile As String,
                           ByVal strModuleUniqueID As String, ByVal strModuleName As String) As String
        On Error GoTo L0
        Dim oBatchTrackingRoutines As New TrackingRoutines
        oBatchTrackingRoutines.EndDateTime = dtmEndDateTime
        oBatchTrackingRoutines.ProcessID = lProcessID
        oBatchTrackingRoutines.State = lState
        oBatchTrackingRoutines.ErrorCode = lErrorCode
        oBatchTrackingRoutines.ErrorText = strErrorText
        oBatchTrackingRoutines.NewBatchID = lNewBatchID
        oBatchTrackingRoutines.NewBatchName = strNewBatchName
        oBatchTrackingRoutines.BatchDescription = strBatchDesc
        oBatchTrackingRoutines.Priority = lPriority
        oBatchTrackingRoutines.ExpectedPages = lExpectedPages
        oBatchTrackingRoutines.ExpectedDocs = lExpectedDocs
        oBatchTrackingRoutines.PagesPerDocument = lPagesPerDocument
        oBatchTrackingRoutines.SetModule(strModuleUniqueID, strModuleName)
        ImportFromXml(db, strXmlFile, oBatchTrackingRoutines)

        ImportBatchTrackingFromXml = oBatchTrackingRoutines.BatchModuleID

        Cleanup()
        Exit Function
L0:
        HandleError()
    End Function

    ''' <summary>Imports the administration audit statistics (the administrative catalog root) of a remote site.</summary>
    Public Sub ImportStatsAdminAuditFromXml(ByVal db As KdoDatabase, ByVal strXmlFile As String)
        On Error GoTo L0
        Dim oAdminAuditRoutines As New TrackingRoutines
        ImportFromXml(db, strXmlFile, oAdminAuditRoutines)
        Cleanup()
        Exit Sub
L0:
        HandleError()
    End Sub
End Class

Namespace CustomRoutines
    Partial Friend Class TrackingRoutines
        ''' <summary>Names the module that closes the batch, so that no Processes lookup is needed.</summary>
        Friend Sub SetModule(ByVal strModuleUniqueID As String, ByVal strModuleName As String)
            m_strModuleUniqueID = strModuleUniqueID
            m_strModuleName = strModuleName
        End Sub
    End Class
End Namespace
