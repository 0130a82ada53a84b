' Holds the data shapes used while inserting a released batch, and the helper routines that move
' its files and fix up its database rows. Other members fill shared state such as m_oCreateInfo,
' m_strBatchFolder and m_BatchInserterFlags, and these helpers read it: batch class and batch IDs
' drive the stored-procedure lookups, the Remote flag chooses between the import paths, and the
' batch folder is where BatchClass.xml is expected. CopyBatchClassXmlFromCache writes the same
' file that ImportBacthClassXml later reads, so the cache copy must come first. Dispose releases
' the owned workflow, the three database connections and the three semaphores.
Option Strict Off
Option Explicit On

Imports Galtarix.IKdoLib
Imports Galtarix.DBCopy
Imports Galtarix.AbsDB
Imports Galtarix.AscentCapture

''' <summary>
''' BatchInserter class
''' </summary>
Partial Class BatchInserter
    Implements IDisposable    'KTK-3325

    '''Structures

    '---------------------------------------------------------------------
    ' KTK-5395 RT/PMD Configuration, Processing Correction
    '   [BEGIN]
    '---------------------------------------------------------------------
    ' ************************************************************************************************************************
    ' Session information passed back when inserting the released batch
    ' ************************************************************************************************************************
    Public Class InsertBatchSessionInfo

        Public SiteId As String
        Public SiteName As String
        Public StationID As String
        Public UserID As String
        Public UserName As String
        Public UserDesc As String
        Public UserProfileID As Integer
    End Class
    '---------------------------------------------------------------------
    ' KTK-5395 RT/PMD Configuration, Processing Correction
    '   [END]
    '---------------------------------------------------------------------

    Private Structure AciBatchCreateParams
        ''' <summary>
        ''' Per-batch creation values; among the helpers below, lBatchClassId and lExternalBatchID
        ''' feed the custom-property queries, strBatchDefGUID is passed to the batch class import,
        ''' and strBatchDefSiteGUID is compared with this site's GUID.
        ''' </summary>
        Public nAscentMajor As Integer
        Public nAscentMinor As Integer
        Public lExternalBatchID As Integer
        Public strBatchName As String
        Public strImageDir As String
        Public strBatchClassName As String
        Public lBatchClassId As Integer
        Public strBatchDesc As String
        Public lPriority As Integer
        Public lExpectedPages As Integer
        Public lExpectedDocs As Integer
        Public lPagesPerDoc As Integer
        Public bContainsErrors As Boolean
        Public dtmCreationDate As Date
        Public strBatchGUID As String
        Public lCreationTimeZone As Integer
        Public strCreationSiteGUID As String
        Public strCreationSiteName As String
        Public strCreationSiteTZName As String
        Public dateReceived As Date
        Public lReceivedTimeZone As Integer
        Public strReceivedSiteGUID As String
        Public strReceivedSiteName As String
        Public strReceivedSiteTZName As String
        Public lValProfileKey As Integer
        Public lActualPages As Integer
        Public lActualDocs As Integer
        Public lInternalFlags As Integer
        Public strDescription As String
        Public lOldPubBatchClassId As Integer
        Public lOldBatchID As Integer
        Public strBatchDefGUID As String
        Public strBatchDefSiteGUID As String
        Public lCentralSiteBatchDefID As Integer
        Public strScanStationID As String
        Public strScanUserID As String
        Public lReserved01 As Integer   ' reserved for future use
        Public strBatchReferenceID As String
        Public strCreateUserID As String
        Public lReleasedDocs As Integer
        Public lReleasedPages As Integer
        Public strScannerModel As String
        Public strScannerManufacturer As String
        Public bQCProcessed As Boolean
    End Structure

    ''' <summary>
    ''' Values needed to unlock a batch; eBatchType tells a forms batch from a regular one, and the
    ''' two published-process fields are kept so the submission can be recreated.
    ''' </summary>
    Private Structure AciBatchUnlockParams
        Public lProcessID As Integer
        Public lPublishedProcessID As Integer 'used to recreate submission
        Public strProcessUniqueID As String   'used to recreate submission
        Public lQueueID As Integer
        Public lState As Integer
        Public lPageCount As Integer
        Public strNextSiteGUID As String
        Public strNextSiteName As String
        Public lErrorCode As Integer
        Public strErrorText As String
        ' batch may be not forms but regular
        Public eBatchType As AbsBatchType
    End Structure


    ''' <summary>
    ''' Only Undefined is set explicitly, so the rest count up from it: BatchXML is 1,
    ''' Current_BatchMdb 2, Old_BatchMdb 3, ABF 4 and ARC 5; inserting a member in the middle shifts
    ''' every value after it.
    ''' </summary>
    Private Enum BatchFileTypeEnum
        'Constants to store different types of UNPACK_FILENAME
        Undefined = 0
        BatchXML
        Current_BatchMdb
        Old_BatchMdb
        ABF
        ARC
    End Enum


    ' SSCR-5205 : Manual/Remote Import checking flags
    Private Structure BatchInserterFlags


        ''' <summary>
        ''' Remote is the flag the helpers here branch on: it is handed to BatchClassInserter before
        ''' an import, and it makes SubstituteBatchCustomProperties return at once.
        ''' </summary>
        Dim CreatedNewBatch As Boolean  ' new batch in local database 
        Dim LocalCache As Boolean       ' batch files are in local cache 
        Dim Remote As Boolean           ' Remote (AcsSBST), or transfer folder batch(manual import) 
        Dim BatchClassImported As Boolean  ' batch class xml imported 
        Dim RetainImages As Boolean     ' retain images in Release Batch flag 
        Dim NewPagesCount As Integer    ' The new pages count in Release batch 
        Dim InsertingBatchCompleted As Boolean  ' The inserting new batch is completed successfully 

    End Structure

    Private Structure Messages
        Public WarningMsg As String
        Public InfoMsg As String
        Public ErrorMsg As String
    End Structure

    ''' <summary>
    ''' Eight 16-bit fields in the same order as the Win32 SYSTEMTIME structure, so the order must
    ''' not change if it is passed to native code.
    ''' </summary>
    Private Structure SYSTEMTIME
        Public wYear As Short
        Public wMonth As Short
        Public wDayOfWeek As Short
        Public wDay As Short
        Public wHour As Short
        Public wMinute As Short
        Public wSecond As Short
        Public wMilliseconds As Short
    End Structure

    ''' <summary>
    ''' Appended straight onto m_strBatchFolder with no separator added, so that folder path is
    ''' expected to end with a backslash.
    ''' </summary>
    Private Const cm_strBatchClassXML As String = "BatchClass.xml"

    '---------------------------------------------------------------------
    ' KTK-5809 Support: ACS doesn't cache BatchClasses from out of site.
    '---------------------------------------------------------------------
    Private Const cm_strBATCH_CLASS_CACHE As String = "BatchClassesCache\"

    'SP Proc needed

    'Class Level KdoDatabases

    'SSCR-5205 : Manual/Remote Import checking flags

    Private Sub CopyDirectory(ByVal strSrcDirectory As String, ByVal strDestDirectory As String)
        '+FBK - KTK-29389
        'This function copies files recursevly (copies Threshold files to master path or temp path (in import scenario))
        Dim strDestFile As String

        Try
            ' A missing source folder is not an error; the call just returns without copying
            ' anything.
            If System.IO.Directory.Exists(strSrcDirectory) = False Then
                'Nothing do do
                Exit Sub
            End If
40:
            Dim strSrcFiles() As String = System.IO.Directory.GetFiles(strSrcDirectory)
            Dim strSrcFile As String
            For Each strSrcFile In strSrcFiles
50:
                ' Maps the source path onto the destination with a case-insensitive replace of
                ' every occurrence, e.g. source "C:\In", destination "D:\Out" and file
                ' "c:\in\a.tif" gives "D:\Out\a.tif".
                strDestFile = Replace(strSrcFile, strSrcDirectory, strDestDirectory, 1,, CompareMethod.Text)
100:
                ACIFileHelper.CopyFile(strSrcFile, strDestFile)
            Next strSrcFile
130:
            Dim strSrcDirectories() As String = System.IO.Directory.GetDirectories(strSrcDirectory)

            ' The same string variable is reused for subfolder paths, and each subfolder is copied
            ' by a recursive call, so the whole tree is copied depth first.
            For Each strSrcFile In strSrcDirectories
140:
                strDestFile = Replace(strSrcFile, strSrcDirectory, strDestDirectory, 1,, CompareMethod.Text)

150:
                CopyDirectory(strSrcFile, strDestFile)
            Next strSrcFile
        Catch ex As Exception
            ' Failures are logged and not rethrown, so files already copied stay in place and the
            ' caller cannot tell that the copy was partial; Erl gives the last numeric label
            ' reached.
            DebugCode.LogError(Err.Number, , , Err.Source, Erl(), Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the batch definition ID for a GUID from the ACSystem database, or 0 (the Integer
    ''' default) when no row matches.
    ''' </summary>
    Private Function LookupBatchDefIDByBatchDefGuid(ByVal strBatchDefGUID As String) As Integer

        Dim cmd As KdoCommand

        cmd = m_oKdoDbACSystem.GetNewCommand(SP_procGetBatchDefByGuid, Galtarix.IKdoLib.CommandType.cmdCmdSQL)

        ' The Using blocks dispose the command, parameter and recordset wrappers in reverse order
        ' on every exit path, including an early return or an exception.
        Using KcCmd As New KcCommand(cmd)
            'close command
            Using KcParam As New KcParameter(cmd.AddParameter("strBatchDefGUID", strBatchDefGUID, DataTypeEnum.kdoTypeString, ParameterType.kdoParamInput))

                'open recordset 
                Dim rs As KdoRecordset
                rs = cmd.OpenRecordset()

                Using KcRs As New KcRecordset(rs)

                    If Not rs.EOF Then
                        LookupBatchDefIDByBatchDefGuid = rs.FieldValueLong("BatchDefID")
                    End If
                End Using
            End Using
        End Using

    End Function


    ''' <summary>
    ''' Returns the new batch class ID from importing BatchClass.xml in the batch folder; on any
    ''' exception the error is logged and the function falls through, returning 0.
    ''' </summary>
    Private Function ImportBacthClassXml() As Integer

        Try
            Dim nBatchClassID As Integer = 0

            Using oBatchClassInserter As New BatchClassInserter

30:
                ' The inserter must know the import mode before ImportBatchClassXml runs.
                oBatchClassInserter.Remote = m_BatchInserterFlags.Remote

50:
                nBatchClassID = oBatchClassInserter.ImportBatchClassXml(m_strBatchFolder & cm_strBatchClassXML, m_oCreateInfo.strBatchDefGUID, Nothing)

            End Using

            Return nBatchClassID

        Catch ex As Exception
            DebugCode.LogError(Err.Number, , , Err.Source & ";BatchInserter.ImportBacthClassXml (" & CStr(Erl) & ")", Erl, Err.Description)
        End Try

    End Function

    'SSCR-5203

    Private Function IsBatchClassDefinedFromThisSite() As Boolean
        'ScanCentral Export Work Flow Support
        If SourceBatchIsAtLeastVersion(BatchTypeEnum.DatabaseDB_Ascent5x, VerSP.SP0) Then
            ' For source batches at or above the checked version, the class belongs to this site
            ' only when its definition site GUID equals the site GUID (case-insensitive); older
            ' batches carry no such GUID and are always treated as local.
            Return (StrComp(ServerMain.SiteInfo.SiteGUID, m_oCreateInfo.strBatchDefSiteGUID, CompareMethod.Text) = 0)
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Query ACSystem database for process id 
    ''' </summary>
    ''' <param name="lQueueID"></param>
    ''' <returns></returns>
    Private Function GetAdminProcessIDFromQueue(ByVal lQueueID As Integer) As Integer

        Dim cmd As KdoCommand

        ' Runs against the batch database connection, not the ACSystem one.
        cmd = m_oBatchKdoDatabase.GetNewCommand(SP_procGetAdminProcessIDFromQueue, Galtarix.IKdoLib.CommandType.cmdCmdSPROC)

        Using KcCmd As New KcCommand(cmd)
            'close command
            Using KcParam As New KcParameter(cmd.AddParameter("lQueueID", lQueueID, DataTypeEnum.kdoTypeLong, ParameterType.kdoParamInput))

                'open recordset 
                Dim rs As KdoRecordset
                rs = cmd.OpenRecordset()

                Using KcRs As New KcRecordset(rs)

                    ' A recordset with both BOF and EOF set is empty; the function then ends
                    ' without a Return and gives 0.
                    If Not (rs.BOF And rs.EOF) Then
                        Return rs.FieldValueLong("OriginalProcessID")
                    End If
                End Using
            End Using
        End Using


    End Function


    'SSCR-2392


    Private Sub SubstituteBatchCustomProperties()

        Dim rs As KdoRecordset
        Dim strOldPath As String
        Dim strNewPath As String

        Try
            ' Remote batches keep their stored values untouched; only manual import rewrites
            ' paths.
            If m_BatchInserterFlags.Remote Then
                Exit Sub            'execute only for Manual import
            End If

            'Collect the substitution rules from the AdminDataSubstitution.xml's Paths
            Using paths As New AdminDataSubstitutionCom.PathSubstitutions
                ' Without substitution rules no value could change, so both table reads are
                ' skipped.
                If paths.HasSubstitution Then   'Substitution rules exist, table scan is required
                    Dim cmd As KdoCommand = m_oKdoDbACSystem.GetNewCommand("procGetReleaseSetupCustomProps", Galtarix.IKdoLib.CommandType.cmdCmdSPROC)

                    Using KcCmd As New KcCommand(cmd)
                        'close command
                        Using KcParam As New KcParameter(cmd.AddParameter("lBatchDefID", CObj(m_oCreateInfo.lBatchClassId), DataTypeEnum.kdoTypeLong, ParameterType.kdoParamInput))

                            'open recordset 
                            rs = cmd.OpenRecordset()

                            Using KcRs As New KcRecordset(rs)

                                ' The outer recordset lists the release-setup custom properties of
                                ' the batch class; the inner one, opened on the batch database,
                                ' lists this batch's stored values.
                                If Not rs.EOF Then

                                    'Loop all RelSetupCustomProps record
                                    cmd = m_oBatchKdoDatabase.GetNewCommand("procGetBatchCustomPropertOrdBy", Galtarix.IKdoLib.CommandType.cmdCmdSPROC)
                                    Using KcCmdBatch As New KcCommand(cmd)
                                    Using KcBatchParam As New KcParameter(cmd.AddParameter("BatchID", CObj(m_oCreateInfo.lExternalBatchID), DataTypeEnum.kdoTypeLong, ParameterType.kdoParamInput))
                                        Dim rsBatch As KdoRecordset
                                        rsBatch = cmd.OpenRecordset()
                                        Using KcRsBatch As New KcRecordset(rsBatch)

                                            ' Both recordsets are walked together: for each setup
                                            ' property the inner cursor scans forward from where
                                            ' it stopped, so matches are found in one pass when
                                            ' both share the same order.
                                            While Not rs.EOF
                                                ' If the inner cursor ran off the end, the property
                                                ' had no match from that point on; this is logged
                                                ' and the inner cursor is rewound so the next
                                                ' property is searched from the start.
                                                If rsBatch.EOF Then
                                                    DebugCode.LogError(1000, , , "BatchInserter.SubstituteBatchCustomProperties", 160, rs.FieldValueString("Name") & " found in CustomProperty but not in BatchCustomproperty table!", False)
                                                    rsBatch.MoveFirst()
                                                End If
                                                Dim boolOKBatch As Boolean = False
                                                ' A row matches on Name, RelSetupID and FilterID
                                                ' together; the scan ends at the first matching row
                                                ' whose value actually gets a substitution.
                                                Do While Not rsBatch.EOF And Not boolOKBatch
                                                    If (rsBatch.FieldValueString("Name") = rs.FieldValueString("Name")) And _
                                                    (rsBatch.FieldValueString("RelSetupID") = rs.FieldValueString("RelSetupID")) And _
                                                    (rsBatch.FieldValueString("FilterID") = rs.FieldValueString("FilterID")) Then
                                                        strOldPath = rsBatch.FieldValueString("Value")
                                                        strNewPath = paths.Substitution(strOldPath, "") 'not existing custom substitution types 
                                                        ' An empty result means no rule applied to this
                                                        ' value, so the row is left as is and the scan goes
                                                        ' on.
                                                        If Len(strNewPath) > 0 Then
                                                            ' For properties flagged as paths the new path must
                                                            ' exist; if it does not, the exception reaches the
                                                            ' outer Catch and stops the whole substitution, and
                                                            ' rows already updated stay changed.
                                                            If CBool(rs.FieldValue("PathSubstitution")) Then
                                                                ValidateSubstitutionPath(strNewPath)
                                                            End If
                                                            rsBatch.FieldValue("Value") = strNewPath
                                                            rsBatch.Update()
                                                            boolOKBatch = True
                                                        End If
                                                    End If
                                                    ' The cursor also moves past a row that was just
                                                    ' updated, so the next setup property starts after
                                                    ' it.
                                                    rsBatch.MoveNext()
                                                Loop
                                                rs.MoveNext()
                                            End While
                                        End Using
                                    End Using
                                    End Using
                                End If
                            End Using
                        End Using
                    End Using
                End If
            End Using
        Catch Ex As Exception
            DebugCode.LogError(Err.Number, , , Err.Source & ";BatchInserter.SubstituteBatchCustomProperties (" & CStr(Erl) & ")", Erl, Err.Description)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the batch folder with the cached class definition only if the batch did not bring one,
    ''' e.g. GUID G is read from the server path followed by BatchClassesCache\G\BatchClass.xml.
    ''' </summary>
    Private Sub CopyBatchClassXmlFromCache()

        Dim strDestFile As String
        Dim strSourceFile As String

        strDestFile = m_strBatchFolder & cm_strBatchClassXML

        If Not ACIFileHelper.DoesFileExist(strDestFile) Then
            strSourceFile = GetAcServerPath() & cm_strBATCH_CLASS_CACHE & BatchDefGUID & "\" & cm_strBatchClassXML
            ACIFileHelper.CopyFile(strSourceFile, strDestFile)
        End If
    End Sub


    Private Sub ValidatePath(ByVal strPath As String)
        'Using Folder object to validate the path
        Try
            ' An empty path is accepted without any check.
            If Len(strPath) > 0 Then
                Dim oFolder As New Folder

                oFolder.Path = strPath
                oFolder.IsValid()
            End If
        Catch ex As Exception
            ' Any failure is rethrown with the bad path appended to the message and the first
            ' exception kept as the inner exception.
            Throw New System.Exception(ex.Message + "(" + strPath + ")", ex)
        End Try

    End Sub

    'SSCR-2392

    Private Sub ValidateSubstitutionPath(ByVal strPath As String)
        'Using File object to validate the path

        Try
            ' GetAttributes throws when the path does not exist or cannot be reached, so the call
            ' works as an existence check and its result is not needed.
            System.IO.File.GetAttributes(strPath)
        Catch ex As Exception
            Throw New System.Exception(ex.Message + "(" + strPath + ")", ex)
        End Try

    End Sub

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The disposedValue guard makes a second Dispose do nothing.
        If Not Me.disposedValue Then
            If disposing Then

            End If

            ' KTK-11986 (Optimize improadminproc)
            If Not m_oWorkflow Is Nothing AndAlso Not m_bExternalWorkflow Then
                m_oWorkflow.Dispose()
                m_oWorkflow = Nothing
            End If

            ' The connections and semaphores are released whether or not disposing is True, so the
            ' same cleanup happens on both paths.
            CloseDatabase(m_oKdoDbACSystem)
            CloseDatabase(m_oKdoDbSource)
            CloseDatabase(m_oBatchKdoDatabase)
            If Not m_oAcisBatchSemaphore Is Nothing Then m_oAcisBatchSemaphore.Dispose()
            ' Clearing each reference after disposal means a later check against Nothing will not
            ' reuse a disposed semaphore.
            m_oAcisBatchSemaphore = Nothing
            If Not m_oAcisBCImportSemaphore Is Nothing Then
                m_oAcisBCImportSemaphore.Dispose()
            End If
            m_oAcisBCImportSemaphore = Nothing
            If Not m_oBatchSemaphore Is Nothing Then
                m_oBatchSemaphore.Dispose()
            End If
            m_oBatchSemaphore = Nothing
        End If
        Me.disposedValue = True
    End Sub

    ' IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' Cleanup has already run, so the runtime need not call the finalizer for this object.
        GC.SuppressFinalize(Me)
    End Sub

End Class
