' Provides COM-callable upgrade steps for a remote site: moving pre-V6 client settings into the
' database, stamping unsent statistics rows, fetching classes, and copying the AcisRPolling,
' AcisRProperty and AcisRTransfer tables from an old database into a new one. MoveOldACICSetData
' and MarkPendingStats share one KdoDatabase that GetKdoDb opens on first use and Dispose closes
' and releases. The Convert methods work only on the databases the caller passes in, and they let
' errors propagate. Each Convert method runs a delete step against its destination before copying.
' StatsSemaphore wraps a KdoSemaphore to hold a named lock for a station, with retry defaults and
' a release that can be repeated.
Imports System.Runtime.InteropServices

Imports Galtarix.IKdoLib

<ComVisible(True), ProgId("Galtarix.ACIClnt.RemoteSiteUpgrade"), Guid("c653fe89-6fb9-4a4d-a101-6010bf0b72bb"), ClassInterface(ClassInterfaceType.None)>
Partial Public Class RemoteSiteUpgrade
    Implements IRemoteSiteUpgrade
#Region "Constants"
    Const THIS_FILE As String = "RemoteSiteUpgrade"

    ''' <summary>
    ''' Each statement stamps rows whose transfer column is NULL or empty with one fixed GUID,
    ''' leaving rows that already carry a transfer ID unchanged; StatsModuleLaunch uses CompletedTID
    ''' instead of TransferID.
    ''' </summary>
    Private Const cm_strMarkStatsBatch As String = "UPDATE StatsBatch SET TransferID='{00000000-0000-0000-0000-000000000000}' WHERE TransferID IS NULL OR TransferID='';"

    Private Const cm_strMarkStatsBatchModule As String = "UPDATE StatsBatchModule SET TransferID='{00000000-0000-0000-0000-000000000000}' WHERE TransferID IS NULL OR TransferID='';"

    Private Const cm_strMarkStatsFormType As String = "UPDATE StatsFormType SET TransferID='{00000000-0000-0000-0000-000000000000}' WHERE TransferID IS NULL OR TransferID='';"

    Private Const cm_strMarkStatsModuleLaunch As String = "UPDATE StatsModuleLaunch SET CompletedTID='{00000000-0000-0000-0000-000000000000}' WHERE CompletedTID IS NULL OR CompletedTID='';"

#End Region

    ''' <summary>
    ''' Database shared by MoveOldACICSetData and MarkPendingStats. This object owns it, and it is
    ''' released only in Dispose or after a failed open.
    ''' </summary>
    Private m_oKdoDBStat As KdoDatabase

    Public Sub MoveOldACICSetData(ByVal strPath As String, ByVal strStationID As String) Implements IRemoteSiteUpgrade.MoveOldACICSetData

        Try
            ' Reads the older settings from strPath for the given station and writes them back.
            ' GetKdoDb is called twice but hands out the one cached instance as long as opening
            ' succeeds.
            Dim oACISettings As New ACIClientSettings With {.StationID = strStationID}
            oACISettings.ReadPreV6Settings(GetKdoDb, strPath)
            oACISettings.WriteSettings(GetKdoDb, Nothing)
        Catch ex As Exception

            ACIErrorString.LogError(Err.Number, 0, 0,
                      "RemoteSiteUpgrade.MoveOldACICSetData", Erl, Err.Description, True)

        End Try

    End Sub

    Public Function MarkPendingStats() As Integer Implements IRemoteSiteUpgrade.MarkPendingStats

        Dim lRowsAffected As Integer = 0

        Try
            ' The four counts are added, e.g. 3, 0, 2 and 5 affected rows return 10. If a
            ' statement throws, the error is logged and the total from the statements before it is
            ' returned.
            lRowsAffected = GetKdoDb.Execute(cm_strMarkStatsBatch, True)
            lRowsAffected += GetKdoDb.Execute(cm_strMarkStatsBatchModule, True)
            lRowsAffected += GetKdoDb.Execute(cm_strMarkStatsFormType, True)
            lRowsAffected += GetKdoDb.Execute(cm_strMarkStatsModuleLaunch, True)
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, 0, 0,
                       "RemoteSiteUpgrade.MarkPendingStats", Erl, Err.Description, True)

        End Try

        Return lRowsAffected

    End Function
    Public Function DownloadClass() As String Implements IRemoteSiteUpgrade.DownloadClass
        Try
            Using cl As Client = New Client
                cl.GetClasses()
            End Using
            Return ""

        Catch ex As Exception
            ' Failures are reported as text rather than thrown: Err.Number 5 with description "X"
            ' returns "(5) X", and an empty string means success.
            Return "(" & Err.Number & ") " & Err.Description
        End Try
    End Function

    Private Function GetKdoDb() As KdoDatabase

        Try
            ' Created once and reopened on any later call that finds it closed, so callers get an
            ' open database or, after a failure, Nothing.
            If m_oKdoDBStat Is Nothing Then
                m_oKdoDBStat = New KdoDatabase
                m_oKdoDBStat.ActivatePassword = "YOUR_KDO_ACTIVATION_PASSWORD"
            End If

            If Not m_oKdoDBStat.IsOpen Then
                m_oKdoDBStat.Open()
            End If
        Catch ex As Exception
            ' On failure the object is closed if it is open, its COM reference is released and the
            ' field is cleared. The next call therefore starts from scratch, and this call returns
            ' Nothing after logging.
            If Not (m_oKdoDBStat Is Nothing) Then
                If (m_oKdoDBStat.IsOpen) Then
                    m_oKdoDBStat.Close()
                End If

                ACIServer.ACIGlobal.ReleaseComObject(m_oKdoDBStat)
                m_oKdoDBStat = Nothing
            End If

            ACIErrorString.LogError(Err.Number, 0, 0,
                                    "RemoteSiteUpgrade.GetKdoDb", Erl, Err.Description, True)
        End Try

        Return m_oKdoDBStat

    End Function


    Public Sub ConvertAcisRPolling(ByVal oKdoDbSrouce As KdoDatabase, ByVal oKdoDbDest As KdoDatabase) Implements IRemoteSiteUpgrade.ConvertAcisRPolling

        Dim lReadField As Integer
        Dim lFieldCount As Integer

        'Clear old data in AcisRPolling table
        oKdoDbDest.Execute("DELETE FROM AcisRPolling", False)

        Dim oRsDstAcisRPolling As KdoRecordset = oKdoDbDest.OpenTableForInsert("AcisRPolling")
        Using New Galtarix.DBCopy.KcRecordset(oRsDstAcisRPolling)
            Dim oRsSrcAcisRPolling As KdoRecordset = oKdoDbSrouce.OpenTable("AcisRPolling")
            Using New Galtarix.DBCopy.KcRecordset(oRsSrcAcisRPolling)
                ' There is no exception handling here. A failure partway leaves the destination
                ' with the rows copied so far and propagates to the caller.
                While (Not (oRsSrcAcisRPolling.EOF))
                    oRsDstAcisRPolling.AddNew()
                    ' Fields are copied by ordinal position using the source schema's field count,
                    ' so the destination table needs the same column order and at least as many
                    ' columns.
                    lFieldCount = oKdoDbSrouce.Schema.Table("AcisRPolling").FieldCount
                    For lReadField = 0 To lFieldCount - 1
                        oRsDstAcisRPolling.FieldValue(lReadField) = oRsSrcAcisRPolling.FieldValue(lReadField)
                    Next
                    oRsDstAcisRPolling.Update()


                    oRsSrcAcisRPolling.MoveNext()
                End While
            End Using
        End Using
        
    End Sub

    Public Sub ConvertAcisRProperty(ByVal oKdoDbSrouce As KdoDatabase, ByVal oKdoDbDest As KdoDatabase) Implements IRemoteSiteUpgrade.ConvertAcisRProperty

        Dim lReadField As Integer
        Dim lFieldCount As Integer
      
        ' Clear AcisRProperty
        Dim oCmd As KdoCommand = oKdoDbDest.GetNewCommand("procDeleteAcisRProperty", Galtarix.IKdoLib.CommandType.kdoProcedure)
        Using New Galtarix.DBCopy.KcCommand(oCmd)
            oCmd.Execute(False)
        End Using

        ' Also clears alternate sites; this command is created without the procedure command type
        ' passed above.
        oCmd = oKdoDbDest.GetNewCommand("procDeleteAcisRAlternateSites")
        Using New Galtarix.DBCopy.KcCommand(oCmd)
            oCmd.Execute(False)
        End Using

        Dim oRsDstAcisRProperty As KdoRecordset
        ' Verify presence of old style Central values
        Dim strCentralSiteGUID As String = ""
        Dim strCentralURL As String = ""
        Dim strCentralSiteName As String = ""
        Dim oRsSrcAcisRProperty As KdoRecordset = oKdoDbSrouce.OpenTable("AcisRProperty")
        Using New Galtarix.DBCopy.KcRecordset(oRsSrcAcisRProperty)
            ' The first pass only records the three old-style central values. If a name appears
            ' more than once, the last row wins.
            Do While Not (oRsSrcAcisRProperty.EOF())
                If oRsSrcAcisRProperty.FieldValueString("Name") = "CentralSiteGUID" Then
                    strCentralSiteGUID = oRsSrcAcisRProperty.FieldValueString("Value")
                ElseIf oRsSrcAcisRProperty.FieldValueString("Name") = "CentralURL" Then
                    strCentralURL = oRsSrcAcisRProperty.FieldValueString("Value")
                ElseIf oRsSrcAcisRProperty.FieldValueString("Name") = "CentralSiteName" Then
                    strCentralSiteName = oRsSrcAcisRProperty.FieldValueString("Value")
                End If
                oRsSrcAcisRProperty.MoveNext()
            Loop
        End Using

        Dim selfacisr As New AcisRProperties

            ' Copy entries into new AcisRProperty table
            oRsSrcAcisRProperty = oKdoDbSrouce.OpenTable("AcisRProperty")
            ' A second pass reopens the table because the first pass left the recordset at EOF.
            ' This pass copies every row unchanged by field ordinal.
            Using New Galtarix.DBCopy.KcRecordset(oRsSrcAcisRProperty)
                oRsDstAcisRProperty = oKdoDbDest.OpenTableForInsert("AcisRProperty")

                Using New Galtarix.DBCopy.KcRecordset(oRsDstAcisRProperty)
                    While (Not (oRsSrcAcisRProperty.EOF))
                        oRsDstAcisRProperty.AddNew()
                        lFieldCount = oKdoDbSrouce.Schema.Table("AcisRProperty").FieldCount
                        For lReadField = 0 To lFieldCount - 1
                            oRsDstAcisRProperty.FieldValue(lReadField) = oRsSrcAcisRProperty.FieldValue(lReadField)
                        Next
                        oRsDstAcisRProperty.Update()

                        oRsSrcAcisRProperty.MoveNext()
                    End While
                End Using
            End Using

        ' Modify AcisRProperty table if old style Central values are detected
        If (Len(strCentralSiteGUID) > 0 And Len(strCentralURL) > 0 And Len(strCentralSiteName) > 0) Then
            ' Add new entry into AcisRCentralSite table
            oCmd = oKdoDbDest.GetNewCommand("procAddAcisRCentralSite", Galtarix.IKdoLib.CommandType.kdoProcedure)
            ' A central site row is added only when all three old values were non-empty. The
            ' values sent are read back from the destination through AcisRProperties after the
            ' copy; the strings found above only decide whether this runs. bPrimarySite is fixed
            ' at 1, the credential fields are empty and the priority is 0.
            Using New Galtarix.DBCopy.KcCommand(oCmd)
                Dim oParam As KdoParameter = oCmd.AddParameter("strSiteGUID", selfacisr.CentralSiteGUID(oKdoDbDest), 38)
                Using New Galtarix.DBCopy.KcParameter(oParam)
                oParam = oCmd.AddParameter("strSiteURL", selfacisr.CentralURL(oKdoDbDest), 255)
                Using New Galtarix.DBCopy.KcParameter(oParam)
                oParam = oCmd.AddParameter("strSiteName", selfacisr.CentralSiteName(oKdoDbDest), 38)
                Using New Galtarix.DBCopy.KcParameter(oParam)
                oParam = oCmd.AddParameter("strLocalizationID", selfacisr.CentralSiteLocalizationID(oKdoDbDest), 38)
                Using New Galtarix.DBCopy.KcParameter(oParam)
                oParam = oCmd.AddParameter("strDecimalSymbol", selfacisr.CentralSiteDecimalSymbol(oKdoDbDest), 10)
                Using New Galtarix.DBCopy.KcParameter(oParam)
                oParam = oCmd.AddParameter("strDateFormat", selfacisr.CentralSiteDateFormat(oKdoDbDest), 12)
                Using New Galtarix.DBCopy.KcParameter(oParam)
                oParam = oCmd.AddParameter("strTimeFormat", selfacisr.CentralSiteTimeFormat(oKdoDbDest), 12)
                Using New Galtarix.DBCopy.KcParameter(oParam)
                oParam = oCmd.AddParameter("nBatchUploadOption", selfacisr.BatchUploadOption(oKdoDbDest), 0)
                Using New Galtarix.DBCopy.KcParameter(oParam)
                oParam = oCmd.AddParameter("bPrimarySite", 1, 0)
                Using New Galtarix.DBCopy.KcParameter(oParam)
                oParam = oCmd.AddParameter("strUserID", "", 255)
                Using New Galtarix.DBCopy.KcParameter(oParam)
                oParam = oCmd.AddParameter("strPassword", "", 255)
                Using New Galtarix.DBCopy.KcParameter(oParam)
                oParam = oCmd.AddParameter("strDomain", "", 255)
                Using New Galtarix.DBCopy.KcParameter(oParam)
                oParam = oCmd.AddParameter("nPriority", 0, 0)
                Using New Galtarix.DBCopy.KcParameter(oParam)

                    ' Execute runs inside all the nested Using blocks, so every parameter wrapper
                    ' is still in scope. They are disposed in reverse order afterwards.
                    oCmd.Execute(False)
                End Using
                End Using
                End Using
                End Using
                End Using
                End Using
                End Using
                End Using
                End Using
                End Using
                End Using
                End Using
                End Using
            End Using
            oCmd = Nothing

            ' Once the central site row exists, the destination's CentralURL is cleared; this
            ' happens only in the old-style case.
            selfacisr.CentralURL(oKdoDbDest) = ""
        End If

    End Sub

    Public Sub ConvertAcisRTransfer(ByVal oKdoDbSrouce As KdoDatabase, ByVal oKdoDbDest As KdoDatabase, ByVal lOldKCVersionNum As Integer) Implements IRemoteSiteUpgrade.ConvertAcisRTransfer

        Dim oRsDstAcisRTransfer As KdoRecordset
        Dim oRsSrcAcisRTransfer As KdoRecordset

        '   Clear old data in AcisRTransfer
        oKdoDbDest.Execute("DELETE FROM AcisRTransfer", False)

        oRsDstAcisRTransfer = oKdoDbDest.OpenTableForInsert("AcisRTransfer")
        Using New Galtarix.DBCopy.KcRecordset(oRsDstAcisRTransfer)

            oRsSrcAcisRTransfer = oKdoDbSrouce.OpenTable("AcisRTransfer")
            Using New Galtarix.DBCopy.KcRecordset(oRsSrcAcisRTransfer)

                Dim selfacisr As New AcisRProperties
                ' Read once from the destination before the loop and used for every row from
                ' versions up to 9. Its value depends on what the destination holds when this
                ' method is called.
                Dim strCentralSiteGUID As String = selfacisr.CentralSiteGUID(oKdoDbDest)
                While Not (oRsSrcAcisRTransfer.EOF)
                    oRsDstAcisRTransfer.AddNew()
                    oRsDstAcisRTransfer.FieldValue("TID") = oRsSrcAcisRTransfer.FieldValue("TID")
                    oRsDstAcisRTransfer.FieldValue("TransferType") = oRsSrcAcisRTransfer.FieldValue("TransferType")
                    oRsDstAcisRTransfer.FieldValue("CacheNumber") = oRsSrcAcisRTransfer.FieldValue("CacheNumber")


                    ' Below version 8 the source's Completed field feeds Uploaded, and
                    ' BatchComplete and RemoteSiteExternalBatchID stay unset. From version 8 on,
                    ' all three are copied directly.
                    If (lOldKCVersionNum < 8) Then
                        oRsDstAcisRTransfer.FieldValue("Uploaded") = oRsSrcAcisRTransfer.FieldValue("Completed")
                    Else
                        oRsDstAcisRTransfer.FieldValue("Uploaded") = oRsSrcAcisRTransfer.FieldValue("Uploaded")
                        oRsDstAcisRTransfer.FieldValue("BatchComplete") = oRsSrcAcisRTransfer.FieldValue("BatchComplete")
                        oRsDstAcisRTransfer.FieldValue("RemoteSiteExternalBatchID") = oRsSrcAcisRTransfer.FieldValue("RemoteSiteExternalBatchID")

                    End If


                    ' Example: version 7 takes Completed and the destination GUID; 8 or 9 copy the
                    ' three status fields but still take the destination GUID; 10 and above copy
                    ' everything from the source.
                    If (lOldKCVersionNum > 9) Then

                        oRsDstAcisRTransfer.FieldValue("CentralSiteGUID") = oRsSrcAcisRTransfer.FieldValue("CentralSiteGUID")
                    Else
                        oRsDstAcisRTransfer.FieldValue("CentralSiteGUID") = strCentralSiteGUID
                    End If

                    oRsDstAcisRTransfer.Update()
                    oRsSrcAcisRTransfer.MoveNext()
                End While
            End Using
        End Using
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean = False ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Cleanup runs only on the first call, and later calls just set the flag again. The shared
        ' database is closed if it is open and its COM reference released.
        If Not Me.disposedValue Then
            If disposing Then
                If Not (m_oKdoDBStat Is Nothing) Then
                    If (m_oKdoDBStat.IsOpen) Then
                        m_oKdoDBStat.Close()
                    End If

                    ACIServer.ACIGlobal.ReleaseComObject(m_oKdoDBStat)
                    m_oKdoDBStat = Nothing
                End If
            End If

        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region

End Class
#Region "StatsSemaphore"
''' <summary>
''' Holds one KdoSemaphore reference in m_oKdoSemaphore. Relinquish releases it and clears the
''' field, and Dispose calls Relinquish.
''' </summary>
Friend Class StatsSemaphore
    Implements IDisposable
    Private Const THIS_FILE As String = "StatsSemaphore"

    ''' <summary>
    ''' Defaults used when Seize receives a retry count or delay of zero or less; otherwise the
    ''' caller's values pass through unchanged.
    ''' </summary>
    Private Const cm_lRetryCount As Integer = 10
    Private Const cm_lRetryDelay As Integer = 1000
    Private m_oKdoSemaphore As KdoSemaphore
    Private m_strStationID As String

    Public Sub Seize(ByVal oKdoDb As KdoDatabase, ByVal eLockType As StatsSemaphore.LockTypeEnum, ByVal strStationID As String,
                     Optional ByVal strLockTypeAdditionalInfo As String = "", Optional ByVal nRetryCount As Integer = 0, Optional ByVal nRetryDelay As Integer = 0)

        ' CStr of an enum yields its numeric value, and any extra text is appended directly, e.g.
        ' TIDCleanup with "A" gives the lock name "5A".
        Dim strLockType As String = CStr(eLockType)
        If (Not (String.IsNullOrEmpty(strLockTypeAdditionalInfo))) Then
            strLockType &= strLockTypeAdditionalInfo
        End If

        m_oKdoSemaphore = New KdoSemaphore
        m_oKdoSemaphore.Create(oKdoDb, SemaphoreType.kdoSemaphoreOther, strLockType, strStationID)
        ' SeizeNoThrow depends on this call throwing to detect a lock that could not be taken.
        m_oKdoSemaphore.Seize(True, If(nRetryCount > 0, nRetryCount, cm_lRetryCount), If(nRetryDelay > 0, nRetryDelay, cm_lRetryDelay))

    End Sub
    Public Function SeizeNoThrow(ByVal oKdoDb As KdoDatabase, ByVal eLockType As StatsSemaphore.LockTypeEnum, ByVal strStationID As String,
                     Optional ByVal strLockTypeAdditionalInfo As String = "", Optional ByVal nRetryCount As Integer = 0, Optional ByVal nRetryDelay As Integer = 0) As Boolean

        Try
            Me.Seize(oKdoDb, eLockType, strStationID, strLockTypeAdditionalInfo, nRetryCount, nRetryDelay)

            Return True
        Catch ex As Exception
            ' Releases a semaphore that was created but not seized, so the object is ready for
            ' another attempt.
            Me.Relinquish()

            Return False
        End Try
    End Function

    Public Function IsSeized() As Boolean

        ' False when no semaphore has been created or after Relinquish cleared it.
        Return If(m_oKdoSemaphore Is Nothing, False, m_oKdoSemaphore.IsSeized)

    End Function

    Public Sub Relinquish()

        ' Errors while releasing are swallowed, so Dispose and the failure path of SeizeNoThrow do
        ' not see them. Clearing the field makes repeated calls do nothing.
        Try
            If Not (m_oKdoSemaphore Is Nothing) Then
                If (m_oKdoSemaphore.IsSeized) Then
                    m_oKdoSemaphore.Relinquish()
                End If

                ACIServer.ACIGlobal.ReleaseComObject(m_oKdoSemaphore)
                m_oKdoSemaphore = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "IDisposable Support"

    ''' <summary>
    ''' Values run from 1 to 7, and their numbers, not their names, start the lock name built in
    ''' Seize.
    ''' </summary>
    Public Enum LockTypeEnum
        DeletedBatchStats = 1
        ModuleLaunchStats
        IncompletedDelBatchStats
        IncompletedMLStats
        TIDCleanup
        StatsAdminAudit
        IncompletedStatAdminAudit
    End Enum

    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
            ' Relinquish runs whether or not disposing is True, but only on the first call.
            Me.Relinquish()
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region
End Class
#End Region
