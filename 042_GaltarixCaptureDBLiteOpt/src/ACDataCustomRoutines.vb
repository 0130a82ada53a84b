' Handles the table and field pairs that a batch data layer cannot read or write as plain columns.
' RetrievalRoutine and UpdateRoutine switch on the table enum and then the field enum. Each case
' either computes or writes the value itself or signals that the field is not handled here.
' IdentityRoutine and IsTranslateField answer questions about DocDefID and translated fields.
' Statistic counts from UpdateRoutine go into the connection's BatchStatCache, and the matching
' retrieval cases read them back from that same cache. Option Compare Text makes every = and <>
' string test here case-insensitive, so "TRUE" matches CStr(True).
Option Compare Text

Imports Galtarix.CaptureDataObjects
Imports Galtarix.CaptureDataObjects.Interop
Imports ACLic.ACLicClnt
Imports Galtarix.IKdoLib
Imports Galtarix.Capture.SDK.Data
Imports Galtarix.DBCopy
Imports ACLog.ACLogger

''' <summary>
''' Holds no state apart from the process-ID map, which is built on first use and kept for the life
''' of the instance.
''' </summary>
Friend Class ACDataCustomRoutines

    ''' <summary>
    ''' Maps OriginalProcessID to UniqueID for the connection's published batch definition. It stays
    ''' Nothing until RetrieveUniqueIDFromOrigProcessID first runs, and this class never clears or
    ''' reloads it afterwards.
    ''' </summary>
    Dim m_oUniqueIDs As Dictionary(Of String, String)

    ''' <summary>
    ''' Returns True when the table and field pair is not handled here, so the caller must get the
    ''' value another way; when it returns False, strFieldValue holds the computed value. For
    ''' BatchPage.BitonalImageFile the flag is set by RetrieveBitonalImageFile rather than by a Case
    ''' Else.
    ''' </summary>
    Public Function RetrievalRoutine(ByVal oACDataElement As ACDataElement, ByVal eFieldName As CustomFieldName, ByRef strFieldValue As String) As Boolean

        Dim bNotSupported As Boolean = False

        ' Dispatches on the table first, then on the field; any table or field not listed ends in
        ' a Case Else and is reported as unsupported.
        Select Case oACDataElement.ACDataTable.KfxTable.TableNameEnum

            Case CustomTableName.BatchTotal
                Select Case eFieldName

                    ' A BatchTotal row carries only an IndexFieldID, so the class name needs two
                    ' queries: IndexField gives the DocDefID, then DocumentDef gives the Name.
                    ' Each MoveFirst followed by a bookmark read expects its query to return at
                    ' least one row.
                    Case CustomFieldName.DocDefID
                        Dim oACDataConnection As ACDataConnection
                        Dim strIndexFieldID, strDocDefID As String
                        Dim oKDORecordset, oKDORecordset2 As KdoRecordset
                        Dim oKdoCommand As KdoCommand
                        oACDataConnection = oACDataElement.ACDataTable.ACDataConnection
                        strIndexFieldID = oACDataElement.ACDataTable.RetrieveFieldValue("IndexFieldID", oACDataElement.KdoBookMark)
                        oKdoCommand = oACDataConnection.KdoDatabase.GetNewCommand("#", CommandType.ctSelect)
                        Using oKcCommand As CaptureDataObjects.KcCommand = New CaptureDataObjects.KcCommand(oKdoCommand)
                            ' FormatCommandValue formats the ID for the column's type before it is
                            ' concatenated into the SQL text.
                            oKdoCommand.Command = "Select DocDefID From IndexField Where IndexFieldID=" & oACDataConnection.KdoDatabase.FormatCommandValue("IndexField", "IndexFieldID", strIndexFieldID, oKdoCommand)
                            oKDORecordset = oACDataConnection.RetrieveKdoRecordset(oKdoCommand)
                            Using oKDORecordsetWrapper As CaptureDataObjects.KcRecordset = New CaptureDataObjects.KcRecordset(oKDORecordset)
                                oKDORecordset.MoveFirst()
                                strDocDefID = oACDataConnection.RetrieveFieldValue(oKDORecordset, "DocDefID", oKDORecordset.Bookmark)
                                ' ------------------------------------------------------------------------------------------------------------------------
                                ' In the interest of performance, we're going to cheat a bit and access the DocumentDef table directly rather than 
                                ' going through the translator.  If we decide to cache documentdef info in the future, we will want to change this
                                ' to use the translator.  I decided in favor of performance since this is a very expensive routine (since we're not
                                ' bringing the documentdef data into an ADO recordset).
                                ' ------------------------------------------------------------------------------------------------------------------------
                                Dim oKdoCommand2 As KdoCommand = oACDataConnection.KdoDatabase.GetNewCommand("#", CommandType.ctSelect)
                                Using oKcCommand2 As CaptureDataObjects.KcCommand = New CaptureDataObjects.KcCommand(oKdoCommand2)
                                    oKdoCommand2.Command = "Select Name From DocumentDef Where DocDefID=" & oACDataConnection.KdoDatabase.FormatCommandValue("DocumentDef", "DocDefID", strDocDefID, oKdoCommand2)
                                    oKDORecordset2 = oACDataConnection.RetrieveKdoRecordset(oKdoCommand2)
                                    Using oKDORecordsetWrapper2 As CaptureDataObjects.KcRecordset = New CaptureDataObjects.KcRecordset(oKDORecordset2)
                                        oKDORecordset2.MoveFirst()
                                        strFieldValue = oACDataConnection.RetrieveFieldValue(oKDORecordset2, "Name", oKDORecordset2.Bookmark)
                                    End Using
                                End Using
                                oKDORecordset.Close()
                            End Using
                        End Using
                    Case Else
                        bNotSupported = True
                End Select

            Case CustomTableName.ReleaseSetup
                Select Case eFieldName

                    ' ReleaseSetup and PDFProperty hold DocDefID on the row itself, so a single
                    ' translator lookup against DocumentDef turns the key into the class name.
                    Case CustomFieldName.DocDefID
                        strFieldValue = TranslateDocDefIDToDocumentClassName(oACDataElement, eFieldName.ToString)
                    Case Else
                        bNotSupported = True
                End Select

            Case CustomTableName.PDFProperty
                Select Case eFieldName

                    Case CustomFieldName.DocDefID
                        strFieldValue = TranslateDocDefIDToDocumentClassName(oACDataElement, eFieldName.ToString)
                    Case Else
                        bNotSupported = True
                End Select

            Case CustomTableName.Batch
                Select Case eFieldName

                    ' Batch-level counts are read from BatchStatCache, the same object that
                    ' CacheStatistics adds to, not from the Batch row.
                    Case CustomFieldName.PagesScanned
                        strFieldValue = oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.GetPagesScanned()

                    Case CustomFieldName.PagesDeleted
                        strFieldValue = oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.GetPagesDeleted()

                    Case CustomFieldName.DocumentsCreated
                        strFieldValue = oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.GetDocumentsCreated()

                    Case CustomFieldName.DocumentsDeleted
                        strFieldValue = oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.GetDocumentsDeleted()

                    Case CustomFieldName.ChangedFormTypes
                        strFieldValue = oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.GetFormTypesChanged()

                    Case CustomFieldName.PagesReplaced
                        strFieldValue = oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.GetPagesReplaced()

                    Case Else
                        bNotSupported = True
                End Select

            Case CustomTableName.BatchDocument
                Select Case eFieldName
                    ' The document's Completed value is read straight from the row here, although
                    ' writes to it go to the cache through CacheStatistics.
                    Case CustomFieldName.Completed
                        strFieldValue = oACDataElement.ACDataTable.RetrieveFieldValue(eFieldName.ToString, oACDataElement.KdoBookMark)
                    ' Keystroke counts are kept per form type and per keystroke kind;
                    ' GetFormTypeID reads the row's FormDefID and gives 0 when it is empty.
                    Case CustomFieldName.ManualKeystrokes
                        strFieldValue = oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.GetFormTypeKeystrokes(GetFormTypeID(oACDataElement), FormTypeStatCache.KeystrokeTypes.lektMANUAL)
                    Case CustomFieldName.IcrKeyStrokes
                        strFieldValue = oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.GetFormTypeKeystrokes(GetFormTypeID(oACDataElement), FormTypeStatCache.KeystrokeTypes.lektICR_REPAIR)
                    Case CustomFieldName.OcrKeyStrokes
                        strFieldValue = oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.GetFormTypeKeystrokes(GetFormTypeID(oACDataElement), FormTypeStatCache.KeystrokeTypes.lektOCR_REPAIR)
                    Case CustomFieldName.OmrKeyStrokes
                        strFieldValue = oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.GetFormTypeKeystrokes(GetFormTypeID(oACDataElement), FormTypeStatCache.KeystrokeTypes.lektOMR_REPAIR)
                    Case CustomFieldName.BarKeyStrokes
                        strFieldValue = oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.GetFormTypeKeystrokes(GetFormTypeID(oACDataElement), FormTypeStatCache.KeystrokeTypes.lektBC_REPAIR)
                    Case Else
                        bNotSupported = True
                End Select

            Case CustomTableName.BatchPage
                Select Case eFieldName

                    ' Loose-page completion is one batch-wide count from the cache, not a value
                    ' stored for this page.
                    Case CustomFieldName.Completed
                        strFieldValue = oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.GetCompletedLoosePages()

                    Case CustomFieldName.BitonalImageFile
                        ' bNotSupported is passed ByRef and set inside the call; the empty string
                        ' returned only counts as the answer when the flag comes back False.
                        strFieldValue = RetrieveBitonalImageFile(oACDataElement, bNotSupported)

                    Case Else
                        bNotSupported = True
                End Select

            Case CustomTableName.BatchStatistics
                Select Case eFieldName
                    Case CustomFieldName.ProcessID
                        ' Translates the row's ProcessID through the lazily built
                        ' OriginalProcessID map.
                        strFieldValue = RetrieveUniqueIDFromOrigProcessID(oACDataElement)
                    Case Else
                        bNotSupported = True
                End Select

            Case Else
                bNotSupported = True

        End Select

        Return (bNotSupported)
    End Function

    ''' <summary>
    ''' Returns True only for Priority, ImageFile, BitonalImageFile and Extension, and for an
    ''' unsupported field that has no translate table. Cached statistics, FormDefID, FolderDefID and
    ''' reverse-translated fields return False even though this routine has already dealt with them.
    ''' </summary>
    Public Function UpdateRoutine(ByVal oACDataElement As ACDataElement, ByVal oKfxField As KfxFieldWrapper, ByVal strFieldValue As String) As Boolean

        Dim eFieldName As CustomFieldName = oKfxField.FieldNameEnum
        Dim bUpdated As Boolean = False
        Dim bNotSupported As Boolean = False
        Dim eTableName As CustomTableName = oACDataElement.ACDataTable.KfxTable.TableNameEnum

        Select Case eTableName

            Case CustomTableName.Batch
                Select Case eFieldName
                    ' Each of these values goes to the cache's Add method for that count rather
                    ' than being stored as a total on the row.
                    Case CustomFieldName.PagesScanned, CustomFieldName.PagesDeleted, CustomFieldName.DocumentsCreated,
                        CustomFieldName.DocumentsDeleted, CustomFieldName.ChangedFormTypes, CustomFieldName.PagesReplaced
                        ' ------------------------------------------------------------------------------
                        ' Don't update the table directly, aggregate the results until the end
                        ' ------------------------------------------------------------------------------
                        CacheStatistics(oACDataElement, eTableName, eFieldName, strFieldValue)

                    Case CustomFieldName.Priority
                        ' Priority is only validated here and nothing is written in this routine.
                        ' A value outside 1 to 10 raises InvalidArgumentException, and non-numeric
                        ' text fails in CInt before the range check.
                        If Not ValidateBatchPriorityValue(strFieldValue) Then
                            Dim strErrorDescription As String
                            strErrorDescription = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidPriorityValue, strFieldValue)
                            Throw New InvalidArgumentException(strErrorDescription, ACDataElementErrorValue.ErrInvalidPriorityValue)
                        End If
                        bUpdated = True

                    Case Else
                        bNotSupported = True
                End Select

            Case CustomTableName.BatchPage
                Select Case eFieldName

                    ' Loose-page Completed is aggregated like the Batch counts, into one
                    ' batch-wide figure.
                    Case CustomFieldName.Completed
                        CacheStatistics(oACDataElement, eTableName, eFieldName, strFieldValue)

                    ' ImageFile derives the Extension column from the file name and resets the
                    ' color flags. Extension, by contrast, writes only its own column.
                    Case CustomFieldName.ImageFile
                        UpdateImageFile(oACDataElement, strFieldValue)
                        bUpdated = True

                    Case CustomFieldName.BitonalImageFile
                        UpdateBitonalImageFile(oACDataElement, strFieldValue)
                        bUpdated = True

                    Case CustomFieldName.Extension
                        UpdateExtension(oACDataElement, strFieldValue)
                        bUpdated = True

                    Case Else
                        bNotSupported = True
                End Select

            Case CustomTableName.BatchDocument
                Select Case eFieldName
                    Case CustomFieldName.Completed, CustomFieldName.ManualKeystrokes,
                        CustomFieldName.OcrKeyStrokes, CustomFieldName.IcrKeyStrokes, CustomFieldName.OmrKeyStrokes, CustomFieldName.BarKeyStrokes
                        CacheStatistics(oACDataElement, eTableName, eFieldName, strFieldValue)
                    ' FormDefID and FolderDefID arrive as display names. They are translated to
                    ' keys and sent to stored procedures, with the transaction opened here only if
                    ' none is open already.
                    Case CustomFieldName.FormDefID
                        UpdateFormType(oACDataElement, strFieldValue)
                    Case Else
                        bNotSupported = True
                End Select

            Case CustomTableName.BatchFolder
                Select Case eFieldName
                    Case CustomFieldName.FolderDefID
                        UpdateFolderClass(oACDataElement, strFieldValue)
                    Case Else
                        bNotSupported = True
                End Select

            Case Else
                bNotSupported = True

        End Select

        ' A field not handled above falls back on reverse translation when it has a translate
        ' table, writing the key instead of the given name. Without a translate table nothing is
        ' written and True is returned.
        If bNotSupported Then
            If oKfxField.TranslateTable <> "" Then
                UpdateAttributeValueWithReverseTranslation(oACDataElement, oKfxField, strFieldValue)
            Else
                bUpdated = True
            End If
        End If
        Return (bUpdated)
    End Function

    ''' <summary>
    ''' Returns the field itself only for BatchDef_DocDef.DocDefID and Nothing for every other pair.
    ''' </summary>
    Public Function IdentityRoutine(ByVal eTableName As CustomTableName, ByVal oKfxField As KfxFieldWrapper) As KfxFieldWrapper
        ' ------------------------------------------------------------------------------------------------------------
        ' Since DocDefID doesn't live on the BatchDef_DocDef table in the DB, we need a custom routine here to say that
        ' the DocDefID field translates to itself.  That way, we'll be able to update the value of DocDefID assuming
        ' we have enough information in the tree to uniquely identify the virtual row on BatchDef_DocDef.
        ' ------------------------------------------------------------------------------------------------------------
        If eTableName = CustomTableName.BatchDef_DocDef AndAlso oKfxField.FieldNameEnum = CustomFieldName.DocDefID Then
            Return oKfxField
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Treats strFieldValue as a count to add to BatchStatCache. CInt throws on empty or
    ''' non-numeric text and rounds fractions, so "2.7" is added as 3. A field on a listed table
    ''' that has no case below is ignored silently.
    ''' </summary>
    Private Sub CacheStatistics(ByRef oACDataElement As ACDataElement, ByVal eTableName As CustomTableName, ByVal eFieldName As CustomFieldName, ByVal strFieldValue As String)

        Dim iCtr As Integer = CInt(strFieldValue)
        Dim strErrorDescription As String

        ' Zero returns before the table check, so "0" is accepted for any table, even one that
        ' would otherwise raise the exception below.
        If iCtr = 0 Then Exit Sub

        Select Case eTableName

            Case CustomTableName.Batch
                Select Case eFieldName
                    Case CustomFieldName.PagesScanned
                        oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.AddPagesScanned(iCtr)
                    Case CustomFieldName.PagesDeleted
                        oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.AddPagesDeleted(iCtr)
                    Case CustomFieldName.DocumentsCreated
                        oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.AddDocumentsCreated(iCtr)
                    Case CustomFieldName.DocumentsDeleted
                        oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.AddDocumentsDeleted(iCtr)
                    Case CustomFieldName.ChangedFormTypes
                        oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.AddFormTypesChanged(iCtr)
                    Case CustomFieldName.PagesReplaced
                        oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.AddPagesReplaced(iCtr)
                End Select

            Case CustomTableName.BatchDocument
                Select Case eFieldName
                    Case CustomFieldName.Completed
                        ' Completed documents are counted under the form type read from the row at
                        ' the time of the write.
                        oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.AddCompletedDocs(GetFormTypeID(oACDataElement), iCtr)
                    Case CustomFieldName.ManualKeystrokes
                        oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.AddFormTypeKeystrokes(GetFormTypeID(oACDataElement), FormTypeStatCache.KeystrokeTypes.lektMANUAL, iCtr)
                    Case CustomFieldName.OcrKeyStrokes
                        oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.AddFormTypeKeystrokes(GetFormTypeID(oACDataElement), FormTypeStatCache.KeystrokeTypes.lektOCR_REPAIR, iCtr)
                    Case CustomFieldName.IcrKeyStrokes
                        oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.AddFormTypeKeystrokes(GetFormTypeID(oACDataElement), FormTypeStatCache.KeystrokeTypes.lektICR_REPAIR, iCtr)
                    Case CustomFieldName.OmrKeyStrokes
                        oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.AddFormTypeKeystrokes(GetFormTypeID(oACDataElement), FormTypeStatCache.KeystrokeTypes.lektOMR_REPAIR, iCtr)
                    Case CustomFieldName.BarKeyStrokes
                        oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.AddFormTypeKeystrokes(GetFormTypeID(oACDataElement), FormTypeStatCache.KeystrokeTypes.lektBC_REPAIR, iCtr)
                End Select

            Case CustomTableName.BatchPage
                Select Case eFieldName
                    Case CustomFieldName.Completed
                        oACDataElement.ACDataTable.ACDataConnection.BatchStatCache.AddCompletedLoosePages(iCtr)
                End Select

            ' Only Batch, BatchDocument and BatchPage counts are cached. Any other table with a nonzero
            ' count raises OptimizedCustomModuleException.
            Case Else
                strErrorDescription = Utility.GetErrorMessage(ACDataElementErrorValue.ErrNoDBAttributesExists, "Custom Routine not found: " & eTableName.ToString & "." & eFieldName.ToString)
                Throw New OptimizedCustomModuleException(strErrorDescription, ACDataElementErrorValue.ErrNoDBAttributesExists)

        End Select

    End Sub

    ''' <summary>
    ''' Returns 0 when the row's FormDefID is empty; a non-empty value must be numeric or CInt
    ''' throws.
    ''' </summary>
    Private Function GetFormTypeID(ByRef oACDataElement As ACDataElement) As Integer
        Dim strFormDefID As String
        Dim iFormTypeID As Integer

        strFormDefID = oACDataElement.ACDataTable.RetrieveFieldValue("FormDefID", oACDataElement.KdoBookMark)
        iFormTypeID = 0
        If Len(strFormDefID) > 0 Then
            iFormTypeID = CInt(strFormDefID)
        End If
        GetFormTypeID = iFormTypeID

    End Function
    ''' <summary>
    ''' True when the field has a translate table, or is DocDefID on BatchTotal, ReleaseSetup or
    ''' PDFProperty. These are the same three tables for which RetrievalRoutine turns DocDefID into
    ''' a class name.
    ''' </summary>
    Public Function IsTranslateField(ByVal oKfxTable As KfxTableWrapper, ByVal oKfxField As KfxFieldWrapper) As Boolean

        Dim bReturn As Boolean = False

        If oKfxField.TranslateTable <> "" Then
            bReturn = True
        Else
            If oKfxField.FieldNameEnum = CustomFieldName.DocDefID Then
                Select Case oKfxTable.TableNameEnum
                    Case CustomTableName.BatchTotal
                        bReturn = True
                    Case CustomTableName.ReleaseSetup
                        bReturn = True
                    Case CustomTableName.PDFProperty
                        bReturn = True
                    Case Else
                        bReturn = False
                End Select
            End If
        End If

        Return bReturn

    End Function

    ''' <summary>
    ''' Reads the raw key from the named field and asks the connection's Translator for its
    ''' DocumentDef value.
    ''' </summary>
    Private Function TranslateDocDefIDToDocumentClassName(ByVal oACDataElement As ACDataElement, ByVal strFieldName As String) As String

        Dim strRetVal As String = String.Empty

        strRetVal = oACDataElement.ACDataTable.RetrieveFieldValue(strFieldName, oACDataElement.KdoBookMark)
        strRetVal = oACDataElement.ACDataTable.ACDataConnection.Translator.TranslateKeyToValue(oACDataElement, "DocumentDef", strRetVal)
        Return (strRetVal)

    End Function    ' End Function TranslateDocDefIDToDocumentClassName

    ''' <summary>
    ''' Accepts 1 through 10 inclusive: "1" and "10" pass, while "0" and "11" fail. CInt rounds, so
    ''' "10.4" passes as 10, and empty or non-numeric text throws instead of returning False.
    ''' </summary>
    Public Function ValidateBatchPriorityValue(ByRef strFieldValue As String) As Boolean
        Dim bRetVal As Boolean = True
        Dim lngBatchPriority As Integer

        lngBatchPriority = CInt(strFieldValue)
        If lngBatchPriority < 1 Or lngBatchPriority > 10 Then
            bRetVal = False
        End If
        Return (bRetVal)

    End Function    ' End Function ValidateBatchPriorityValue

    ''' <summary>
    ''' Changes a document's form type by name. bInTransaction starts True and becomes False only
    ''' when this method opens the transaction itself, so it commits or rolls back only what it
    ''' began and leaves any enclosing transaction to its owner.
    ''' </summary>
    Friend Sub UpdateFormType(ByVal oACDataElement As ACDataElement, ByVal strAttributeValue As String)
        Dim bInTransaction As Boolean = True

        Try
            If Not oACDataElement.ACDataTable.ACDataConnection.KdoDatabase.IsInTransaction Then
                oACDataElement.ACDataTable.ACDataConnection.KdoDatabase.BeginTransaction()
                bInTransaction = False
            End If

            Dim strTableName As String = "FormDef"
            ' An empty key for a non-empty name means the form type name is unknown, so it is
            ' rejected. An empty name is the request to clear the form type.
            Dim strFormDefID As String = oACDataElement.ACDataTable.ACDataConnection.Translator.TranslateValueToKey(oACDataElement, strTableName, strAttributeValue, -1)
            Dim strErrorDescription As String

            If strFormDefID = "" And strAttributeValue <> "" Then
                strErrorDescription = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidFormTypeName, strAttributeValue)
                Throw New InvalidArgumentException(strErrorDescription, ACDataElementErrorValue.ErrInvalidFormTypeName)
            End If

            Dim strDocID As String = oACDataElement.ACDataTable.RetrieveFieldValue("DocID", oACDataElement.KdoBookMark)
            If strAttributeValue = "" Then strFormDefID = "0" ' Make sure that the column gets updated to NULL (column is not-null w/ no default)
            ' The cached row and the stored procedure below both receive the same key, so the row
            ' matches what is written to the database.
            oACDataElement.ACDataTable.UpdateFieldValue("FormDefID", strFormDefID, oACDataElement.KdoBookMark)

            ' The stored procedure takes DocID and the new FormDefID as input parameters.
            Dim oKdoCommand As IKdoCommand = oACDataElement.ACDataTable.ACDataConnection.KdoDatabase.GetNewCommand("#ProcUpdateDocumentFields", CommandType.ctStoredProcedure)
            Using oCommand As CaptureDataObjects.KcCommand = New CaptureDataObjects.KcCommand(oKdoCommand)
                Dim oKdoParameter As KdoParameter = oKdoCommand.AddParameter("DocID", strDocID, 0, ParameterType.ptInput)
                Using oDocIDParameter As CaptureDataObjects.KcParameter = New CaptureDataObjects.KcParameter(oKdoParameter)
                    oKdoParameter = oKdoCommand.AddParameter("FormDefID", strFormDefID, 0, ParameterType.ptInput)
                    Using oFormDefIDParameter As CaptureDataObjects.KcParameter = New CaptureDataObjects.KcParameter(oKdoParameter)
                        oKdoCommand.Execute(False)
                    End Using
                End Using
            End Using

            If Not bInTransaction Then
                oACDataElement.ACDataTable.ACDataConnection.KdoDatabase.CommitTransaction()
            End If

            ' ---------------------------------------------
            ' Update Reporting if enabled
            ' ---------------------------------------------
            If oACDataElement.ACDataTable.ACDataConnection.ReportingEditSession IsNot Nothing Then
                ' Reporting is told after the commit, so a failure here reaches the Catch with
                ' nothing of this method's left to roll back, and it is rethrown.
                Dim strBatchDocGUID As String = oACDataElement.ACDataTable.RetrieveFieldValue("BatchDocGUID", oACDataElement.KdoBookMark)
                oACDataElement.ACDataTable.ACDataConnection.ReportingEditSession.ChangeFormType(strBatchDocGUID)
            End If


        Catch
            ' Rolls back only when this method opened the transaction and it is still open; an
            ' outer transaction is left alone, and the exception is rethrown unchanged.
            If oACDataElement.ACDataTable.ACDataConnection.KdoDatabase.IsInTransaction And Not bInTransaction Then
                oACDataElement.ACDataTable.ACDataConnection.KdoDatabase.RollbackTransaction()
            End If
            Throw
        End Try
    End Sub    ' End Sub UpdateFormType

    ''' <summary>
    ''' Uses the same validation and transaction ownership as UpdateFormType, applied to a folder's
    ''' class through FolderDef and the folder stored procedure, and has no reporting step.
    ''' </summary>
    Friend Sub UpdateFolderClass(ByVal oACDataElement As ACDataElement, ByVal strAttributeValue As String)
        Dim bInTransaction As Boolean = True

        Try
            If Not oACDataElement.ACDataTable.ACDataConnection.KdoDatabase.IsInTransaction Then
                oACDataElement.ACDataTable.ACDataConnection.KdoDatabase.BeginTransaction()
                bInTransaction = False
            End If

            Dim strTableName As String = "FolderDef"
            Dim strFolderDefID As String = oACDataElement.ACDataTable.ACDataConnection.Translator.TranslateValueToKey(oACDataElement, strTableName, strAttributeValue, -1)
            Dim strErrorDescription As String

            If strFolderDefID = "" And strAttributeValue <> "" Then
                strErrorDescription = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidFolderClassName, strAttributeValue)
                Throw New InvalidArgumentException(strErrorDescription, ACDataElementErrorValue.ErrInvalidFolderClassName)
            End If

            Dim strFolderID As String = oACDataElement.ACDataTable.RetrieveFieldValue("FolderID", oACDataElement.KdoBookMark)
            If strAttributeValue = "" Then strFolderDefID = "0" ' Make sure that the column gets updated to NULL (column is not-null w/ no default)
            oACDataElement.ACDataTable.UpdateFieldValue("FolderDefID", strFolderDefID, oACDataElement.KdoBookMark)

            Dim oKdoCommand As IKdoCommand = oACDataElement.ACDataTable.ACDataConnection.KdoDatabase.GetNewCommand("#ProcUpdateFolderFields", CommandType.ctStoredProcedure)
            Using oCommand As CaptureDataObjects.KcCommand = New CaptureDataObjects.KcCommand(oKdoCommand)
                Dim oKdoParameter As KdoParameter = oKdoCommand.AddParameter("FolderID", strFolderID, 0, ParameterType.ptInput)
                Using oFolderIDParameter As CaptureDataObjects.KcParameter = New CaptureDataObjects.KcParameter(oKdoParameter)
                    oKdoParameter = oKdoCommand.AddParameter("FolderDefID", strFolderDefID, 0, ParameterType.ptInput)
                    Using oFolderDefIDParameter As CaptureDataObjects.KcParameter = New CaptureDataObjects.KcParameter(oKdoParameter)
                        oKdoCommand.Execute(False)
                    End Using
                End Using
            End Using

            If Not bInTransaction Then
                oACDataElement.ACDataTable.ACDataConnection.KdoDatabase.CommitTransaction()
            End If
        Catch
            If oACDataElement.ACDataTable.ACDataConnection.KdoDatabase.IsInTransaction And Not bInTransaction Then
                oACDataElement.ACDataTable.ACDataConnection.KdoDatabase.RollbackTransaction()
            End If
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Maps a display value back to its key through the field's translate table and writes the key
    ''' into the field's own column. An empty key raises InvalidArgumentException, whatever value
    ''' was given.
    ''' </summary>
    Private Sub UpdateAttributeValueWithReverseTranslation(ByVal oACDataElement As ACDataElement, ByVal oKfxField As KfxFieldWrapper, ByVal strAttributeValue As String)

        Dim strTableName As String = oKfxField.TranslateTable
        Dim strValue As String = oACDataElement.ACDataTable.ACDataConnection.Translator.TranslateValueToKey(oACDataElement, strTableName, strAttributeValue, -1)
        Dim strErrorDescription As String

        If strValue = "" Then
            strErrorDescription = Utility.GetErrorMessage(ACDataElementErrorValue.ErrNoRecordsExistInTranslateTable, "")
            Throw New InvalidArgumentException(strErrorDescription, ACDataElementErrorValue.ErrNoRecordsExistInTranslateTable)
        End If
        oACDataElement.ACDataTable.UpdateFieldValue(oKfxField.Name, strValue, oACDataElement.KdoBookMark)

    End Sub    ' End Sub UpdateAttributeValueWithReverseTranslation

    ''' <summary>
    ''' Always returns an empty string, and its real output is bContinue, which RetrievalRoutine
    ''' uses as bNotSupported. bContinue is True only when ColorImage, ColorProcessed and
    ''' ColorThresholded all read "True", which sends the caller to the stored column; every other
    ''' page yields an empty value.
    ''' </summary>
    Private Function RetrieveBitonalImageFile(ByVal oACDataElement As ACDataElement, ByRef bContinue As Boolean) As String

        Dim strColorImage As String
        bContinue = False

        ' ---------------------------------------------------------------------------------------------------------------------------------------------------
        ' If ColorImage = True then we need to continue down the current database path.  Otherwise, the BitonalImageFile field will be NULL in the DB.
        ' ---------------------------------------------------------------------------------------------------------------------------------------------------
        strColorImage = oACDataElement.ACDataTable.RetrieveFieldValue("ColorImage", oACDataElement.KdoBookMark)

        ' ------------------------------------------------------------------------------------
        ' If the page is not color then there is nothing to do here.  
        ' ------------------------------------------------------------------------------------
        If strColorImage = CStr(True) Then
            Dim lProcessed, lThreshold As String
            lProcessed = oACDataElement.ACDataTable.RetrieveFieldValue("ColorProcessed", oACDataElement.KdoBookMark)
            lThreshold = oACDataElement.ACDataTable.RetrieveFieldValue("ColorThresholded", oACDataElement.KdoBookMark)
            ' Because of Option Compare Text, both tests match "True" in any letter case, while a
            ' value such as "1" does not match.
            If lProcessed = CStr(True) And lThreshold = CStr(True) Then
                bContinue = True
            End If
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Takes the text after the file name's last dot as the extension: "scan.pdf" gives "pdf" and
    ''' "name" gives "". A dot at index 0 is ignored because the test is &gt; 0, so ".tif" yields no
    ''' extension.
    ''' </summary>
    Private Sub UpdateImageFile(ByVal oACDataElement As ACDataElement, ByVal strFieldValue As String)

        Dim strExtension As String = ""

        Dim iExtensionStart As Integer = strFieldValue.LastIndexOf(".")
        If iExtensionStart > 0 Then
            strExtension = strFieldValue.Substring(iExtensionStart + 1)
        Else
            strExtension = ""
        End If

        ' -------------------------------------------------------------------------
        ' Change the file extension tif to an empty string.
        ' -------------------------------------------------------------------------
        If String.Compare(strExtension, "TIF", StringComparison.OrdinalIgnoreCase) = 0 Then
            strExtension = ""
        End If

        ' *****************************************************************************************
        ' Page type transition from a loose eDoc to the Loose Image page.
        ' *****************************************************************************************
        If strExtension = "" Then
            ' The check reads the row's current Extension before it is overwritten below. A
            ' non-empty old value changing to empty is an eDoc page turning into an image page,
            ' and it is reported to LicensePageReplacement.
            If "" <> oACDataElement.ACDataTable.RetrieveFieldValue("Extension", oACDataElement.KdoBookMark) Then
                oACDataElement.ACDataTable.ACDataConnection.ACBatchEditor.LicensePageReplacement(ACBatchEditor.enumPageType.ePageTypeEDoc, ACBatchEditor.enumPageType.ePageTypeImage)
            End If
        End If

        ' A new image file replaces any color rendition, so all three color flags are reset to
        ' False together and PageSignature is set True.
        oACDataElement.ACDataTable.UpdateFieldValue("PageSignature", CStr(True), oACDataElement.KdoBookMark)
        oACDataElement.ACDataTable.UpdateFieldValue("Extension", strExtension, oACDataElement.KdoBookMark)
        oACDataElement.ACDataTable.UpdateFieldValue("ColorImage", CStr(False), oACDataElement.KdoBookMark)
        oACDataElement.ACDataTable.UpdateFieldValue("ColorProcessed", CStr(False), oACDataElement.KdoBookMark)
        oACDataElement.ACDataTable.UpdateFieldValue("ColorThresholded", CStr(False), oACDataElement.KdoBookMark)
    End Sub

    ''' <summary>
    ''' Applies the same TIF-to-empty rule and eDoc-to-image check as UpdateImageFile to a direct
    ''' Extension value. It writes only the Extension column and leaves the color flags as they are.
    ''' </summary>
    Private Sub UpdateExtension(ByVal oACDataElement As ACDataElement, ByVal strFieldValue As String)
        ' -------------------------------------------------------------------------
        ' Change the file extension tif to an empty string.
        ' -------------------------------------------------------------------------
        If String.Compare(strFieldValue, "TIF", StringComparison.OrdinalIgnoreCase) = 0 Then
            strFieldValue = ""
        End If

        ' *****************************************************************************************
        ' Page type transition from a loose eDoc to the Loose Image page.
        ' *****************************************************************************************
        If strFieldValue = "" Then
            If "" <> oACDataElement.ACDataTable.RetrieveFieldValue("Extension", oACDataElement.KdoBookMark) Then
                oACDataElement.ACDataTable.ACDataConnection.ACBatchEditor.LicensePageReplacement(ACBatchEditor.enumPageType.ePageTypeEDoc, ACBatchEditor.enumPageType.ePageTypeImage)
            End If
        End If
        oACDataElement.ACDataTable.UpdateFieldValue("Extension", strFieldValue, oACDataElement.KdoBookMark)
    End Sub

    ''' <summary>
    ''' Marks the page as a thresholded color page by setting all three color flags True. That is
    ''' the exact combination RetrieveBitonalImageFile needs before it lets the stored value be
    ''' read. This method does not write the file name in strFieldValue.
    ''' </summary>
    Private Sub UpdateBitonalImageFile(ByVal oACDataElement As ACDataElement, ByVal strFieldValue As String)

        Dim strExtension As String
        strExtension = oACDataElement.ACDataTable.RetrieveFieldValue("Extension", oACDataElement.KdoBookMark)

        ' -------------------------------------------------------------------------
        ' It is invalid to update the BitonalImageFile for a color page when the Extension
        ' field is NOT empty.  This is because ColorThresholded is likely TRUE so AC would
        ' not be able to open the bitonal image file.  If ColorThresholded is FALSE, then 
        ' updating BitonalImageFile and Extension at the same time is invalid because
        ' we have to decide which one wins, and there is no right answer here.
        ' -------------------------------------------------------------------------
        If Len(strExtension) > 0 Then
            Dim strErrorDescription As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrViolateReadOnly, "")
            Throw New InvalidOperationException(strErrorDescription, ACDataElementErrorValue.ErrViolateReadOnly)
        End If

        oACDataElement.ACDataTable.UpdateFieldValue("ColorImage", CStr(True), oACDataElement.KdoBookMark)
        oACDataElement.ACDataTable.UpdateFieldValue("ColorProcessed", CStr(True), oACDataElement.KdoBookMark)
        oACDataElement.ACDataTable.UpdateFieldValue("ColorThresholded", CStr(True), oACDataElement.KdoBookMark)
    End Sub

    ''' <summary>
    ''' On the first call, one query filtered by the connection's PubBatchDefID fills the map; each
    ''' later call only looks up the row's ProcessID. The lookup throws KeyNotFoundException when
    ''' that ProcessID is not a key in the map.
    ''' </summary>
    Private Function RetrieveUniqueIDFromOrigProcessID(ByRef oACDataElement As ACDataElement) As String
        ' -----------------------------------------------------------------------------------------------------
        ' This field is not cached, so we do one query at the first row fetched, then save everything in a
        ' dictionary keyed on OriginalProcessID -> UniqueID.
        ' -----------------------------------------------------------------------------------------------------
        If m_oUniqueIDs Is Nothing Then
            ' Keys ignore case, which matches the case-insensitive string rules of the rest of the
            ' file.
            m_oUniqueIDs = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Dim oKdoCommand As KdoCommand = oACDataElement.ACDataTable.ACDataConnection.KdoDatabase.GetNewCommand("#", CommandType.ctSelect)
            Using oKcCommand As CaptureDataObjects.KcCommand = New CaptureDataObjects.KcCommand(oKdoCommand)
                Dim strSQLCommand, strOriginalProcessID, strUniqueID As String
                strSQLCommand = "SELECT OriginalProcessID, UniqueID FROM PROCESSES WHERE PublishedBatchDefID="
                strSQLCommand &= oACDataElement.ACDataTable.ACDataConnection.KdoDatabase.FormatCommandValue("Processes", "PublishedBatchDefID", oACDataElement.ACDataTable.ACDataConnection.PubBatchDefID, oKdoCommand)
                oKdoCommand.Command = strSQLCommand
                Dim oKDORecordset As KdoRecordset = oACDataElement.ACDataTable.ACDataConnection.RetrieveKdoRecordset(oKdoCommand)
                Using oKDORecordsetWrapper As CaptureDataObjects.KcRecordset = New CaptureDataObjects.KcRecordset(oKDORecordset)
                    ' Add throws if two rows share an OriginalProcessID ignoring case. An empty
                    ' result still leaves a non-Nothing map, so the query is not repeated.
                    Do While Not oKDORecordset.EOF
                        strOriginalProcessID = oKDORecordset.FieldValueString("OriginalProcessID")
                        strUniqueID = oKDORecordset.FieldValueString("UniqueID")
                        m_oUniqueIDs.Add(strOriginalProcessID, strUniqueID)
                        oKDORecordset.MoveNext()
                    Loop
                    oKDORecordset.Close()
                End Using
            End Using
        End If
        Dim strParentProcessID As String = oACDataElement.ACDataTable.RetrieveFieldValue("ProcessID", oACDataElement.KdoBookMark)
        Return m_oUniqueIDs(strParentProcessID)
    End Function
End Class
