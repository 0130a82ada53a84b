' Writes the batch held in the shared field m_oBatchCatalogRow to the catalog database and reads
' catalog data back, all through stored procedures. Inserting goes through procInsertBatch and
' editing through procEditBatch_V10. Both build a KcCommand with InitCommand, bind one named
' parameter per row field with the typed Add*Parameter helpers, and execute it; the edit path then
' runs CommitReleasedCounts. The row must be filled before either commit is called. Unique batch
' names are found by querying procDoesBatchNameExist repeatedly and appending a tilde and a
' hexadecimal counter. The Make*Collection helpers drain an opened recordset into a KfxCollection
' of row objects, one per record.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports Galtarix.CaptureDataObjects
Imports Galtarix.IKdoLib

Partial Public Class BatchCatDBClient
    Implements IBatchCatDBClient
    Implements IDisposable



    '================================================================================================
    '=======================================SQL SUPPORT FUNCTIONS====================================
    '================================================================================================


    Private Sub CommitNewBatch()

        ' Every parameter below is added to this command and wrapped in its own Using. Each
        ' wrapper is disposed in reverse order once execution finishes or throws, and the command
        ' itself is disposed last.
        Using oCommand As New KcCommand(InitCommand("procInsertBatch"))

        ' All values come from m_oBatchCatalogRow, and procedure parameters are matched by name.
        ' The widths passed to the string helper are 128 for batch name and scan user, 38 for GUID
        ' and lock fields, 32 for class, station and site names, and 254 or 255 for time-zone
        ' names and progress text.
        With m_oBatchCatalogRow
            Using oParam As New KcParameter(AddIntegerParameter(oCommand, "lExternalBatchID", .ExternalBatchID, CType(0, Galtarix.IKdoLib.ParameterType)))
                Using oParam2 As New KcParameter(AddStringParameter(oCommand, "strBatchName", .BatchName, 128, CType(0, Galtarix.IKdoLib.ParameterType)))
                    Using oParam3 As New KcParameter(AddStringParameter(oCommand, "strClassName", .ClassName, 32, CType(0, Galtarix.IKdoLib.ParameterType)))
                        Using oParam4 As New KcParameter(AddIntegerParameter(oCommand, "lBatchDefID", .BatchDefID, CType(0, Galtarix.IKdoLib.ParameterType)))
                            Using oParam5 As New KcParameter(AddDateParameter(oCommand, "dateCreate", .CreationDate, CType(0, Galtarix.IKdoLib.ParameterType)))
                                Using oParam6 As New KcParameter(AddIntegerParameter(oCommand, "lProcessID", .ProcessID, CType(0, Galtarix.IKdoLib.ParameterType)))
                                    Using oParam7 As New KcParameter(AddIntegerParameter(oCommand, "lState", .State, CType(0, Galtarix.IKdoLib.ParameterType)))
                                        Using oParam8 As New KcParameter(AddIntegerParameter(oCommand, "lPriority", .Priority, CType(0, Galtarix.IKdoLib.ParameterType)))
                                            Using oParam9 As New KcParameter(AddStringParameter(oCommand, "strStationID", .StationID, 32, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                Using OParam9a As New KcParameter(AddBooleanParameter(oCommand, "bContainsErrors", .ContainsErrors, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                    Using oParam10 As New KcParameter(AddStringParameter(oCommand, "strBatchGUID", .BatchGUID, 38, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                        Using oParam11 As New KcParameter(AddIntegerParameter(oCommand, "lCreationTimeZone", .CreationTimeZone, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                            Using oParam12 As New KcParameter(AddStringParameter(oCommand, "strCreationSiteGUID", .CreationSiteGUID, 38, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                Using oParam13 As New KcParameter(AddStringParameter(oCommand, "strCreationSiteName", .CreationSiteName, 32, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                    Using oParam14 As New KcParameter(AddStringParameter(oCommand, "strCreationSiteTZName", .CreationSiteTZName, 254, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                        Using oParam15 As New KcParameter(AddDateParameter(oCommand, "dateReceived", .ReceivedDate, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                            Using oParam16 As New KcParameter(AddIntegerParameter(oCommand, "lReceivedTimeZone", .ReceivedTimeZone, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                                Using oParam17 As New KcParameter(AddStringParameter(oCommand, "strReceivedSiteGUID", .ReceivedSiteGUID, 38, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                                    Using oParam18 As New KcParameter(AddStringParameter(oCommand, "strReceivedSiteName", .ReceivedSiteName, 32, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                                        Using oParam19 As New KcParameter(AddStringParameter(oCommand, "strReceivedSiteTZName", .ReceivedSiteTZName, 254, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                                            Using oParam20 As New KcParameter(AddIntegerParameter(oCommand, "lInternalFlags", .InternalFlags, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                                                ' On insert the validation profile key is bound as a
                                                                                                ' literal 0 rather than read from the row; only the
                                                                                                ' edit procedure sends the row's ValProfileKey.
                                                                                                Using oParam21 As New KcParameter(AddIntegerParameter(oCommand, "lValProfileKey", 0, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                                                    Using oParam22 As New KcParameter(AddStringParameter(oCommand, "strLockID", .LockID, 38, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                                                        Using oParam23 As New KcParameter(AddStringParameter(oCommand, "strNextSiteGUID", .NextSiteGUID, 38, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                                                            Using oParam24 As New KcParameter(AddStringParameter(oCommand, "strNextSiteName", .NextSiteName, 32, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                                                                Using oParam25 As New KcParameter(AddIntegerParameter(oCommand, "lInprogressState", .InProgressState, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                                                                    Using oParam26 As New KcParameter(AddStringParameter(oCommand, "strInProgressString", .InProgressString, 255, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                                                                        Using oParam27 As New KcParameter(AddStringParameter(oCommand, "strScanStationID", .ScanStationID, 32, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                                                                            Using oParam28 As New KcParameter(AddStringParameter(oCommand, "strScanUserID", .ScanUserID, 128, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                                                                                ' Runs the insert once all 29 parameters are
                                                                                                                                ' attached, while every parameter wrapper is still
                                                                                                                                ' in scope. Unlike the edit path, no released counts
                                                                                                                                ' are written afterwards.
                                                                                                                                oCommand.Execute(False)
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
            End Using
        End With

        End Using

    End Sub

    ''' <summary>
    ''' Updates an existing catalog entry from m_oBatchCatalogRow. Only part of the row is sent:
    ''' batch name, class, definition, creation and received site details are not bound here. Page
    ''' and document counts, description, batch type and Reserved01 are sent only by this call.
    ''' </summary>
    Private Sub CommitEditBatch()

        ' Uses the same Using nesting as the insert, so parameter wrappers are disposed in reverse
        ' order and the command last, even when a step throws.
        Using oCommand As New KcCommand(InitCommand("procEditBatch_V10"))

        With m_oBatchCatalogRow
            ' ExternalBatchID goes through the string helper with width 32 here, while the insert
            ' binds it through the integer helper. With Option Strict Off the value is converted
            ' implicitly at the call.
            Using oParam As New KcParameter(AddStringParameter(oCommand, "lExternalBatchID", .ExternalBatchID, 32, CType(0, Galtarix.IKdoLib.ParameterType)))
                Using oParam1 As New KcParameter(AddIntegerParameter(oCommand, "lProcessID", .ProcessID, CType(0, Galtarix.IKdoLib.ParameterType)))
                    Using oParam2 As New KcParameter(AddIntegerParameter(oCommand, "lState", .State, CType(0, Galtarix.IKdoLib.ParameterType)))
                        Using oParam3 As New KcParameter(AddIntegerParameter(oCommand, "lPriority", .Priority, CType(0, Galtarix.IKdoLib.ParameterType)))
                            Using oParam4 As New KcParameter(AddStringParameter(oCommand, "strStationID", .StationID, 32, CType(0, Galtarix.IKdoLib.ParameterType)))
                                Using oParam16 As New KcParameter(AddBooleanParameter(oCommand, "bContainsErrors", .ContainsErrors, CType(0, Galtarix.IKdoLib.ParameterType)))
                                    ' Unlike the insert, the row's own ValProfileKey is sent, so
                                    ' whatever value the row carries is stored.
                                    Using oParam5 As New KcParameter(AddIntegerParameter(oCommand, "lValProfileKey", .ValProfileKey, CType(0, Galtarix.IKdoLib.ParameterType)))
                                        Using oParam6 As New KcParameter(AddStringParameter(oCommand, "strLockID", .LockID, 38, CType(0, Galtarix.IKdoLib.ParameterType)))
                                            Using oParam7 As New KcParameter(AddIntegerParameter(oCommand, "lActualPages", .ActualPages, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                Using oParam8 As New KcParameter(AddIntegerParameter(oCommand, "lActualDocs", .ActualDocs, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                    Using oParam9 As New KcParameter(AddIntegerParameter(oCommand, "lInternalFlags", .InternalFlags, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                        Using oParam10 As New KcParameter(AddStringParameter(oCommand, "strDescription", .Description, 32, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                            Using oParam11 As New KcParameter(AddStringParameter(oCommand, "strNextSiteGUID", .NextSiteGUID, 38, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                Using oParam12 As New KcParameter(AddStringParameter(oCommand, "strNextSiteName", .NextSiteName, 32, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                    Using oParam13 As New KcParameter(AddIntegerParameter(oCommand, "lInprogressState", .InProgressState, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                        Using oParam14 As New KcParameter(AddStringParameter(oCommand, "strInProgressString", .InProgressString, 255, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                            Using oParam15 As New KcParameter(AddIntegerParameter(oCommand, "lBatchType", .BatchType, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                                Using oScanStationParam As New KcParameter(AddStringParameter(oCommand, "strScanStationID", .ScanStationID, 32, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                                    Using oScanUserIDParam As New KcParameter(AddStringParameter(oCommand, "strScanUserID", .ScanUserID, 128, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                                        Using oReserved01Param As New KcParameter(AddIntegerParameter(oCommand, "lReserved01", .Reserved01, CType(0, Galtarix.IKdoLib.ParameterType)))
                                                                                            ' The edit must run before the released counts are
                                                                                            ' written. If Execute throws, control leaves the
                                                                                            ' Using blocks and CommitReleasedCounts is skipped
                                                                                            ' entirely.
                                                                                            oCommand.Execute(False)
                                                                                            ' Runs while all parameter wrappers of the edit
                                                                                            ' command are still in scope, after the batch update
                                                                                            ' has completed.
                                                                                            CommitReleasedCounts()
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
                                End Using
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        End With

        End Using

    End Sub


    ''' <summary>
    ''' Asks procDoesBatchNameExist how many batches use strBatchName and reports whether that count
    ''' is nonzero. Each call costs one database round trip.
    ''' </summary>
    Private Function DoesBatchNameExist(ByVal strBatchName As String) As Boolean
        Dim lBatchCount As Integer = 0


        Using oCommand As New KcCommand(InitCommand("procDoesBatchNameExist"))

            ' The name is bound with the same 128-character width that the insert uses for
            ' strBatchName.
            Using oParam As New KcParameter(AddStringParameter(oCommand, "strBatchName", strBatchName, 128, CType(0, Galtarix.IKdoLib.ParameterType)))

                ' The recordset wrapper is disposed before the parameter and the command.
                ' lBatchCount is captured inside the block so the result survives disposal.
                Using oRecordset As New KcRecordset(oCommand.OpenRecordset())

                    ' Reads BatchCount from the record the recordset is positioned on when opened.
                    lBatchCount = oRecordset.get_FieldValueLong("BatchCount")

                End Using

            End Using
        End Using

        ' Any nonzero count means the name exists. A count above 1, from names already stored more
        ' than once, gives the same answer.
        Return Not (lBatchCount = 0)



    End Function

    ''' <summary>
    ''' Returns strBatchName trimmed if no batch uses it. Otherwise it tries suffixed forms until
    ''' one is unused. Example: with "Batch" and "Batch~0" both taken, the loop tries "Batch~0" and
    ''' then "Batch~1", returning "Batch~1" if it is free. A counter of 10 produces "Batch~A".
    ''' </summary>
    Private Function GetUniqueBatchName(ByVal strBatchName As String) As String
        Dim i As Integer = 0
        ' strRoot never changes, so each new suffix replaces the previous one instead of stacking.
        ' This gives "Batch~1" rather than "Batch~0~1".
        Dim strRoot As String = Trim(strBatchName)
        Dim strName As String = Trim(strBatchName)

        ' The trimmed original is checked first, so an unused name comes back unchanged apart from
        ' trimming. Each pass queries the database once. The loop ends only when a free name is
        ' found.
        Do While DoesBatchNameExist(strName)
            ' Truncating the root to 123 characters leaves room for the tilde and up to four hex
            ' digits inside the 128-character width while i is below 65536. For example, 123 + 1 +
            ' 4 = 128 at i = FFFF.
            strName = Left$(strRoot, 123) & "~" & Hex$(i)
            i = i + 1
        Loop

        Return strName

    End Function

    ''' <summary>
    ''' Consumes the recordset from its current position up to EOF, so the caller's cursor ends past
    ''' the last record. An empty recordset, already at EOF, yields an empty collection.
    ''' </summary>
    Private Function MakeBatchCatalogCollection(ByRef oRecordSet As Galtarix.IKdoLib.IKdoRecordset) As Galtarix.Collection.IKfxCollection
        Dim oColl As New Galtarix.Collection.KfxCollection
        Dim oBCRow As BatchCatalogRow
        Do While Not oRecordSet.EOF
            oBCRow = New BatchCatalogRow
            ' Each record gets a fresh BatchCatalogRow, so no two collection entries share an
            ' object. SetData must run before MoveNext because it reads the record the cursor is
            ' on.
            oBCRow.SetData(oRecordSet, False)
            oColl.Add(oBCRow)
            oRecordSet.MoveNext()
        Loop
        Return oColl
    End Function

    ''' <summary>
    ''' Uses the same drain-to-EOF pattern as MakeBatchCatalogCollection, but builds FunctionRow
    ''' objects, whose SetData takes only the recordset.
    ''' </summary>
    Private Function MakeFunctionCollection(ByRef oRecordSet As Galtarix.IKdoLib.IKdoRecordset) As Galtarix.Collection.IKfxCollection
        Dim oColl As New Galtarix.Collection.KfxCollection
        Dim oFnRow As FunctionRow
        Do While Not oRecordSet.EOF
            oFnRow = New FunctionRow
            ' Fills the new row from the current record before the cursor advances, keeping the
            ' collection in recordset order.
            oFnRow.SetData(oRecordSet)
            oColl.Add(oFnRow)
            oRecordSet.MoveNext()
        Loop
        Return oColl
    End Function

    ''' <summary>
    ''' Applies the same pattern to ProcessRow. The variable name oFnRow is reused from the function
    ''' helper, but here it holds ProcessRow instances.
    ''' </summary>
    Private Function MakeProcessCollection(ByRef oRecordSet As Galtarix.IKdoLib.IKdoRecordset) As Galtarix.Collection.IKfxCollection
        Dim oColl As New Galtarix.Collection.KfxCollection
        Dim oFnRow As ProcessRow
        ' Stops as soon as EOF is reached. Each pass adds exactly one ProcessRow, so the
        ' collection count equals the number of records remaining when the call began.
        Do While Not oRecordSet.EOF
            oFnRow = New ProcessRow
            oFnRow.SetData(oRecordSet)
            oColl.Add(oFnRow)
            oRecordSet.MoveNext()
        Loop
        Return oColl
    End Function


End Class
