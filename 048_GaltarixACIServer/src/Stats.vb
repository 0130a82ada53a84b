' Moves statistics into the stats database. Each import method gets an XML converter from
' GetNewConverter and writes through it inside one transaction per call: batch tracking, deleted
' batches, module launches, admin audits and old tracking files. The transaction is committed on
' success and rolled back on an exception. Batch imports also read per-form-type document and page
' counts from table functions on the batch database, and add StatsFormType rows under the batch
' module ID the converter returns. DeleteBatchStats removes a batch's rows from three stats
' tables. Every public method logs errors through LogError instead of rethrowing, and closes and
' releases the databases it opened in Finally.
Option Strict Off
Option Explicit On

Imports Galtarix.IKdoLib
Friend Class Stats
	
	Private Const THIS_FILE As String = "clsStats"
	
	''' <summary>
	''' Imports one batch's tracking record and then its per-form-type rows. The four table-function
	''' recordsets are opened on the caller's batch database first, and that database is left open
	''' for the caller. Process UniqueID and Name are looked up when a process ID is given. The
	''' converter writes the batch record and returns a batch module ID string, which drives
	''' AddAllFormTypeRecords. Everything written to the stats database shares a single transaction.
	''' </summary>
	Public Sub ImportBatchStats(ByVal dtmEndDateTime As Date, ByVal lProcessID As Integer, ByVal lState As Integer, ByVal strBatchDesc As String, ByVal lPriority As Integer, ByVal lExpectedPages As Integer, ByVal lExpectedDocs As Integer, ByVal lPagesPerDocument As Integer, ByVal lErrorCode As Integer, ByVal strErrorText As String, ByVal lNewBatchID As Integer, _
    ByVal strNewBatchName As String, ByVal strFilename As String, ByRef oBatchDatabase As IKdoLib.KdoDatabase)

        Dim oXmlConverter As Galtarix.DBCopy.AcisDbXmlConverter
        Dim oStatsDatabase As IKdoLib.KdoDatabase = Nothing
        Dim strNewStatsRecords As String
        Dim oConnection As IKdoLib.KdoDatabase = Nothing
        Dim strUniqueID As String = ""
        Dim strName As String = ""

        Try

            Dim oConnTempFUUID As IKdoLib.KdoRecordset = Nothing
            Dim oRsDocStats As IKdoLib.KdoRecordset
            Dim oRsPageStats As IKdoLib.KdoRecordset
            Dim oRsNames As IKdoLib.KdoRecordset
            Dim oRsLoosePageStats As IKdoLib.KdoRecordset
            Dim oDocumentStatsCommand As IKdoLib.KdoCommand
            Dim oDocumentPageStatsCommand As IKdoLib.KdoCommand
            Dim oFormAndDocNamesCommand As IKdoLib.KdoCommand
            Dim oLoosePageStatsCommand As IKdoLib.KdoCommand

            ' Each command and its recordset sits in a KcCommand/KcRecordset Using block, so they
            ' are disposed in reverse order when the blocks end, whether the code finishes or
            ' throws.
            oDocumentStatsCommand = oBatchDatabase.GetNewCommand("funcDocumentStats", IKdoLib.CommandType.kCMDTypeTable)
            Using oRsDocStatsCommand As New DBCopy.KcCommand(oDocumentStatsCommand)
                oRsDocStats = oBatchDatabase.OpenCommandRecordset(oDocumentStatsCommand)
                Using oRsDocStatsRecordset As New DBCopy.KcRecordset(oRsDocStats)

                oDocumentPageStatsCommand = oBatchDatabase.GetNewCommand("funcDocumentPageStats", IKdoLib.CommandType.kCMDTypeTable)
                Using oRsPageStatsCommand As New DBCopy.KcCommand(oDocumentPageStatsCommand)
                    oRsPageStats = oBatchDatabase.OpenCommandRecordset(oDocumentPageStatsCommand)
                    Using oRsPageStatsRecordset As New DBCopy.KcRecordset(oRsPageStats)

                    oFormAndDocNamesCommand = oBatchDatabase.GetNewCommand("funcFormAndDocNames", IKdoLib.CommandType.kCMDTypeTable)
                    Using oRsFormAndDocNamesCommand As New DBCopy.KcCommand(oFormAndDocNamesCommand)
                        ' The oRsNames recordset gets its KcRecordset wrapper only later, around
                        ' the AddAllFormTypeRecords call, after the converter block has ended.
                        oRsNames = oBatchDatabase.OpenCommandRecordset(oFormAndDocNamesCommand)

                        oLoosePageStatsCommand = oBatchDatabase.GetNewCommand("funcLoosePageStats", IKdoLib.CommandType.kCMDTypeTable)
                        Using oRsLoosePageStatsCommand As New DBCopy.KcCommand(oLoosePageStatsCommand)
                            oRsLoosePageStats = oBatchDatabase.OpenCommandRecordset(oLoosePageStatsCommand)
                            Using oRsLoosePageStatsRecordset As New DBCopy.KcRecordset(oRsLoosePageStats)

                            oXmlConverter = GetNewConverter()

                            Using oXmlConverter

                                ' A process ID of 0 skips the lookup and opens no system
                                ' connection. UniqueID and Name then reach the converter as empty
                                ' strings.
                                If (lProcessID <> 0) Then
                                    oConnection = OpenSystemDatabase()

                                    ' lProcessID is an Integer, so the concatenation yields a
                                    ' plain number; for example, 12 gives "...WHERE ProcessID=12".
                                    oConnTempFUUID = oConnection.OpenRecordset("SELECT UniqueID, Name FROM PROCESSES WHERE ProcessID=" & lProcessID.ToString)

                                    ' With no matching process row both values stay empty and the
                                    ' import still goes ahead.
                                    If (Not oConnTempFUUID.EOF) Then
                                        strUniqueID = oConnTempFUUID.FieldValueString("UniqueID")
                                        strName = oConnTempFUUID.FieldValueString("Name")
                                    End If
                                    ' Only the recordset is closed here; the system connection is
                                    ' closed and released in Finally.
                                    oConnTempFUUID.Close()
                                End If

                                ' The transaction starts before the converter writes, so the batch
                                ' record and the form-type rows added below commit or roll back
                                ' together.
                                oStatsDatabase = OpenStatsDatabase()
                                oStatsDatabase.BeginTransaction()
                                oStatsDatabase.UpdateOnlyOnce()

                                'Import a batch record into the batch table
                                strNewStatsRecords = oXmlConverter.ImportBatchTrackingFromXml(dtmEndDateTime, lProcessID, lState, strBatchDesc, lPriority, lExpectedPages, lExpectedDocs, lPagesPerDocument, lErrorCode, strErrorText, lNewBatchID, strNewBatchName, oStatsDatabase, strFilename, strUniqueID, strName)
                            End Using
                            Using oRsNamesRecordset As New DBCopy.KcRecordset(oRsNames)
                                ' An empty return means the converter produced no batch module ID,
                                ' so no form-type rows are written. Otherwise the string is stored
                                ' as BatchModuleID on every StatsFormType row added.
                                If (Len(strNewStatsRecords) <> 0) Then AddAllFormTypeRecords(oStatsDatabase, strNewStatsRecords, oRsDocStats, oRsPageStats, oRsNames, oRsLoosePageStats)
                            End Using
                            End Using
                        End Using
                    End Using
                    End Using
                End Using
                End Using
            End Using
            ' Commit runs only after every Using block has disposed its command or recordset.
            ' Because AddAllFormTypeRecords logs and swallows its own errors, a failed form-type
            ' row does not stop the batch record from being committed.
            oStatsDatabase.CommitTransaction()
			
		Catch excep As Exception
			
			' oStatsDatabase is still Nothing if the failure came before OpenStatsDatabase, for
			' example while opening the batch recordsets. IsInTransaction prevents a rollback call
			' when no transaction was started.
			If Not IsNothing(oStatsDatabase) Then
				If (oStatsDatabase.IsInTransaction) Then oStatsDatabase.RollbackTransaction()
			End If
			
			' Err is filled from the caught exception. The logged source is the error's own
			' source, if any, joined by ";" to this method's label. The error is logged rather
			' than rethrown, so the caller sees no failure.
			Dim lErrNumber As Integer = Err.Number
			Dim strErrDescription As String = Err.Description
			Dim strErrSource As String = "clsStats.ImportBatchStats (" & Erl() & ")"
			If Len(Err.Source) > 0 Then strErrSource = Err.Source & ";" & strErrSource
			LogError(lErrNumber, 0, 0, strErrSource, Erl(), strErrDescription, True)
			
		Finally

            ' Close and release happen only when the database is open. The IsComObject check keeps
            ' ReleaseComObject, which throws for a non-COM object, from running on a managed
            ' instance.
            If Not (IsNothing(oStatsDatabase)) Then
                If oStatsDatabase.IsOpen Then
			        oStatsDatabase.Close()
                    If System.Runtime.InteropServices.Marshal.IsComObject(oStatsDatabase) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oStatsDatabase)
                End If
		    End If

            ' This connection exists only when lProcessID was nonzero and OpenSystemDatabase
            ' succeeded.
            If Not (IsNothing(oConnection)) Then
                If oConnection.IsOpen Then
                    oConnection.Close()
                    If System.Runtime.InteropServices.Marshal.IsComObject(oConnection) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oConnection)
                End If
            End If

        End Try
		
	End Sub
	
	''' <summary>
	''' Records a deleted batch by passing the current time, the batch ID and the file, with every
	''' other tracking field zero or empty. The converter's return value is ignored, so no form-type
	''' rows are added.
	''' </summary>
	Public Sub ImportDeletedBatchStats(ByRef lNewBatchID As Integer, ByRef strFilename As String)

        Dim oXmlConverter As DBCopy.AcisDbXmlConverter
		Dim oStatsDatabase As IKdoLib.KdoDatabase = Nothing
		
		Try
			
            oXmlConverter = GetNewConverter()

            Using oXmlConverter
                oStatsDatabase = OpenStatsDatabase()
                oStatsDatabase.BeginTransaction()
                oStatsDatabase.UpdateOnlyOnce()

                oXmlConverter.ImportBatchTrackingFromXml(Now, 0, 0, "", 0, 0, 0, 0, 0, "", lNewBatchID, "", oStatsDatabase, strFilename, "", "")
            End Using
            ' Commit happens after the converter is disposed. A failure during disposal lands in
            ' Catch with the transaction still open, and it is rolled back there.
            oStatsDatabase.CommitTransaction()
			
		Catch excep As Exception
			If Not IsNothing(oStatsDatabase) Then
				If (oStatsDatabase.IsInTransaction) Then oStatsDatabase.RollbackTransaction()
			End If
			
			Dim lErrNumber As Integer = Err.Number
			Dim strErrDescription As String = Err.Description
			Dim strErrSource As String = "clsStats.ImportDeletedBatchStats (" & Erl() & ")"
			If Len(Err.Source) > 0 Then strErrSource = Err.Source & ";" & strErrSource
			LogError(lErrNumber, 0, 0, strErrSource, Erl(), strErrDescription, True)
			
		Finally

            If Not (IsNothing(oStatsDatabase)) Then
                If oStatsDatabase.IsOpen Then
				    oStatsDatabase.Close()
                    If System.Runtime.InteropServices.Marshal.IsComObject(oStatsDatabase) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oStatsDatabase)
                End If
		    End If

        End Try
		
	End Sub
	
	''' <summary>
	''' Imports one module-launch tracking XML file in its own transaction. Unlike the batch
	''' imports, the commit happens inside the converter's Using block, before the converter is
	''' disposed.
	''' </summary>
	Public Sub ImportModuleLaunchStats(ByRef strFilename As String)

        Dim oXmlConverter As Galtarix.DBCopy.AcisDbXmlConverter
        Dim oStatsDatabase As IKdoLib.KdoDatabase = Nothing
		Try
			
            oXmlConverter = GetNewConverter()

            Using oXmlConverter

                oStatsDatabase = OpenStatsDatabase()
                oStatsDatabase.BeginTransaction()
                oStatsDatabase.UpdateOnlyOnce()

                oXmlConverter.ImportMLTrackingFromXml(oStatsDatabase, strFilename)
                oStatsDatabase.CommitTransaction()
            End Using
			
		Catch excep As Exception
			
			
			If Not IsNothing(oStatsDatabase) Then
				If (oStatsDatabase.IsInTransaction) Then oStatsDatabase.RollbackTransaction()
			End If
			
			Dim lErrNumber As Integer = Err.Number
			Dim strErrDescription As String = Err.Description
			Dim strErrSource As String = "clsStats.ImportModuleLaunchStats (" & Erl() & ")"
			If Len(Err.Source) > 0 Then strErrSource = Err.Source & ";" & strErrSource
			LogError(lErrNumber, 0, 0, strErrSource, Erl(), strErrDescription, True)
			
		Finally

            If Not (IsNothing(oStatsDatabase)) Then
                If oStatsDatabase.IsOpen Then
				    oStatsDatabase.Close()
                    If System.Runtime.InteropServices.Marshal.IsComObject(oStatsDatabase) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oStatsDatabase)
                End If
		    End If

        End Try
		
	End Sub

    ''' <summary>
    ''' Imports one admin-audit XML file in its own transaction, with the same commit-inside-Using
    ''' order as ImportModuleLaunchStats.
    ''' </summary>
    Public Sub ImportStatsAdminAudit(ByRef strFilename As String)

        Dim oXmlConverter As Galtarix.DBCopy.AcisDbXmlConverter
        Dim oStatsDatabase As IKdoLib.KdoDatabase = Nothing

        Try

            oXmlConverter = GetNewConverter()

            Using oXmlConverter

                oStatsDatabase = OpenStatsDatabase()
                oStatsDatabase.BeginTransaction()
                oStatsDatabase.UpdateOnlyOnce()

                oXmlConverter.ImportStatsAdminAuditFromXml(oStatsDatabase, strFilename)
                oStatsDatabase.CommitTransaction()
            End Using

        Catch excep As Exception


            If Not IsNothing(oStatsDatabase) Then
                If (oStatsDatabase.IsInTransaction) Then oStatsDatabase.RollbackTransaction()
            End If

            Dim lErrNumber As Integer = Err.Number
            Dim strErrDescription As String = Err.Description
            Dim strErrSource As String = "clsStats.ImportStatsAdminAudit (" & Erl() & ")"
            If Len(Err.Source) > 0 Then strErrSource = Err.Source & ";" & strErrSource
            LogError(lErrNumber, 0, 0, strErrSource, Erl(), strErrDescription, True)

        Finally

            If Not (IsNothing(oStatsDatabase)) Then
                If oStatsDatabase.IsOpen Then
                    oStatsDatabase.Close()
                    If System.Runtime.InteropServices.Marshal.IsComObject(oStatsDatabase) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oStatsDatabase)
                End If
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Removes all statistics stored for one external batch ID, in one transaction.
    ''' </summary>
    Public Sub DeleteBatchStats(ByRef lBatchID As Integer)
		Dim oStatsDatabase As IKdoLib.KdoDatabase = Nothing
		Dim strSQL As String
		
		Try
			
			oStatsDatabase = OpenStatsDatabase()
			oStatsDatabase.BeginTransaction()
			
			'Delete any form type stats
			strSQL = "DELETE FROM StatsFormType WHERE BatchModuleID IN (SELECT BatchModuleID FROM StatsBatchModule WHERE ExternalBatchID=%s)"
			' The Integer is converted to text implicitly under Option Strict Off; for example, 42
			' yields "...WHERE ExternalBatchID=42)". This delete must run before the
			' StatsBatchModule rows are removed, because its subquery finds the module IDs in that
			' table.
			oStatsDatabase.Execute(Replace(strSQL, "%s", lBatchID), False)
			
			'Delete any batch module stats
			strSQL = "DELETE FROM StatsBatchModule WHERE ExternalBatchID=%s"
			' Module rows are removed next and batch rows last, so the child rows are gone before
			' their parents.
			oStatsDatabase.Execute(Replace(strSQL, "%s", lBatchID), False)
			
			'Delete any batch stats
			strSQL = "DELETE FROM StatsBatch WHERE ExternalBatchID=%s"
			oStatsDatabase.Execute(Replace(strSQL, "%s", lBatchID), False)
			
			' All three deletes commit together; if any one throws, the Catch rolls back the
			' others.
			oStatsDatabase.CommitTransaction()
			
		Catch excep As Exception
			
			If Not IsNothing(oStatsDatabase) Then
				If (oStatsDatabase.IsInTransaction) Then oStatsDatabase.RollbackTransaction()
			End If
			
			Dim lErrNumber As Integer = Err.Number
			Dim strErrDescription As String = Err.Description
			Dim strErrSource As String = "clsStats.DeleteBatchStats (" & Erl() & ")"
			If Len(Err.Source) > 0 Then strErrSource = Err.Source & ";" & strErrSource
			LogError(lErrNumber, 0, 0, strErrSource, Erl(), strErrDescription, True)
			
		Finally
			
			If Not IsNothing(oStatsDatabase) Then
				If oStatsDatabase.IsOpen Then
					oStatsDatabase.Close()
					If System.Runtime.InteropServices.Marshal.IsComObject(oStatsDatabase) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oStatsDatabase)
				End If
			End If
			
		End Try
		
	End Sub
	
	''' <summary>
	''' Imports every Track*.xml file in the upload folder as old-format tracking, tagged with
	''' strTID and lSiteID. All files share one transaction, so any file whose import throws rolls
	''' back the whole folder.
	''' </summary>
	Public Sub ImportV5Stats(ByVal strTID As String, ByVal lSiteID As Integer, ByVal strUploadFolder As String)

        Dim oXmlConverter As DBCopy.AcisDbXmlConverter
		Dim i As Integer
		Dim oStatsDatabase As IKdoLib.KdoDatabase = Nothing
		Dim strFiles() As String = Nothing
		Dim oRobustFileCopy As KfxFileSys.KfxRobustFilesystem
        oRobustFileCopy = New KfxFileSys.KfxRobustFilesystem

        Try

            oXmlConverter = GetNewConverter()

            Using oXmlConverter
                oStatsDatabase = OpenStatsDatabase()
                oStatsDatabase.BeginTransaction()
                oStatsDatabase.UpdateOnlyOnce()
                ' The loop treats the entries returned in strFiles as bare names and joins each to
                ' the folder with a backslash; for example, "D:\Up" and "Track1.xml" give
                ' "D:\Up\Track1.xml".
                oRobustFileCopy.GetFiles(strUploadFolder, "\Track*.xml", strFiles)
                For i = 0 To UBound(strFiles)
                    oXmlConverter.ImportOldTrackingFromXml(strTID, lSiteID, oStatsDatabase, strUploadFolder & "\" & strFiles(i))
                Next
                oStatsDatabase.CommitTransaction()
            End Using
		Catch excep As Exception
			If Not IsNothing(oStatsDatabase) Then
				If (oStatsDatabase.IsInTransaction) Then oStatsDatabase.RollbackTransaction()
			End If
			
			Dim lErrNumber As Integer = Err.Number
			Dim strErrDescription As String = Err.Description
			Dim strErrSource As String = "clsStats.ImportV5Stats (" & Erl() & ")"
			If Len(Err.Source) > 0 Then strErrSource = Err.Source & ";" & strErrSource
			LogError(lErrNumber, 0, 0, strErrSource, Erl(), strErrDescription, True)
			
		Finally
			If Not IsNothing(oStatsDatabase) Then
				If oStatsDatabase.IsOpen Then
					oStatsDatabase.Close()
					If System.Runtime.InteropServices.Marshal.IsComObject(oStatsDatabase) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oStatsDatabase)
				End If
			End If
			
		End Try
		
	End Sub

    ''' <summary>
    ''' Returns an opened system database. The caller owns it and must close and release it, as
    ''' ImportBatchStats does in Finally.
    ''' </summary>
    Private Function OpenSystemDatabase() As KdoDatabase

        Dim oSystemDatabase As KdoDatabase

        oSystemDatabase = New KdoDatabase
        oSystemDatabase.ActivatePassword = "<ACTIVATE_PASSWORD>"
        oSystemDatabase.Open()

        OpenSystemDatabase = oSystemDatabase

    End Function

    ''' <summary>
    ''' Same construction as OpenSystemDatabase, but opened with OpenStatsDB. Every public method
    ''' uses it and releases the result in its own Finally.
    ''' </summary>
    Private Function OpenStatsDatabase() As KdoDatabase

        Dim oSystemDatabase As KdoDatabase

        oSystemDatabase = New KdoDatabase
        oSystemDatabase.ActivatePassword = "<ACTIVATE_PASSWORD>"
        oSystemDatabase.OpenStatsDB()

        OpenStatsDatabase = oSystemDatabase

    End Function

    ''' <summary>
    ''' Builds a converter in advanced-stats transfer mode. When KDB logging is enabled, it points
    ''' the converter's log at a per-thread file. The caller owns the converter and disposes it
    ''' through Using.
    ''' </summary>
    Private Function GetNewConverter() As DBCopy.AcisDbXmlConverter
        Dim oXmlConverter As New DBCopy.AcisDbXmlConverter
        Dim strLogFolder As String
        Dim strLogFile As String

        oXmlConverter.TransferMode = DBCopy.DbXmlConverter.KfxAcTransferModes.kAcTransferAdvancedStats
        Using oKDBLog As New KDBLog
            If oKDBLog.Enabled Then
                strLogFolder = oKDBLog.KDBPath
                ' The managed thread ID keeps concurrent imports from sharing a log file; thread 7
                ' gives "statsxml7.txt".
                strLogFile = "statsxml" & Threading.Thread.CurrentThread.ManagedThreadId & ".txt"
                If strLogFolder = "" Then
                    ' With no KDB path, the first three characters of the current directory are
                    ' used, so "C:\Work" gives "C:\statsxml7.txt".
                    oXmlConverter.LogFile = Left(CurDir(), 3) & strLogFile
                Else
                    ' The KDB path is cut after its last backslash, so "D:\Logs\kdb" gives
                    ' "D:\Logs\statsxml7.txt".
                    oXmlConverter.LogFile = Left(strLogFolder, InStrRev(strLogFolder, "\")) & strLogFile
                End If
            End If
        End Using
        GetNewConverter = oXmlConverter

    End Function

    ''' <summary>
    ''' Adds one StatsFormType row per form in oRsNames, then one row for form type 0 with no names,
    ''' then one loose-page row, all under the same batch module ID and in the caller's transaction.
    ''' </summary>
    Private Sub AddAllFormTypeRecords(ByRef oStatsDatabase As Galtarix.IKdoLib.KdoDatabase, ByVal strBatchModuleID As String, ByRef oRsDocStats As Galtarix.IKdoLib.KdoRecordset, ByRef oRsPageStats As Galtarix.IKdoLib.KdoRecordset, ByRef oRsNames As Galtarix.IKdoLib.KdoRecordset,
    ByRef oRsLoosePageStats As IKdoLib.KdoRecordset)

        Try
            ' oRsNames is read from its current row without rewinding; ImportBatchStats opens it
            ' fresh and does not move it before this call.
            While Not oRsNames.EOF
                AddFormTypeRecord(oStatsDatabase, strBatchModuleID, oRsNames.FieldValueLong("FormDefID"), oRsDocStats, oRsPageStats, oRsNames)
                oRsNames.MoveNext()
            End While
            ' The form-type-0 row takes its counts from stats rows whose FormDefID is 0 and its
            ' name from message 1010.
            AddFormTypeRecord(oStatsDatabase, strBatchModuleID, 0, oRsDocStats, oRsPageStats, Nothing)
            AddLoosePageRecord(oRsLoosePageStats, oStatsDatabase, strBatchModuleID)

        Catch Excep As Exception
            ' The two Add methods catch their own errors, so this handler only sees failures while
            ' stepping through oRsNames. Rows already added stay in the transaction.
            Dim lErrNumber As Integer = Err.Number
            Dim strErrDescription As String = Err.Description
            Dim strErrSource As String = "clsStats.AddAllFormTypeRecords (" & Erl() & ")"
            If Len(Err.Source) > 0 Then strErrSource = Err.Source & ";" & strErrSource
            LogError(lErrNumber, 0, 0, strErrSource, Erl(), strErrDescription, True)

        End Try
    End Sub

    ''' <summary>
    ''' Inserts one StatsFormType row for lFormTypeID. Document counts are copied from the matching
    ''' oRsDocStats row and page counts from the matching oRsPageStats row. A missing match leaves
    ''' those columns unset.
    ''' </summary>
    Private Sub AddFormTypeRecord(ByRef oStatsDatabase As Galtarix.IKdoLib.KdoDatabase, ByVal strBatchModuleID As String, ByVal lFormTypeID As Integer, ByRef oRsDocStats As Galtarix.IKdoLib.KdoRecordset, ByRef oRsPageStats As Galtarix.IKdoLib.KdoRecordset, ByRef oRsNames As Galtarix.IKdoLib.KdoRecordset)
		
		Dim oRsStatsFormType As Galtarix.IKdoLib.KdoRecordset
		Try
			
			' Each call opens its own insert recordset, and the KcRecordset wrapper disposes it
			' when the block ends.
			oRsStatsFormType = oStatsDatabase.OpenTableForInsert("StatsFormType")
            Using oStatsFormTypeRecordset As New DBCopy.KcRecordset(oRsStatsFormType)
                oRsStatsFormType.AddNew()
                oRsStatsFormType.FieldValue("FormTypeEntryID") = GenerateGuid()
                oRsStatsFormType.FieldValue("BatchModuleID") = strBatchModuleID
                ' Without a names recordset, the form name comes from message 1010 and
                ' DocClassName is left unset.
                If oRsNames Is Nothing Then
                    oRsStatsFormType.FieldValue("FormTypeName") = LookupLogMessage(1010)
                Else
                    oRsStatsFormType.FieldValue("FormTypeName") = oRsNames.FieldValue("FormName")
                    oRsStatsFormType.FieldValue("DocClassName") = oRsNames.FieldValue("DocDefName")
                End If

                ' FindStatsRecord returns False on a match and leaves the recordset on that row,
                ' so "Not" here means the row was found and can be read.
                If Not FindStatsRecord(lFormTypeID, oRsDocStats) Then
                    oRsStatsFormType.FieldValue("Documents") = oRsDocStats.FieldValue("DocCount")
                    oRsStatsFormType.FieldValue("RejectedDocs") = oRsDocStats.FieldValue("RejDocCount")
                End If

                If Not FindStatsRecord(lFormTypeID, oRsPageStats) Then
                    oRsStatsFormType.FieldValue("Pages") = oRsPageStats.FieldValue("PageCount")
                    oRsStatsFormType.FieldValue("RejectedPages") = oRsPageStats.FieldValue("RejPageCount")
                End If

                ' If anything above throws, the error is logged and this row is skipped, while the
                ' caller goes on with the remaining rows.
                oRsStatsFormType.Update()
            End Using
        Catch excep As Exception
			
			Dim strErrSource As String = "clsStats.AddFormTypeRecord (" & Erl() & ")"
			If Len(Err.Source) > 0 Then strErrSource = Err.Source & ";" & strErrSource
			LogError(Err.Number, 0, 0, strErrSource, Erl(), Err.Description, True)
			
		End Try
		
	End Sub

    ''' <summary>
    ''' Inserts a single row named from message 1011. Its page counts are read from the current row
    ''' of oRsLoosePageStats, which is not moved here or before this call.
    ''' </summary>
    Private Sub AddLoosePageRecord(ByRef oRsLoosePageStats As IKdoLib.KdoRecordset, ByRef oStatsDatabase As KdoDatabase, ByVal strBatchModuleID As String)
        Dim oRsStatsFormType As KdoRecordset
        Try

            oRsStatsFormType = oStatsDatabase.OpenTableForInsert("StatsFormType")
            Using oStatsFormTypeRecordset As New DBCopy.KcRecordset(oRsStatsFormType)
                oRsStatsFormType.AddNew()
                oRsStatsFormType.FieldValue("FormTypeEntryID") = GenerateGuid()
                oRsStatsFormType.FieldValue("BatchModuleID") = strBatchModuleID
                oRsStatsFormType.FieldValue("FormTypeName") = LookupLogMessage(1011)

                oRsStatsFormType.FieldValue("Pages") = oRsLoosePageStats.FieldValue("PageCount")
                ' A null rejected-page count is stored as 0, while Pages is copied unchanged.
                oRsStatsFormType.FieldValue("RejectedPages") = IIf(IsDBNull(oRsLoosePageStats.FieldValue("RejPageCount")), 0, oRsLoosePageStats.FieldValue("RejPageCount"))
                oRsStatsFormType.Update()
            End Using
        Catch excep As Exception
            Dim strErrSource As String = "clsStats.AddLoosePageRecord (" & Erl() & ")"
            If Len(Err.Source) > 0 Then strErrSource = Err.Source & ";" & strErrSource
            LogError(Err.Number, 0, 0, strErrSource, Erl(), Err.Description, True)
        End Try
    End Sub

	''' <summary>
	''' Rewinds and scans the recordset for a row whose FormDefID equals lFormTypeID. For example,
	''' with rows 3 and 5 a search for 5 stops on the second row and returns False. A search for 9
	''' reaches EOF and returns True.
	''' </summary>
	Private Function FindStatsRecord(ByVal lFormTypeID As Integer, ByRef oRsStats As IKdoLib.KdoRecordset) As Boolean
		
		oRsStats.MoveFirst()
		While Not oRsStats.EOF
			' The FormDefID value is converted with CInt before the comparison, so the recordset's
			' field must hold a value convertible to Integer.
			If CInt(oRsStats.FieldValue("FormDefID")) = lFormTypeID Then
				'Found it
				FindStatsRecord = False
				Exit Function
			End If
			oRsStats.MoveNext()
		End While
		FindStatsRecord = True
		
	End Function
End Class
