Option Compare Text
Option Explicit On

Imports Galtarix.RENLETEC
Imports Galtarix.RENLETEC.Error
Imports Galtarix.RENLETEC.Interop
Imports System.Xml
Imports System.Xml.Schema

Module modUtilites

    Public Const MODE_SKIP_DUPLICATES = 0    ' Don't import duplicate users
    Public Const MODE_RENAME_DUPLICATES = 1  ' Rename duplicate users
    Public Const MODE_UPDATE_DUPLICATES = 2  ' Update duplicate users

    Public Const DATADEF_DTD = 0             ' Data is defined by Dtd
    Public Const DATADEF_SCHEMA = 1          ' Data is defined by Schema
    Public Const DATADEF_HTML = 2            ' Data is defined by HTML

    Public Const DATADEF_NONE = 3            ' Data defined by external file (not used)

    Public Const DATABASE_TYPE_ADMIN = 0     ' We are importing to an Admin database
    Public Const DATABASE_TYPE_PUBLISH = 1   ' We are importing to a Publishing database
    Public Const DATABASE_TYPE_BATCH = 2     ' We are importing to a Batch

    Public Const c_strSetup = "AscentCaptureSetup"
    Public Const c_strRuntime = "AscentCaptureRuntime"
    Public Const c_strRuntimeDocuments = "AscentCaptureRuntimeDocuments"

    ''' <summary>
    ''' The single value matches the literal 1000 that AddBatchWhere raises when it needs a batch
    ''' filter but lBatchID is zero.
    ''' </summary>
    Private Enum KfxErr
        KfxErrBatchID0InWhereClause = 1000
    End Enum

#Region "Other.Functions"

    ''' <summary>
    ''' Builds the error message as the resource text for the code, a space, then the detail. If no
    ''' resource exists for the code, GetResource yields Nothing, which concatenates as empty, so
    ''' the message is the detail with a leading space.
    ''' </summary>
    Public Sub RaiseError(ByVal eError As DbXmlConverter.KfxAcXmlErr, ByVal strError As String)
        Err.Raise(eError, "", GetResource(eError) & " " & strError)
    End Sub

    Public Sub RaiseError(ByVal eError As DbXmlConverter.KfxAcXmlErr)
        Err.Raise(eError, "", GetResource(eError))
    End Sub

    ''' <summary>
    ''' This overload is private and takes a plain Integer, so code in this module can raise numbers
    ''' that are not KfxAcXmlErr members, such as 1000 from AddBatchWhere.
    ''' </summary>
    Private Sub RaiseError(ByVal nError As Integer)
        Err.Raise(nError, "", GetResource(nError))
    End Sub

    ''' <summary>Database version of the version 7 sources that ConvertProcess converts.</summary>
    Public Const g_iVersion7 As Integer = 7

    ''' <summary>
    ''' GetResource returns these texts for ids 5001 to 5006 without a resource lookup.
    ''' </summary>
    Public Const c_str5001 As String = "Forms Processing"
    Public Const c_str5002 As String = "Index"
    Public Const c_str5003 As String = "Index Verify"
    Public Const c_str5004 As String = "Recognition Server"
    Public Const c_str5005 As String = "Validation"
    Public Const c_str5006 As String = "Verification"

    ''' <summary>
    ''' GetResource returns these texts for ids 6016 to 6022 without a resource lookup.
    ''' </summary>
    Public Const c_str6016 As String = "Integer (Long)"
    Public Const c_str6017 As String = "Integer (Short)"
    Public Const c_str6018 As String = "Float"
    Public Const c_str6019 As String = "DateTime"
    Public Const c_str6020 As String = "Binary"
    Public Const c_str6021 As String = "Boolean"
    Public Const c_str6022 As String = "String"

    ''' <summary>
    ''' The fixed ids above come from the constants. Any other id is looked up in the project
    ''' resources under "str" plus its decimal digits, so 1000 reads key "str1000".
    ''' ResourceManager.GetString returns Nothing when the key is absent.
    ''' </summary>
    Public Function GetResource(ByVal nResourceId As Integer) As String
        Select Case nResourceId
            Case 5001
                GetResource = c_str5001
            Case 5002
                GetResource = c_str5002
            Case 5003
                GetResource = c_str5003
            Case 5004
                GetResource = c_str5004
            Case 5005
                GetResource = c_str5005
            Case 5006
                GetResource = c_str5006
            Case 6016
                GetResource = c_str6016
            Case 6017
                GetResource = c_str6017
            Case 6018
                GetResource = c_str6018
            Case 6019
                GetResource = c_str6019
            Case 6020
                GetResource = c_str6020
            Case 6021
                GetResource = c_str6021
            Case 6022
                GetResource = c_str6022
            Case Else
                GetResource = My.Resources.ResourceManager.GetString("str" & nResourceId.ToString)
        End Select
    End Function

    ''' <summary>
    ''' Returns a SQL fragment that narrows a query on oTableMap to one published batch definition
    ''' and, on newer sources, to one batch. The fragment begins " WHERE" or " AND", depending on
    ''' whether the caller's statement already has a WHERE. Example: no existing WHERE, version 21,
    ''' table "Batch", definition 5, batch 9, no command: " WHERE Batch.PublishedBatchDefID=5 AND
    ''' Batch.BatchID=9". Below version 19, the result is "". The ByRef ids are read but never
    ''' assigned.
    ''' </summary>
    Public Function AddBatchWhere(ByVal bExistingWhere As Boolean, ByVal oTableMap As Schema.TableMap, ByRef lPubBatchDefID As Integer, ByVal lSrcDbVersion As Integer, ByRef lBatchID As Integer, Optional ByVal strOverrideTableName As String = "", Optional ByVal oCommand As IKdoLib.KdoCommand = Nothing, Optional ByVal pDatabase As IKdoLib.KdoDatabase = Nothing) As String
        Dim strWhere As String = ""
        Dim strTableName As String
        Dim strPublishedBatchDefID As String
        Dim strBatchId As String

        ' The override only changes the qualifier written before the column names. oTableMap still
        ' decides which columns exist.
        If Len(strOverrideTableName) > 0 Then
            strTableName = strOverrideTableName
        Else
            strTableName = oTableMap.Name
        End If

        ' The definition filter applies from source version 19, and only to tables that map a
        ' PublishedBatchDefID column.
        If lSrcDbVersion >= 19 AndAlso Not oTableMap.PubBatchDefIdColumn Is Nothing Then
            If bExistingWhere = False Then
                strWhere = " WHERE"
            Else
                strWhere = " AND"
            End If
            ' With both a command and a database, the database object formats the value text.
            ' Otherwise the value is written as plain decimal digits.
            If Not oCommand Is Nothing And Not pDatabase Is Nothing Then
                strPublishedBatchDefID = pDatabase.FormatCommandValue(strTableName, "PublishedBatchDefID", lPubBatchDefID, oCommand)
            Else
                strPublishedBatchDefID = CStr(lPubBatchDefID)
            End If
            strWhere = strWhere & " " & strTableName & ".PublishedBatchDefID=" & strPublishedBatchDefID
            ' Marks the clause as started, so the batch filter below is joined with AND instead of
            ' opening a second WHERE.
            bExistingWhere = True
        End If
        ' The batch filter applies from source version 21, and only to tables that map a BatchID
        ' column.
        If lSrcDbVersion >= 21 And Not oTableMap.BatchIdColumn Is Nothing Then
            If lBatchID <> 0 Then
                If bExistingWhere Then
                    strWhere = strWhere & " AND"
                Else
                    strWhere = strWhere & " WHERE"
                End If
                If Not oCommand Is Nothing And Not pDatabase Is Nothing Then
                    strBatchId = pDatabase.FormatCommandValue(strTableName, "BatchID", lBatchID, oCommand)
                Else
                    strBatchId = CStr(lBatchID)
                End If
                strWhere = strWhere & " " & strTableName & ".BatchID=" & strBatchId
            Else
                ' A zero batch id cannot be filtered on, so the call fails with error 1000 instead
                ' of returning a partial clause.
                RaiseError(1000)
            End If
        End If

        Return strWhere
    End Function

    ''' <summary>
    ''' Turns text into an XPath string literal. XPath 1.0 has no escape for a quote inside a
    ''' literal, so text containing apostrophes is split at them and rebuilt with concat. For
    ''' example, O'Brien becomes concat('O', "'", 'Brien'). Nothing or empty gives ''.
    ''' </summary>
    Public Function FormatXslToken(ByVal strSource As String) As String
        If String.IsNullOrEmpty(strSource) Then
            Return "''"
        ElseIf strSource.Contains("'") Then
            Return "concat('" + String.Join("', ""'"", '", strSource.Split("'"c)) + "')"
        Else
            Return "'" + strSource + "'"
        End If
    End Function

    ''' <summary>
    ''' Replaces each of the six characters " ; | # [ ] with "?". For example, a[b]; becomes a?b??.
    ''' The IndexOf pre-check skips all six Replace calls when none of the characters is present.
    ''' strSource must not be Nothing.
    ''' </summary>
    Public Function EscapeSqlChars(ByVal strSource As String) As String
        Dim strTarget As String
        Dim strSearch As String
        Dim strReplace As String

        strTarget = strSource
        If strTarget.IndexOf("""") >= 0 _
                Or strTarget.IndexOf(";") >= 0 _
                Or strTarget.IndexOf("|") >= 0 _
                Or strTarget.IndexOf("#") >= 0 _
                Or strTarget.IndexOf("[") >= 0 _
                Or strTarget.IndexOf("]") >= 0 Then
            strSearch = """"
            strReplace = "?"
            ReplaceChars(strTarget, strSearch, strReplace)
            strSearch = ";"
            strReplace = "?"
            ReplaceChars(strTarget, strSearch, strReplace)
            strSearch = "|"
            strReplace = "?"
            ReplaceChars(strTarget, strSearch, strReplace)
            strSearch = "#"
            strReplace = "?"
            ReplaceChars(strTarget, strSearch, strReplace)
            strSearch = "["
            strReplace = "?"
            ReplaceChars(strTarget, strSearch, strReplace)
            strSearch = "]"
            strReplace = "?"
            ReplaceChars(strTarget, strSearch, strReplace)
        End If

        Return strTarget
    End Function

    ''' <summary>
    ''' Uses VB's Replace with text comparison, so matching ignores case. The result is written back
    ''' through the ByRef argument.
    ''' </summary>
    Public Sub ReplaceChars(ByRef strTarget As String, ByVal strSearch As String, ByVal strReplace As String)
        strTarget = Replace(strTarget, strSearch, strReplace, , , vbTextCompare)
    End Sub

    ' Replaces occurrences of strFind that appear as whole words with strReplace
    ' in strOriginal and return the result.  A whole word is a match that has no
    ' alpha-numeric character or underscore ('_') directly before or after it.
    ' Ex.  Original        Find        Replace     Result
    '       MyTest          Test        Copied      MyTest
    '       This Test Is    Test        Done        This Done Is
    Public Function ReplaceWholeWord( _
         ByRef strOriginal As String, _
         ByVal strFind As String, _
         ByRef strReplace As String, _
         Optional ByVal lStartIndex As Integer = 1, _
         Optional ByVal lMaxReplaceCount As Integer = -1 _
         ) As String
        ' i counts replacements made; j holds the 1-based position of the next case-insensitive
        ' match. A lMaxReplaceCount of -1 never equals i, so the default means no limit.
        ' lStartIndex must be 1 or more, and text before it is copied unchanged.
        Dim i As Integer
        Dim j As Integer
        Dim strResult As String
        Dim strOriginalLower As String
        Dim bBreakBefore As Boolean
        Dim bBreakAfter As Boolean
        Dim lLengthFind, lLengthOriginal As Integer

        lLengthOriginal = Len(strOriginal)
        lLengthFind = Len(strFind)
        If lLengthOriginal = 0 Then
            ReplaceWholeWord = ""

        ElseIf (lLengthFind = 0) Or (lMaxReplaceCount = 0) Or (lStartIndex > lLengthOriginal) Then
            ReplaceWholeWord = strOriginal

        Else
            i = 0
            ' The search runs on a lowercased copy, but pieces are taken from strOriginal by
            ' position. Text outside replaced matches therefore keeps its original case.
            strOriginalLower = LCase(strOriginal)
            strFind = LCase(strFind)
            j = InStr(lStartIndex, strOriginalLower, strFind, vbTextCompare)

            ' Initialize the string we are building up with the current prefix of strOriginal.
            strResult = Left(strOriginal, lStartIndex - 1)

            Do While (i <> lMaxReplaceCount) And (j <> 0)
                ' Build up to the putative find string and add it on.
                strResult = strResult & Mid(strOriginal, lStartIndex, j - lStartIndex)

                ' See if we found a whole word.
                bBreakBefore = True
                ' bBreakBefore ends False when the match begins the string or follows a character
                ' that IsAlphaNumericChar rejects. False here means a word boundary.
                If j = 1 Then
                    bBreakBefore = False
                Else
                    If IsAlphaNumericChar(AscW(Mid(strOriginal, j - 1, 1))) = False Then
                        bBreakBefore = False
                    End If
                End If

                bBreakAfter = True
                ' A match that ends on the last character has nothing after it and counts as a
                ' boundary. Example: in "This Test" (9 chars), "test" at j=6 gives 6+4=10 > 9.
                If j + lLengthFind > lLengthOriginal Then
                    bBreakAfter = False
                Else
                    If IsAlphaNumericChar(AscW(Mid(strOriginal, j + lLengthFind, 1))) = False Then
                        bBreakAfter = False
                    End If
                End If

                ' Only a match with a boundary on both sides is replaced and counted. Otherwise
                ' the matched text is copied as it stood.
                If (bBreakBefore = False) And (bBreakAfter = False) Then
                    strResult = strResult & strReplace
                    i = i + 1
                Else
                    strResult = strResult & Mid(strOriginal, j, lLengthFind)
                End If

                ' Pick up with the character just after the find string.
                lStartIndex = j + lLengthFind

                ' Continue the loop, looking for the next instance of strFind.
                j = InStr(lStartIndex, strOriginalLower, strFind, vbTextCompare)
            Loop

            ' Add on the remainder of strOriginal (if any).
            If lStartIndex <= lLengthOriginal Then
                ' Reached after the last match or after the replacement limit. The unsearched tail
                ' is appended unchanged.
                strResult = strResult & Mid(strOriginal, lStartIndex)
            End If

            ReplaceWholeWord = strResult
        End If
    End Function

    ''' <summary>
    ''' Tests a UTF-16 code from AscW against ASCII digits, ASCII letters and underscore only. Any
    ''' other character, including accented letters, counts as a word boundary in ReplaceWholeWord.
    ''' </summary>
    Public Function IsAlphaNumericChar( _
         ByVal lKeyCode As Integer _
         ) As Boolean
        IsAlphaNumericChar = False
        If (lKeyCode >= 48) And (lKeyCode <= 57) Then       ' 0-9
            IsAlphaNumericChar = True
        ElseIf (lKeyCode >= 65) And (lKeyCode <= 90) Then   ' Upper case alfa
            IsAlphaNumericChar = True
        ElseIf (lKeyCode >= 97) And (lKeyCode <= 122) Then  ' Lower case alfa
            IsAlphaNumericChar = True
        ElseIf lKeyCode = 95 Then                           ' Underscore '_'
            IsAlphaNumericChar = True
        End If
    End Function

    ''' <summary>
    ''' Splits strLine into chunks chosen by GetNextBreak and joins them with strNewLine, placed
    ''' only between chunks. Example: "hello world" at width 5 gives "hello " and "world", since the
    ''' space stays at the end of the first chunk. An empty line returns "". lWidth must be at least
    ''' 1, or a chunk of length 0 can stop lCount from advancing.
    ''' </summary>
    Public Function WrapLine(ByRef strLine As String, ByRef lWidth As Integer, Optional ByRef strNewLine As String = vbCrLf) As String
        Dim lCount As Integer
        Dim lLen As Integer
        Dim strResult As String

        strResult = String.Empty
        lCount = 1
        Do While lCount <= Len(strLine)
            If Len(strResult) > 0 Then
                strResult = strResult & strNewLine
            End If
            lLen = GetNextBreak(strLine, lCount, lWidth) - lCount + 1
            strResult = strResult & Mid(strLine, lCount, lLen)
            lCount = lCount + lLen
        Loop

        Return strResult
    End Function

    ''' <summary>
    ''' Returns the last position of the next chunk. If lStartPos + lWidth is past the end, the rest
    ''' of the line fits. Otherwise it breaks at the last space at or before that position, so a
    ''' chunk can be lWidth + 1 long. With no space after lStartPos, it cuts exactly lWidth
    ''' characters.
    ''' </summary>
    Private Function GetNextBreak(ByRef strLine As String, ByRef lStartPos As Integer, ByRef lWidth As Integer) As Integer
        Dim lMaxPos As Integer
        Dim lSearchPos As Integer

        lMaxPos = lStartPos + lWidth
        If lMaxPos > Len(strLine) Then
            GetNextBreak = Len(strLine)
        Else
            lSearchPos = InStrRev(strLine, " ", lMaxPos, vbTextCompare)
            If lSearchPos < lStartPos Then
                lSearchPos = lMaxPos - 1
            End If
            GetNextBreak = lSearchPos
        End If
    End Function

    ''' <summary>
    ''' True when ".mdb" appears anywhere in the connection string, in any case. The test does not
    ''' check that the text is a file name.
    ''' </summary>
    Public Function IsAccessDB(ByRef strConnectionString As String) As Boolean
        Return (InStr(1, strConnectionString, ".mdb", vbTextCompare) > 0)
    End Function

#End Region

#Region "ADO Extension functions"

    ''' <summary>
    ''' Creates a command on oDatabase that runs the stored procedure named by strCommand.
    ''' GetSiteInfo uses it to build its command.
    ''' </summary>
    Public Function InitCommand(ByRef oDatabase As IKdoLib.IKdoDatabase, ByVal strCommand As String) As IKdoLib.KdoCommand
        Return oDatabase.GetNewCommand(strCommand, IKdoLib.CommandType.ctStoredProcedure)
    End Function


    ''' <summary>
    ''' Integer parameters are added with size 0. Type conversion defaults to ptNoConversion.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function AddIntegerParameter(ByRef oCommand As IKdoLib.IKdoCommand, ByVal strParameter As String, ByVal lValue As Integer, Optional ByVal eType As IKdoLib.ParameterType = IKdoLib.ParameterType.ptNoConversion) As IKdoLib.KdoParameter
        Return oCommand.AddParameter(strParameter, lValue, 0, eType)
    End Function

    ''' <summary>
    ''' The size passed is the string's current length, so strValue must not be Nothing.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function AddStringParameter(ByRef oCommand As IKdoLib.IKdoCommand, ByVal strParameter As String, ByVal strValue As String, Optional ByVal eType As IKdoLib.ParameterType = IKdoLib.ParameterType.ptNoConversion) As IKdoLib.KdoParameter
        Dim lSize As Integer

        lSize = strValue.Length
        Return oCommand.AddParameter(strParameter, strValue, lSize, eType)
    End Function

#End Region

#Region "XML I/O helper functions"

    ''' <summary>
    ''' Loads and optionally validates an XML file, with retries governed by the robust filesystem.
    ''' After each attempt, OperationNeedsRetry is told whether that attempt failed and decides
    ''' whether to repeat it. When retries stop after a failure, the last recorded exception is
    ''' thrown. The outer While ends after one pass, because the code after the inner loop either
    ''' throws or leaves bRetry False.
    ''' </summary>
    Public Function LoadXmlFromFile(ByVal strFileName As String, ByVal eValidationType As ValidationType) As XmlDocument
        Dim bLoadedOk As Boolean
        Dim bFixingDefaultValues As Boolean
        Dim oDocument As XmlDocument

        ' The COM filesystem object is wrapped in ComDisposer, so it is released when the Using
        ' ends, including when the method throws.
        Dim oFilesystem As New KfxFileSys.KfxRobustFilesystem()
        Using oDisposer As New ComDisposer(oFilesystem)
            Dim oLastError As Exception = Nothing
            oDocument = New XmlDocument()
            ' Keeps whitespace nodes so the document keeps its layout. SaveXmlToFile sets the same
            ' flag before writing.
            oDocument.PreserveWhitespace = True

            ' Registers strFileName as the file being read before any attempt. SaveXmlToFile
            ' passes the names in the opposite positions.
            oFilesystem.OperationStart(strFileName, "")
            Dim bRetry As Boolean = True

            While bRetry
                Do
                    Try
                        Dim readerSettings As New XmlReaderSettings()
                        readerSettings.ValidationType = eValidationType
                        ' The handler turns each validation message into an XmlException, so
                        ' validation failures take the same catch path as parse errors.
                        AddHandler readerSettings.ValidationEventHandler, AddressOf XmlValidationEventHandler

                        ' The external DTD beside the file is read through a URL resolver; Mono's XmlTextReader has none by default.
                        Dim oTextReader As New XmlTextReader(strFileName) With {.XmlResolver = New XmlUrlResolver()}
                        ' Wraps the text reader with the validating settings. The same XmlDocument
                        ' is reloaded on each attempt.
                        Dim Reader As XmlReader = XmlReader.Create(oTextReader, readerSettings)
                        Using Reader
                            oDocument.Load(Reader)
                        End Using

                        bLoadedOk = True
                        oLastError = Nothing
                    Catch xmlEx As XmlException
                        Dim exError As New KfxException("DBCopy", xmlEx)
                        ' The DTD repair is tried only once, only under DTD validation, and only
                        ' for this exception code. bFixingDefaultValues then blocks another
                        ' repair, so a repeat of the error is rethrown.
                        If Not bFixingDefaultValues AndAlso exError.Error = -2146233088 AndAlso eValidationType = ValidationType.DTD Then
                            ' The DTD may declare an empty default for a boolean attribute;
                            ' fix the DTD so that the default is "0", or else stop validating
                            If Not FixDefaultBooleanValuesInDtd(strFileName) Then
                                eValidationType = ValidationType.None
                            End If
                            bFixingDefaultValues = True
                        Else
                            ' Every other XmlException leaves the method at once, without
                            ' consulting the filesystem retry logic.
                            Throw
                        End If
                    Catch oEx As Exception
                        ' Record the exception and fall through.
                        oLastError = oEx
                    End Try
                    ' Ask the filesystem can we try to recover from the error
                    bRetry = (bLoadedOk = False) Or (oLastError IsNot Nothing)
                Loop While oFilesystem.OperationNeedsRetry(bRetry) = True
                ' The filesystem declined to retry after a failure, so the recorded error is
                ' raised to the caller.
                If bRetry Then
                    Throw oLastError
                End If
            End While

            Return oDocument
        End Using
    End Function

    ''' <summary>
    ''' Throwing from the handler stops oDocument.Load at the first validation problem and carries
    ''' the message and inner exception to LoadXmlFromFile.
    ''' </summary>
    Private Sub XmlValidationEventHandler(ByVal sender As Object, ByVal e As ValidationEventArgs)
        Throw New XmlException(e.Message, e.Exception)
    End Sub

    ''' <summary>
    ''' Saves with retries: a successful Save returns at once. Each failure records its exception
    ''' and asks OperationNeedsRetry whether to try again. Once it says no, the last failure is
    ''' thrown. PreserveWhitespace is set on the caller's document itself.
    ''' </summary>
    Public Sub SaveXmlToFile(ByRef oDocument As XmlDocument, ByVal strFileName As String)
        Dim exLastError As Exception

        Dim oFilesystem As New KfxFileSys.KfxRobustFilesystem()
        Using oDisposer As New ComDisposer(oFilesystem)
            oDocument.PreserveWhitespace = True

            oFilesystem.OperationStart("", strFileName)

            Do
                Try
                    oDocument.Save(strFileName)
                    Return
                Catch ex As Exception
                    exLastError = ex

                    ' Continue loop

                End Try
            Loop While oFilesystem.OperationNeedsRetry(True)

            Throw exLastError
        End Using
    End Sub

    ''' <summary>
    ''' Rewrites the external DTD named in the XML file's DOCTYPE, giving listed boolean attributes
    ''' a default of "0" instead of "". It returns False only when no DOCTYPE is found after the
    ''' first character. In that case LoadXmlFromFile turns validation off. Otherwise it writes the
    ''' DTD back and returns True, even if nothing was changed.
    ''' </summary>
    Private Function FixDefaultBooleanValuesInDtd(ByVal strFileName As String) As Boolean
        Dim strText As String
        Dim strAdpDtdPath As String = String.Empty
        Dim nExportSchemaVersion As Integer
        Dim nStartQuote As Integer, nEndQuote As Integer
        Dim oFieldsChanged As Collection
        Dim strExtractDtd As String, strExtractField As String
        Dim strDtdText As String

        Dim oFilesystem As New KfxFileSys.KfxRobustFilesystem()
        Using oDisposer As New ComDisposer(oFilesystem)
            ' Find the external DTD referenced by the file
            strText = oFilesystem.ReadFile(strFileName)

            Dim nPosExternalDtd As Integer = strText.IndexOf("<!DOCTYPE", 0, StringComparison.Ordinal)
            ' IndexOf returns -1 when the text is missing. A DOCTYPE at index 0 also returns False
            ' here.
            If nPosExternalDtd <= 0 Then Return False

            Dim nPosDrclose As Integer = strText.IndexOf(">", nPosExternalDtd, StringComparison.Ordinal)
            ' The system identifier is taken as the last quoted text before the DOCTYPE's first
            ' ">". Example: <!DOCTYPE Export SYSTEM "Export.dtd"> yields Export.dtd.
            nEndQuote = strText.LastIndexOf("""", nPosDrclose, nPosDrclose - nPosExternalDtd)
            nStartQuote = strText.LastIndexOf("""", nEndQuote - 1, nEndQuote - nPosExternalDtd) + 1

            strAdpDtdPath = strText.Substring(nStartQuote, nEndQuote - nStartQuote)

            ' A name with no backslash, or one starting with ".\" or "..\", is resolved against
            ' the folder of the XML file. Other paths are used as written.
            If strAdpDtdPath.StartsWith("..\") Or strAdpDtdPath.StartsWith(".\") Or Not strAdpDtdPath.Contains("\") Then
                ' File name is specified as a relative path or as a filename only then try to load the DTD from the same folder
                Dim path As New System.IO.FileInfo(strFileName)
                strAdpDtdPath = System.IO.Path.Combine(path.DirectoryName, strAdpDtdPath)
            End If

            ' Read the database version of the export
            nStartQuote = InStr(1, strText, "DatabaseVersion=""", vbTextCompare) + Len("DatabaseVersion=""")
            nEndQuote = InStr(nStartQuote + 1, strText, """", vbTextCompare)
            nExportSchemaVersion = CInt(Mid(strText, nStartQuote, nEndQuote - nStartQuote))

            ' Collect the boolean attributes whose empty default must become "0"
            strDtdText = oFilesystem.ReadFile(strAdpDtdPath)

            oFieldsChanged = New Collection()
            ' Only exports at version 12 have attributes to repair. For any other version the list
            ' stays empty and the DTD is written back unchanged.
            If nExportSchemaVersion = 12 Then
                oFieldsChanged.Add("AdvancedOcrOptions PDFLicenceEnabled")
                oFieldsChanged.Add("AdvancedOcrOptions ConvertToBitonal")
                oFieldsChanged.Add("AdvancedOcrOptions BoldEnabled")
                oFieldsChanged.Add("AdvancedOcrOptions UnderlineEnabled")
                oFieldsChanged.Add("AdvancedOcrOptions ItalicEnabled")
                oFieldsChanged.Add("AdvancedOcrOptions UncertainWordsEnabled")
                oFieldsChanged.Add("DocumentClass GaltarixPDFEnabled")
            End If

            For Each strExtractField In oFieldsChanged
                ' Builds the declaration template, where %1 becomes the element and attribute pair
                ' and %2 marks the default value. For example, the first entry matches <!ATTLIST
                ' AdvancedOcrOptions PDFLicenceEnabled (0|1) ""> and becomes the same text with
                ' "0". Matching ignores case but needs this exact spacing.
                strExtractDtd = Replace("<!ATTLIST %1 (0|1) ""%2"">", "%1", strExtractField, 1, -1, vbTextCompare)

                strDtdText = Replace( _
                            strDtdText, _
                            Replace(strExtractDtd, "%2", "", 1, -1, vbTextCompare), _
                            Replace(strExtractDtd, "%2", "0", 1, -1, vbTextCompare), _
                            1, _
                            -1, _
                            vbTextCompare)
            Next

            oFilesystem.WriteFile(strAdpDtdPath, strDtdText)
        End Using

        Return True
    End Function
#End Region

    ''' <summary>
    ''' When bCondition is False, raises error 2019 with the resource text "str2019". strMessage is
    ''' appended in parentheses only when that text is not empty, giving "&lt;text&gt; (message)".
    ''' </summary>
    Public Sub KfxAssert(ByRef bCondition As Boolean, Optional ByRef strMessage As String = "")
        Dim strError As String

        If bCondition Then
            ' Do nothing
        Else
            ' Otherwise raise an exception and exit dbcopy.
            strError = My.Resources.ResourceManager.GetString("str" & CStr(2019))
            If Len(strError) > 0 Then
                strError = strError & " (" & strMessage & ")"
            End If

            Err.Raise(2019, , strError)
        End If
    End Sub

    ''' <summary>
    ''' True only when neither table is external.
    ''' </summary>
    Public Function IsCopyFromDbToDb(ByVal oOldTable As IO.IBaseTable, ByVal oNewTable As IO.IBaseTable) As Boolean
        Return Not (oOldTable.IsExternal Or oNewTable.IsExternal)
    End Function

    ''' <summary>
    ''' True for an upgrade between internal tables that both support joins, from a source newer
    ''' than version 7. Sources at version 7 or lower, the value of g_iVersion7, are excluded. The
    ''' operands are joined with And, so every check runs.
    ''' </summary>
    Public Function IsDatabaseConversion(ByRef oEngine As ImportExportEngine, ByRef oOldTable As IO.IBaseTable, ByRef oNewTable As IO.IBaseTable) As Boolean
        Return (oEngine.OldDbVersion < oEngine.NewDbVersion) And _
               IsCopyFromDbToDb(oOldTable, oNewTable) And _
               IsNonXmlSource(oOldTable) And _
               IsNonXmlSource(oNewTable) And _
               (oEngine.OldDbVersion > 7)
    End Function

    ''' <summary>
    ''' The same tests as IsDatabaseConversion, but the versions must be equal and there is no lower
    ''' version bound.
    ''' </summary>
    Public Function IsDatabaseMove(ByRef oEngine As ImportExportEngine, ByRef oOldTable As IO.IBaseTable, ByRef oNewTable As IO.IBaseTable) As Boolean
        Return (oEngine.OldDbVersion = oEngine.NewDbVersion) And _
               IsCopyFromDbToDb(oOldTable, oNewTable) And _
               IsNonXmlSource(oOldTable) And _
               IsNonXmlSource(oNewTable)
    End Function

    ''' <summary>
    ''' A table qualifies only if it is internal and reports join support.
    ''' </summary>
    Private Function IsNonXmlSource(ByVal oTable As IO.IBaseTable) As Boolean
        Return (Not oTable.IsExternal) And (oTable.SupportsJoins())
    End Function

    Public Function GenerateGuid() As String
        Dim strResult As String

        ' The "B" format gives 32 hex digits in hyphenated groups inside braces, 38 characters in
        ' all.
        strResult = Guid.NewGuid().ToString("B")
        Return strResult
    End Function

    Public Function IsImport(ByVal oDestTable As IO.IBaseTable) As Boolean
        'If the destination table is internal, then an IsImport action is determined to return True
        Return Not oDestTable.IsExternal
    End Function

    ''' <summary>
    ''' Runs procGetSiteInfo and returns SiteName and SiteGUID through the ByRef arguments. Both
    ''' values are read from the recordset's current row, the first row it returns. The nested Using
    ''' blocks dispose the recordset before the command.
    ''' </summary>
    Public Sub GetSiteInfo(ByVal oKdoDb As IKdoLib.IKdoDatabase, _
                              ByRef strSiteName As String, _
                              ByRef strSiteGUID As String)

        Using oCommand As New KcCommand(InitCommand(oKdoDb, "procGetSiteInfo"))
            Using rs As New KcRecordset(oCommand.OpenRecordset)

                strSiteName = rs.FieldValueString("SiteName")
                strSiteGUID = rs.FieldValueString("SiteGUID")

            End Using
        End Using
    End Sub


    ''' <summary>
    ''' Returns True when procGetRelationshipCount reports a positive Count for the profile, table
    ''' type and right-hand id. A recordset with no rows returns False.
    ''' </summary>
    Public Function LookupRelationship(ByVal oKdoDb As IKdoLib.IKdoDatabase, ByVal strProfilePrimaryKey As String, _
                                       ByVal strRightTableType As String, ByVal strName As String) As Boolean
        LookupRelationship = False

        Dim oCmd = oKdoDb.GetNewCommand("procGetRelationshipCount", IKdoLib.CommandType.ctStoredProcedure)
        Using oCommand As New KcCommand(oCmd)
            ' Val reads the leading number of the text and Int drops any fraction, so "42abc"
            ' gives 42 and "" gives 0. Each parameter wrapper is disposed when its Using ends.
            Using oProfilePKParam As New KcParameter(oCommand.AddParameter( _
                "lProfilePrimaryKey", Int(Val(strProfilePrimaryKey))))

                Using oRightTableTypeParam As New KcParameter(oCommand.AddParameter( _
                    "lTableType", Int(Val(strRightTableType))))

                    Using oRightIdParam As New KcParameter(oCommand.AddParameter( _
                        "strRightID", strName))

                        Using rs As New KcRecordset(oCommand.OpenRecordset)

                            If Not rs.EOF Then
                                If rs.FieldValueLong("Count") > 0 Then
                                    LookupRelationship = True
                                End If
                            End If

                            rs.Close()

                        End Using
                    End Using
                End Using
            End Using
        End Using

    End Function

End Module
