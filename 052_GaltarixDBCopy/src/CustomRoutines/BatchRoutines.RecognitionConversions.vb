Option Compare Text

Imports Galtarix.DBCopy.Schema
Imports Galtarix.DBCopy.ActiveBatch
Imports Galtarix.DBCopy.CustomRoutines
Imports Galtarix.DBCopy.CustomRoutines.GenericRoutines
Imports Galtarix.DBCopy.IO
Imports Galtarix.KfxFileSys
Imports Galtarix.DBCopy.CustomRoutines.GenericCustomRoutines
Imports Galtarix.Monarch.Utilities
Imports Galtarix.BCDBCom
Imports Galtarix.RENLETEC.Error
Imports Galtarix.RENLETEC.Interop
Imports Galtarix.IKdoLib.Utilities
Imports Galtarix.DBCopy.Common
Imports Galtarix.IKdoLib

Namespace CustomRoutines
Partial Friend Class BatchRoutines
    Implements IBaseRoutines

#Region "Public Methods"

    ' This method did not existed in 3.1 version of the component.
    ' It is implemented as per the requirement in DBSRV-2921 to transfer
    ' the Name column in this table to the BatchDefNameFormat table.
    ' This new method name follows the default method name convention followed by the tool.
    Private Sub ConvertBatchDefNameFormat(ByVal oNewParent As IBaseTable)
        ' Get the batch definition ID from the current row
        Dim lBatchDefID As Integer = CInt(oNewParent.Value("BatchDefID"))

        ' Execute the procAddBatchDefNameFormat stored procedure to add 
        ' the BatchDefNameFormat row in the destination database
        Using oStoredProc As New KcCommand(m_oEngine.DestinationMDB.GetNewCommand("procAddBatchDefNameFormat", CommandType.procedure))
            ' add the parameter to the stored procedure using the following method
            Using New KcParameter(AddIntegerParameter(oStoredProc, "lBatchDefID", lBatchDefID, Nothing))
                oStoredProc.Execute(True)
            End Using
        End Using
    End Sub

    ' Handle the RecogOpt table
    Private Sub ConvertRecogOpt(ByRef oTableMap As TableMap, ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable)
        Dim bAutomaticParentFound As Boolean
        Dim strQuery As String

        ' Address Caere recognition profiles by scaning the RecogOpt table.
        ' The query is executed against the source database.
        strQuery = m_oEngine.BuildQuery(oTableMap, oOldParent, bAutomaticParentFound, Nothing)
        ' When BuildQuery finds no parent, the method exits before EnterTable, so EnterTable and
        ' ExitTable stay paired.
        If bAutomaticParentFound = False Then
            Exit Sub
        End If

        ' Update the call stack to include the table we are processing
        m_oCallStack.EnterTable(oTableMap.ExtName)

        ' Open the source table
        Using oOldTable As IBaseTable = oOldParent.OpenChild(oTableMap, strQuery), oNewTable As IBaseTable = oNewParent.OpenChild(oTableMap)
            Dim lRow As Integer = 1
            ' Iterate through rows in the source table
            ' GetRowToUpdate sets the call stack row and reports progress.
            Do Until oOldTable.IsEOF = True
                ' Fix for CORE-3018 : GetRowToUpdate method sets the row in the call stack. 
                ' It also tells the progress control which row it is processing. Since this method is called
                ' from a different place, we have to explicitly remember the processed row in the call stack
                m_oCallStack.Row = lRow

                m_lLastRecogOptType = oOldTable.Value("Type")
                ' Type 3 becomes a zonal profile (type 4, GaltarixID 11), and type 8 becomes a
                ' full-text profile (type 11, GaltarixID 12). Every other type is copied unchanged.
                If m_lLastRecogOptType = 3 Then
                    ConvertCaereProfile(11, 4, oOldTable.Value("Name"), oOldTable, oNewTable)
                ElseIf m_lLastRecogOptType = 8 Then
                    ConvertCaereProfile(12, 11, oOldTable.Value("Name"), oOldTable, oNewTable)
                Else
                    ' Children are copied only after the parent row has been written.
                    If m_oEngine.GetRowToUpdate(oOldTable, oNewTable) = True Then
                        m_oEngine.CopyAutomaticColumns(oOldTable, oNewTable)
                        oNewTable.Update()
                        ' Process any children
                        m_oEngine.CopyAutomaticChildren(oOldTable, oNewTable)
                    End If
                End If

                oOldTable.MoveNext()
                lRow += 1
            Loop
        End Using
        ' Notify Translator object that we are moving to a new table so that table
        ' specific information gets cleared.
        m_oEngine.Translator.ClearOldPrimaryKeys(oTableMap)
        ' The current table is changed, so we need to update the call stack.
        m_oCallStack.ExitTable()
    End Sub

    Private Sub ConvertZonalOcr(ByRef oTableMap As TableMap, ByVal oOldRecogOpt As IBaseTable, ByVal oNewRecogOpt As IBaseTable)
        Dim bAutomaticParentFound As Boolean

        ' Get the OcrOpt tableMap
        Dim oOcrOptTableMap As TableMap = GetTable("OcrOpt")
        ' Get query for automatic parent
        Dim strQuery As String = m_oEngine.BuildQuery(oOcrOptTableMap, oOldRecogOpt, bAutomaticParentFound, Nothing)

        ' operation not needed
        If bAutomaticParentFound = False Then
            Exit Sub
        End If

        ' Update the call stack to include the table we are processing
        m_oCallStack.EnterTable(oOcrOptTableMap.ExtName)

        Using rstOldOcrOpt As IBaseTable = oOldRecogOpt.OpenChild(oOcrOptTableMap, strQuery)
            Dim oIcrOptTableMap As TableMap = GetTable("IcrOpt")
            strQuery = "SELECT * FROM IcrOpt WHERE RecogOptID=" & oNewRecogOpt.Value("RecogOptID")
            Using rstNewIcrOpt As IBaseTable = oNewRecogOpt.OpenChild(oIcrOptTableMap, strQuery)
                Dim lRow As Integer = 1
                ' Only the first OcrOpt row of the profile is converted. Any further rows are
                ' never read.
                If rstOldOcrOpt.IsEOF() = False Then
                    m_oCallStack.Row = lRow

                    ' An existing IcrOpt row for the destination profile is overwritten. One is
                    ' created only when none exists.
                    If rstNewIcrOpt.IsEOF() Then
                        rstNewIcrOpt.GetNewRow()
                    End If

                    rstNewIcrOpt.Value("RecogOptID") = oNewRecogOpt.Value("RecogOptID")

                    ' Convert allowed chars.
                    If CDbl(rstOldOcrOpt.Value("Content")) = 3 Then ' Alpha
                        Select Case CInt(rstOldOcrOpt.Value("LanguageShort"))
                            ' Codes 3 and 11 are Danish and Norwegian, and 15 is Swedish, as
                            ' mapped in GetLocaleIdFromCaereLanguage.
                            Case 3, 11
                                rstNewIcrOpt.Value("AllowedChars") = "A-Åa-å"
                            Case 15
                                rstNewIcrOpt.Value("AllowedChars") = "A-Öa-ö"
                            Case Else
                                rstNewIcrOpt.Value("AllowedChars") = "A-Za-z"
                        End Select
                    End If

                    ' Convert the content attribute
                    Select Case CInt(rstOldOcrOpt.Value("Content"))
                        '(1=Any, 3=Alpha)
                        ' Alphanumeric
                        Case 1, 3
                            rstNewIcrOpt.Value("SyntaxMode") = 1
                        Case 2
                            ' numeric
                            rstNewIcrOpt.Value("SyntaxMode") = 3
                    End Select

                    ' Convert the old language to new language constant
                    ConvertOcrLanguageToIcr(rstOldOcrOpt, rstNewIcrOpt)

                    ' Convert the mark flags to the new icropt
                    rstNewIcrOpt.Value("TextFlag") = rstOldOcrOpt.Value("TextFlag")

                    ' Convert the pitch attributes
                    If CDbl(rstOldOcrOpt.Value("FixedPitch")) = 1 Then
                        ' Fixed pitch maps to -1 for both pitch columns. Any other value maps to
                        ' -3.
                        rstNewIcrOpt.Value("CharPitch") = -1
                        rstNewIcrOpt.Value("HandprintPitch") = -1
                    Else
                        rstNewIcrOpt.Value("CharPitch") = -3
                        rstNewIcrOpt.Value("HandprintPitch") = -3
                    End If
                    ' Density 2 or 3 turns on ReverseImage. Every other density turns it off.
                    Select Case CInt(rstOldOcrOpt.Value("Density"))
                        '(2=Dark to Light, 3=Light to Dark)
                        Case 2, 3
                            rstNewIcrOpt.Value("ReverseImage") = 1
                            ' Normal
                        Case Else
                            rstNewIcrOpt.Value("ReverseImage") = 0
                    End Select
                    ' Convert the mark attribute
                    rstNewIcrOpt.Value("MarkLevel") = rstOldOcrOpt.Value("MarkLevel")

                    ' convert the rotation attribute
                    If CDbl(rstOldOcrOpt.Value("Rotation")) = 5 Then
                        rstNewIcrOpt.Value("Rotation") = 1
                    Else
                        rstNewIcrOpt.Value("Rotation") = rstOldOcrOpt.Value("Rotation")
                    End If
                    rstNewIcrOpt.Value("Interpretation") = 2 ' implicit

                    ' Since interpretation is always implicit, nothing to set in the
                    ' IcrOpts.

                    m_oEngine.RaiseWarning(Replace(My.Resources.ResourceManager.GetString("str" & 4010), "%1", oOldRecogOpt.Value("Name")))

                    rstNewIcrOpt.Update()

                    rstOldOcrOpt.MoveNext()
                    lRow += 1
                End If
            End Using
        End Using

        ' Update the call stack that we have left the table
        m_oCallStack.ExitTable()
    End Sub

    Private Sub ConvertOcrLanguageToIcr(ByRef oOldOcrOpt As IBaseTable, ByRef oNewIcrOpt As IBaseTable)
        ' Set the default i.e. when no matches are found
        Dim lLCID As Integer
        Dim lLang As Integer = CInt(oOldOcrOpt.Value("LanguageShort"))

        Dim lCountry As Integer = CInt(oOldOcrOpt.Value("Country"))

        ' An unmapped language code gives 0, because the function ends without a Return.
        lLCID = GetLocaleIdFromCaereLanguage(lLang)

        ' SPECIAL case conversion
        Select Case lLang
            Case 5 ' English (UK)
                ' If Canada then return English Canada
                If lCountry = 5 Then
                    ' Canada
                    lLCID = 4105 ' English Canada
                End If
            Case 6 ' English (US)
                ' If Canada then return English Canada
                If lCountry = 5 Then
                    ' Canada
                    lLCID = 4105 ' English Canada 
                End If
            Case 8 ' French
                Select Case lCountry
                    Case 5 ' Canada
                        lLCID = 3084 ' French Canadian
                    Case 18 ' Switzerland
                        lLCID = 4108 ' French Swiss
                End Select
            Case 9 ' German
                Select Case lCountry
                    Case 23
                        lLCID = 3079 ' German Austrian
                    Case 18 ' Switzerland
                        lLCID = 2055 ' German Swiss
                End Select
            Case 10 ' Italian
                ' If Swiss then return Italian Swiss
                If lCountry = 18 Then
                    ' Swiss
                    lLCID = 2064 ' Italian Swiss
                End If
        End Select

        oNewIcrOpt.Value("LanguageShort") = lLCID
        ' to ensure that, if there is a conflict of code page and language, code page is wrong
        oNewIcrOpt.Value("CodePageShort") = 0
    End Sub

    Private Sub ConvertOcrFullText(ByRef oTableMap As TableMap, ByVal oOldRecogOpt As IBaseTable, ByVal oNewRecogOpt As IBaseTable)
        Dim bAutomaticParentFound As Boolean

        Dim oOcrOptTableMap As TableMap = GetTable("OcrOpt")
        Dim strQuery As String = m_oEngine.BuildQuery(oOcrOptTableMap, oOldRecogOpt, bAutomaticParentFound, Nothing)

        ' operation not needed
        If bAutomaticParentFound = False Then
            Exit Sub
        End If

        ' Update the call stack to include the table we are processing
        m_oCallStack.EnterTable(oOcrOptTableMap.ExtName)

        Using oOldOcrOpt As IBaseTable = oOldRecogOpt.OpenChild(oOcrOptTableMap, strQuery)
            Dim oAbbyRecongOptTableMap As TableMap = GetTable("AbbyyRecogOpt")
            strQuery = "SELECT * FROM AbbyyRecogOpt WHERE RecogOptID=" & oNewRecogOpt.Value("RecogOptID")
            Using oNewAbbyRecognOpt As IBaseTable = oNewRecogOpt.OpenChild(oAbbyRecongOptTableMap, strQuery)
                Dim lRow As Integer = 1
                Dim lLocaleID As Integer
                If Not oOldOcrOpt.IsEOF Then
                    m_oCallStack.Row = lRow

                    If oNewAbbyRecognOpt.IsEOF Then
                        oNewAbbyRecognOpt.GetNewRow()
                    End If

                    oNewAbbyRecognOpt.Value("RecogOptID") = oNewRecogOpt.Value("RecogOptID")

                    ' Convert the content attribute
                    oNewAbbyRecognOpt.Value("CharType") = oOldOcrOpt.Value("Content")

                    ' Convert the spell mode attributes
                    Select Case CInt(oOldOcrOpt.Value("SpellMode"))
                        '(2=Auto,3=Default)
                        Case 2, 3
                            oNewAbbyRecognOpt.Value("SpellCheckMode") = 2
                            ' Normal
                        Case Else
                            oNewAbbyRecognOpt.Value("SpellCheckMode") = 1
                    End Select

                    'Convert the mark attribute
                    oNewAbbyRecognOpt.Value("MarkFlag") = oOldOcrOpt.Value("TextFlag")
                    oNewAbbyRecognOpt.Value("SpellCheckFlag") = oOldOcrOpt.Value("TextFlag")

                    ' Set the text type attribute based on FixedPitch
                    oNewAbbyRecognOpt.Value("TextType") = oOldOcrOpt.Value("FixedPitch")

                    ' Set the char set attribute
                    oNewAbbyRecognOpt.Value("CharSet") = oOldOcrOpt.Value("CharSetShort")

                    ' Convert the mark level to the new constants
                    oNewAbbyRecognOpt.Value("MarkLevelGeneral") = CDbl(oOldOcrOpt.Value("MarkLevel")) - 100

                    ' Convert the rotation attribute
                    oNewAbbyRecognOpt.Value("RotationInt") = oOldOcrOpt.Value("Rotation")

                    lLocaleID = GetLocaleIdFromCaereLanguage(CInt(oOldOcrOpt.Value("LanguageShort")))
                    ' Only the full-text conversion turns English (UK) into English (US). The
                    ' zonal conversion keeps 2057.
                    If lLocaleID = 2057 Then
                        ' English (UK) is converted to English (US)
                        lLocaleID = 1033
                    End If
                    oNewAbbyRecognOpt.Value("Language") = lLocaleID

                    ' Convert the text format
                    oNewAbbyRecognOpt.Value("ExportFormat") = GetAbbyyExportFormatFromCaereTextFormat(CInt(oOldOcrOpt.Value("TextFormat")))

                    'Convert the bold flag
                    oNewAbbyRecognOpt.Value("BoldEnabled") = CDbl(oOldOcrOpt.Value("Bold")) - 1

                    'Convert the underline flag
                    oNewAbbyRecognOpt.Value("UnderlineEnabled") = CDbl(oOldOcrOpt.Value("UnderLine")) - 1

                    'Convert the italic flag
                    oNewAbbyRecognOpt.Value("ItalicEnabled") = CDbl(oOldOcrOpt.Value("Italic")) - 1

                    ' detect tables
                    oNewAbbyRecognOpt.Value("DetectTables") = False
                    oNewAbbyRecognOpt.Value("DetectPictures") = False
                    m_oEngine.RaiseWarning(Replace(My.Resources.ResourceManager.GetString("str" & 4011), "%1", oOldRecogOpt.Value("Name")))
                    oNewAbbyRecognOpt.Update()

                    oOldOcrOpt.MoveNext()
                    lRow += 1
                End If
            End Using
        End Using

        ' Update the call stack to we have left the table
        m_oCallStack.ExitTable()
    End Sub


    Private Function GetLocaleIdFromCaereLanguage(ByRef lCaereLanguage As Integer) As Integer

        ' Codes 2 and 12, and any code not listed, return 0.
        Select Case lCaereLanguage
            Case 1
                Return 1046 ' Portuguese (Brazil)
            Case 3
                Return 1030 ' Danish
            Case 4
                Return 1043 ' Dutch
            Case 5
                Return 2057 ' English (UK)
            Case 6
                Return 1033 ' English (US)
            Case 7
                Return 1035 ' Finnish
            Case 8
                Return 1036 ' French
            Case 9
                Return 1031 ' German
            Case 10
                Return 1040 ' Italian
            Case 11
                Return 1044 ' Norwegian (Bokmal)
            Case 13
                Return 2070 ' Portuguese (Portugal)
            Case 14
                Return 1034 ' Spanish
            Case 15
                Return 1053 ' Swedish
        End Select

    End Function

    Private Function GetAbbyyExportFormatFromCaereTextFormat(ByRef lCaereTextFormat As Integer) As Integer
        ' Text formats that are not listed fall back to 1000.
        Select Case lCaereTextFormat
            Case 40 ' Plain Text
                Return 1007
            Case 60, 170, 200 ' Rich Text, MS Word
                Return 1001
            Case 70, 71, 72 '  Excel 5.x
                Return 1006
            Case 90, 91, 92, 210, 211, 212, 213
                Return 1005
            Case Else
                ' Any other format convert to txt
                Return 1000
        End Select
    End Function

    Private Sub ConvertCaereProfile(ByVal lNewGaltarixID As Integer, ByVal lNewType As Integer, ByVal strOldName As String, ByVal oOldTable As IBaseTable, ByVal oNewTable As IBaseTable)
        Dim lRecogOptID As Integer = 0
        Dim strWhere As String
        ' Address Galtarix profiles by checking for the predefined galtarixIDs.    

        ' Introduced the readonly column in 4.2
        If CBool(oOldTable.Value("ReadOnly")) Then
            ' Does the row already exist due to a previous DBCopy
            strWhere = "SELECT RecogOptID FROM RecogOpt WHERE GaltarixID=" & lNewGaltarixID & m_oEngine.AddBatchWhere(True, oNewTable.TableMap, ImportExportEngine.tagSourceOrDest.eDestTable, "", Nothing, Nothing)
            Using rstRows As IBaseTable = oNewTable.OpenChild(oNewTable.TableMap, strWhere)
                If rstRows.IsEOF() = False Then
                    ' get the recog opt id from this row
                    lRecogOptID = CInt(rstRows.Value("RecogOptID"))
                    ' Update the translator such that for every recogopt id in the oldrecogopt table, the recogoptid of the destination is used.
                    Dim oColumnMap As ColumnMap = oNewTable.TableMap.Columns("RecogOptID")
                    ' The old profile name is mapped to the destination RecogOptID, so that rows
                    ' referring to the old profile resolve to the existing one.
                    m_oEngine.Translator.TranslateValueUpdate(oColumnMap, oNewTable.TableMap.Name, strOldName, CStr(lRecogOptID))
                End If
            End Using
        End If

        ' Now create a GaltarixProfile for all the rows
        If lRecogOptID = 0 AndAlso m_oEngine.GetRowToUpdate(oOldTable, oNewTable) = True Then
            m_oEngine.CopyAutomaticColumns(oOldTable, oNewTable)

            ' Type is set after CopyAutomaticColumns so that the copied Caere type is replaced by
            ' the new profile type.
            oNewTable.Value("Type") = lNewType
            ' The RecogOptID created by this Update is needed by ConvertZonalOcr and
            ' ConvertOcrFullText. They use it both to find and to key their child rows, so this
            ' Update must come first.
            oNewTable.Update() ' Sequences recog opt id

            ' Convert any other table information.
            If lNewType = 4 Then
                ConvertZonalOcr(oOldTable.TableMap, oOldTable, oNewTable)
            ElseIf lNewType = 11 Then
                ConvertOcrFullText(oOldTable.TableMap, oOldTable, oNewTable)
            End If
        End If
    End Sub

    Private Sub RemoveDirectory(ByVal strPath As String, ByVal bThrow As Boolean)
        ' Any error while creating the file system object or removing the directory jumps to the
        ' handler. Errors are ignored unless bThrow is True.
        On Error GoTo ErrorHandler

        ' Throw will just propagate the error sent from the file system object
        Dim objFS As KfxRobustFilesystem = New KfxRobustFilesystemClass
        Using New ComDisposer(objFS) 'DBSRV-10547
            CType(objFS, IKfxRobustFilesystem).RemoveDirectory(strPath, True)
        End Using

        Exit Sub
ErrorHandler:
        If bThrow = True Then
            ' The same number, source and description are raised again.
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If
    End Sub


#Region "Delivery 4 Upgrade Tool Dev Note"

    Private Enum AbsFunctionID
        absFID_FIRST = 1
        absFID_SCAN = 2
        absFID_OTHER = 3
        absFID_QC = 4
        absFID_DOC_SEP = 5
        absFID_FORM_ID = 6
        absFID_AUTO_INDEX = 7
        absFID_MAN_INDEX = 8
        absFID_VERIFY = 9
        absFID_OCR = 10
        absFID_RELEASE = 11
        absFID_LAST = 12
        absFID_REG = 13
    End Enum

    Private Enum AbsProcessID
        absPID_UNKNOWN = 0
        absPID_SCAN = 1
        absPID_QC = 2
        absPID_FP = 3
        absPID_INDEX = 4
        absPID_VERIFY = 5
        absPID_OCR = 6
        absPID_RELEASE = 7
        absPID_OPERATIONS = 8
        absPID_DISTSCANSERV = 100 ' Distributed Scanning
    End Enum

    Private Enum AbsScriptLanguage
        absSCRIPT_LANGUAGE_SBL = 1
        absSCRIPT_LANGUAGE_VISUALBASIC = 2
        absSCRIPT_LANGUAGE_CSHARP = 3
    End Enum

    Private Enum AbsScriptTypes
        absSCRIPT_TYPE_BATCHFIELD = 1
        absSCRIPT_TYPE_ENDORSE = 2
        absSCRIPT_TYPE_FORMDEF = 3
        absSCRIPT_TYPE_DOCDEF = 4
        absSCRIPT_TYPE_FIELDDEF = 5
        absSCRIPT_TYPE_IMGPROCOPT = 6
        absSCRIPT_TYPE_RECOGOPT = 7
        absSCRIPT_TYPE_AUTODOCRECOGOPT = 8
    End Enum

    Private Enum ResourceStrings
        NoneProfileName = 6024
        GaltarixPdfProfileName = 6025
    End Enum

#End Region

    Private Sub ConvertImgCompressOpt(ByRef oTableMap As TableMap, ByVal oNewParent As IBaseTable)
        Dim strName As String

        m_oCallStack.EnterTable(oTableMap.ExtName)

        ' Two default compression profiles are added: the None profile (1, 1, 5, 5, 5) and the PDF
        ' profile (2, 2, 4, 3, 3).
        Using oNewTable As IBaseTable = oNewParent.OpenChild(oTableMap)
            ' Resource names are "str" followed by the enum value, for example "str6024".
            strName = My.Resources.ResourceManager.GetString("str" & ResourceStrings.NoneProfileName)
            AddImgCompressOptRow(oNewTable, strName, 1, 1, 5, 5, 5)

            strName = My.Resources.ResourceManager.GetString("str" & ResourceStrings.GaltarixPdfProfileName)
            ' Product tokens are replaced before the name check, so the duplicate lookup uses the
            ' final name.
            AddImgCompressOptRow(oNewTable, KfxResourceManager.ReplaceProductTokens(strName), 2, 2, 4, 3, 3)
        End Using

        m_oCallStack.ExitTable()
    End Sub

    Private Sub AddImgCompressOptRow(ByRef oNewTable As IBaseTable, ByRef strName As String, ByRef nGaltarixID As Short, ByRef nDefaultFor As Short, ByRef nSensitivity As Short, ByRef nBackgroundQuality As Short, ByRef nPictureQuality As Short)
        Dim strCriteria As String = "SELECT Name FROM ImgCompressOpt WHERE Name=" & m_oEngine.Translator.DestinationDatabase.FormatValue("ImgCompressOpt", "Name", strName) & AddBatchWhere(True, oNewTable.TableMap, m_oEngine.DestPubBatchDefID, 32, 0, "", Nothing, Nothing)
        Using oTable As IBaseTable = oNewTable.OpenChild(oNewTable.TableMap, strCriteria)
            ' A profile with the same name in the destination batch scope is left as is. This
            ' keeps repeated runs from adding duplicates.
            If oTable.IsEOF = True Then
                oNewTable.GetNewRow()
                oNewTable.Value("Name") = strName
                oNewTable.Value("GaltarixID") = nGaltarixID
                oNewTable.Value("DefaultFor") = nDefaultFor
                oNewTable.Value("Sensitivity") = nSensitivity
                oNewTable.Value("BackgroundQuality") = nBackgroundQuality
                oNewTable.Value("PictureQuality") = nPictureQuality
                oNewTable.Value("PublishedBatchDefID") = m_oEngine.DestPubBatchDefID
                oNewTable.Update()
            End If
        End Using
    End Sub

    Private Sub ConvertJpeqQualityToImageCompress(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable)
        ' Before 4.3SP2, JPEGQuality table was directly in ImgReleaseOpt table
        ' Starting 4.3 SP2, Galtarix Standard Profiles were introduced and JPEGQuality column is moved to ImcCompressOpt table
        ' To assure backward compatibility for upgrades, when import/upgrade 4.2/4.3/4.3FP1 the column that was previously retained in ImgReleaseOpt is now used to set/retrieve value for the active release profile from ImgCompressOpt table
        ' For upgrades, the profile that is currently used as release and may not be existing in ImgCompress table will be imported and attached to the current release profile
        ' For upgrades, the value stored in ImgReleaseOpt column will no longer be used. Its value it's kept only for backward compatibility in case of downgrade

        ' The JPEG Quality value is a DWORD and the high bits mean the JPEG Quality control.
        Dim lJpegQuality As Integer, lOptId As Integer
        lJpegQuality = CInt(oOldTable.Value("JPEGQuality"))

        ' The sign bit of JPEGQuality marks a value that also carries packed compression settings.
        ' It must be tested before the masking below, because the stored value loses that bit.
        If (lJpegQuality And &H80000000) <> 0 Then
            Dim lRecogOptId As Integer = CInt(oNewTable.Value("RecogOptID"))
            Dim strName As String

            ' The compression profile is named after the destination RecogOpt row that the new row
            ' points to. That RecogOpt row is then linked to the profile through ImgCompressOptID.
            Using rs As New KcRecordset(m_oEngine.Translator.DestinationDatabase.OpenRecordset("SELECT * FROM RecogOpt WHERE RecogOptID = " & lRecogOptId))
                strName = rs.FieldValueString("Name")
                lOptId = UpdateImgCompressOpt(strName, lJpegQuality)
                rs.FieldValue("ImgCompressOptID") = lOptId
                rs.Update()
            End Using
        End If

        'Translate JPEGQuality field and keep only the low 15 bits
        oNewTable.Value("JPEGQuality") = lJpegQuality And &H7FFF
    End Sub

    Private Function UpdateImgCompressOpt(ByVal strName As String, ByVal lJpegQuality As Integer) As Integer
        ' A profile is matched by name within the destination published batch definition. An
        ' existing match is rewritten only in UpdateDuplicates mode; in any other mode its
        ' settings stay as they are, and only its ID is returned.
        Using oRs As New KcRecordset(m_oEngine.Translator.DestinationDatabase.OpenRecordset("SELECT * FROM ImgCompressOpt WHERE Name = " & m_oEngine.Translator.DestinationDatabase.FormatValue("ImgCompressOpt", "Name", strName) & " AND PublishedBatchDefID = " & m_oEngine.DestPubBatchDefID))
            If oRs.EOF = True Then
                oRs.AddNew()
                oRs.FieldValue("Name") = strName
                oRs.FieldValue("PublishedBatchDefID") = m_oEngine.DestPubBatchDefID
                oRs.FieldValue("ReadOnly") = 0
                UpdateImgCompressOptValues(oRs, lJpegQuality)
            ElseIf m_oEngine.TransferMode = ImportExportEngine.TransferModes.UpdateDuplicates Then
                UpdateImgCompressOptValues(oRs, lJpegQuality)
            End If
            Return oRs.FieldValueLong("ImgCompressOptID")
        End Using
    End Function

    Private Function UpdateImgCompressOptValues(ByRef oRecordset As IKdoRecordset, ByVal lJpegQuality As Integer) As Integer
        ' The packed fields are three bits each, so each result is 0 to 7. Sensitivity is bits
        ' 22-24, BackgroundQuality bits 19-21 and PictureQuality bits 16-18. For example
        ' &H80D4004B gives Sensitivity 3, BackgroundQuality 2 and PictureQuality 4.
        oRecordset.FieldValue("Sensitivity") = CInt(lJpegQuality And &H1C00000) / &H400000
        oRecordset.FieldValue("BackgroundQuality") = CInt(lJpegQuality And &H380000) / &H80000
        oRecordset.FieldValue("PictureQuality") = CInt(lJpegQuality And &H70000) / &H10000
        ' PictureQualityEnable is bit 30, so it is 0 or 1. It is 0 for &H80D4004B.
        oRecordset.FieldValue("PictureQualityEnable") = CInt(lJpegQuality And &H40000000) / &H40000000
        ' Every path through UpdateImgCompressOpt that writes values does so here, including the
        ' first save of a newly added row.
        oRecordset.Update()
    End Function

    Private Function Convert2HexStr(ByVal lID As Integer) As String
        ' The value is padded and cut to exactly 8 hex digits. For example 255 gives "000000FF"
        ' and -1 gives "FFFFFFFF".
        Convert2HexStr = Right$("00000000" & Hex$(lID), 8)
    End Function

    Private Sub UpdateGUID(ByRef oNewTable As IBaseTable)
        Dim oColumnMaps As ColumnMapCollection
        Dim oColumnMap As ColumnMap
        Dim strGUID As String

        oColumnMaps = oNewTable.TableMap.Columns

        For Each oColumnMap In oColumnMaps.Values
            ' Only unique-ID columns are checked. Columns that already hold a value are kept.
            If oColumnMap.ColumnType = IKdoLib.KfxDataType.ficKfxDBUniqueID Then
                strGUID = CStr(oNewTable.ColumnValue(oColumnMap))

                ' A Nothing value compares equal to "" in Visual Basic, so both cases get a new
                ' GUID.
                If strGUID Is Nothing Or strGUID = "" Then
                    ' Format "B" gives the braced form, for example
                    ' "{00000000-0000-0000-0000-000000000000}".
                    strGUID = Guid.NewGuid().ToString("B")

                    oNewTable.SetColumnValue(oColumnMap, strGUID, False)
                End If
            End If
        Next
    End Sub

#End Region

End Class
End Namespace
