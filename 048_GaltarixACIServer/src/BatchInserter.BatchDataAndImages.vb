' Moves an uploaded batch into the central system. UpdateBatchData links the batch row to its
' queue and process, writes the creation and lock data into it, points each document's OCR and PDF
' file names at the image target folder, and gives document unique IDs new consecutive values.
' dictionary_Restore moves dictionary paths under the server's OcrDict folder, copies the files
' they name from the batch folder, and uses IsPathInsideFolder to reject paths that leave that
' folder. CopyImages extracts or copies the Images, OCR and PDF content into the image directory.
' Both UpdateBatchData and CopyImages build folders as strImageDir plus
' Convert2HexStr(lExternalBatchID), with ".OCR" and ".PDF" siblings, so the rewritten file names
' and the copied files depend on the same m_oCreateInfo values.
Imports Galtarix.RENLETEC.Interop
Imports Galtarix.DBCopy

Partial Friend Class BatchInserter
	Implements IDisposable

#Region "Members"

#Region "Constants"

	''' <summary>
	''' Both stored procedures are opened with command type 5; the first runs on the system database
	''' and the second on the batch database.
	''' </summary>
	Private Const SP_PROCACCESSUNIQUEID As String = "procAccessUniqueID"
	Private Const SP_PROCDOCUMENTS As String = "qryDocument_002"

#End Region

#Region "Variables"

#End Region

#End Region


	''' <summary>
	''' The steps run in a fixed order: queue lookup, batch row update, file name rewrite, unique ID
	''' renumbering. The queue lookup comes first because the QueueID written to the batch row comes
	''' from it.
	''' </summary>
	Private Sub UpdateBatchData()
		Const cstrRoutine As String = "BatchInserter.UpdateBatchData"
		Dim strDocFullOCR As String
		Dim strDocFullPDF As String
		Dim strDocumentName As String
		Dim lDocCount As Integer
		Dim lOldUniqueID As Integer
		Dim lNewUniqueID As Integer
		Dim lRC As Integer
		Dim Mutex1 As New Mutex()
		Dim strTargetFolder As String
		Dim oKSMLog As New KDBLog()

		Try
			Dim oCmd As Galtarix.IKdoLib.KdoCommand = Nothing
			Dim oRS As Galtarix.IKdoLib.KdoRecordset = Nothing

			'   Set new unique process, and queueID
			LocalizeBatchTimes()
			' When the state is 32 and the process unique ID is acirsa.exe (compared without
			' regard to case), the queue is looked up under scan.exe instead.
			If (m_oUnlockInfo.lState = 32) And _
			  (StrComp(m_oUnlockInfo.strProcessUniqueID, "acirsa.exe", CompareMethod.Text) = 0) Then
				m_oUnlockInfo.strProcessUniqueID = "scan.exe"
			End If
			oCmd = m_oBatchKdoDatabase.GetNewCommand("#", CType(10, Galtarix.IKdoLib.CommandType))
			' Finds the queue and original process for the process with this unique ID and
			' published batch definition; AddBatchWhere appends the batch filter. Only the current
			' row is read, so if several rows match, the first one is used.
			Dim strCmd1 As String = "SELECT QueueID, OriginalProcessID" & _
					" FROM BatchQueue" & _
					" INNER JOIN Processes ON BatchQueue.ProcessID=Processes.ProcessID" & _
					" WHERE Processes.UniqueID=" & _
						  m_oBatchKdoDatabase.FormatValue("Processes", "UniqueID", m_oUnlockInfo.strProcessUniqueID) & _
					" And Processes.PublishedBatchDefID=" & _
						  m_oBatchKdoDatabase.FormatCommandValue("Processes", "PublishedBatchDefID", m_oCreateInfo.lBatchClassId, oCmd) & _
						  AddBatchWhere(True, "BatchQueue", oCmd)
			oCmd.Command = strCmd1
			Dim rsQueue As Galtarix.IKdoLib.KdoRecordset = m_oBatchKdoDatabase.OpenCommandRecordset(oCmd)
			Using oKcQueueRs As New KcRecordset(rsQueue)
				m_oUnlockInfo.lProcessID = rsQueue.FieldValueLong("OriginalProcessID")
				m_oUnlockInfo.lQueueID = rsQueue.FieldValueLong("QueueID")
			End Using
			oKSMLog.StringLog("UpdateBatchMDBFile: new batch name = " & m_oCreateInfo.strBatchName)
			oKSMLog.StringLog("UpdateBatchMDBFile: new batch ID = " & m_oCreateInfo.lExternalBatchID)

			' The batch row is filled from m_oCreateInfo and m_oUnlockInfo, and the QueueID value
			' comes from the lookup above.
			oRS = GetBatchRow()
			Using oKcBatchRs As New KcRecordset(oRS)
				oRS.Edit()
				oRS.FieldValue("ExternalBatchID") = m_oCreateInfo.lExternalBatchID
				oRS.FieldValue("Name") = m_oCreateInfo.strBatchName
				oRS.FieldValue("ValProfileKey") = m_oCreateInfo.lValProfileKey
				oRS.FieldValue("ImageDir") = m_oCreateInfo.strImageDir
				oRS.FieldValue("ScannerModel") = m_oCreateInfo.strScannerModel
				oRS.FieldValue("ScannerManufacturer") = m_oCreateInfo.strScannerManufacturer
				SubstituteBatchCustomProperties()
				oRS.FieldValue("QueueID") = m_oUnlockInfo.lQueueID
				oRS.FieldValue("State") = GetModifiedBatchState()

				' BatchGUID is rewritten when the source batch is older than 5.5, or when
				' ScriptTest is set and the file is Current_BatchMdb. For example, a 5.0 source is
				' rewritten, and a 5.5 source with ScriptTest off keeps its GUID.
				Dim bUpdateBatchGUID As Boolean = False
				Dim iMajor As Integer = 5
				Dim iMinor As Integer = 5

				If Not SourceBatchIsAtLeastVersion(iMajor, iMinor) Then
					bUpdateBatchGUID = True
				Else
					If ScriptTest And BatchFileType = BatchFileTypeEnum.Current_BatchMdb Then
						bUpdateBatchGUID = True
					End If
				End If

				If bUpdateBatchGUID Then
					oRS.FieldValue("BatchGUID") = m_oCreateInfo.strBatchGUID
					' Update then Edit commits the GUID first, and the signature flag and page
					' signatures go into a second edit of the same row.
					oRS.Update()
					oRS.Edit()

					oRS.FieldValue("AcisPUtilSignature") = True
					SetPageSignatures()
				End If

				'Begin Lock ID
				oRS.FieldValue("LockID") = m_oBatchSemaphore.LockID
				'End Lock ID


				oRS.Update()
			End Using

			'   TTP 648
			'Updating OCRFT and PDF file names
			strTargetFolder = m_oCreateInfo.strImageDir + "\" + Convert2HexStr(m_oCreateInfo.lExternalBatchID)
			' Each document's OCR and PDF file names keep only their file part and are moved under
			' the target folder's ".OCR" and ".PDF" siblings, the folders CopyImages fills.
			oCmd = m_oBatchKdoDatabase.GetNewCommand(SP_PROCDOCUMENTS, CType(5, Galtarix.IKdoLib.CommandType))
			Using oKcCmd As New KcCommand(oCmd)
				oRS = m_oBatchKdoDatabase.OpenCommandRecordset(oCmd)
				Using oKcOcrPdfRs As New KcRecordset(oRS)
					Do While Not oRS.EOF

						' Rows whose two names are both empty are not edited.
						strDocFullOCR = oRS.FieldValueString("OcrConvertedFileName")
						strDocFullPDF = oRS.FieldValueString("PDFGenerationFileName")
						'   TTP 891: Do not set the OCRFileType field with singular formats
						If (Len(strDocFullOCR) > 0) Or (Len(strDocFullPDF) > 0) Then
							oKSMLog.StringLog("Old OCRFT = " & strDocFullOCR)
							oKSMLog.StringLog("Old PDF = " & strDocFullPDF)

							oRS.Edit()

							If Len(strDocFullOCR) > 0 Then
								' Keeps the text after the last backslash. For example,
								' "C:\a\b\doc1.txt" has its last "\" at 7 of 15 characters, so
								' Right takes 8 and gives "doc1.txt". A name with no backslash is
								' kept whole because InStrRev returns 0.
								strDocumentName = Right(strDocFullOCR, Len(strDocFullOCR) - InStrRev(strDocFullOCR, "\"))
								'=====================================================================
								strDocFullOCR = strTargetFolder + ".OCR\" + strDocumentName
								'=====================================================================
								oKSMLog.StringLog("New OCRFT = " & strDocFullOCR)
								oRS.FieldValue("OcrConvertedFileName") = strDocFullOCR
							End If
							If Len(strDocFullPDF) > 0 Then
								strDocumentName = Right(strDocFullPDF, Len(strDocFullPDF) - InStrRev(strDocFullPDF, "\"))
								'=====================================================================
								strDocFullPDF = strTargetFolder + ".PDF\" + strDocumentName
								'=====================================================================
								oKSMLog.StringLog("New PDF = " & strDocFullPDF)
								oRS.FieldValue("PDFGenerationFileName") = strDocFullPDF
							End If
							oRS.Update()
						End If
						oRS.MoveNext()
					Loop
				End Using
			End Using

			' Counts the batch's documents with a nonzero UniqueID. That count is passed as the
			' increment, and the renumbering query below uses the same filter.
			oRS = m_oBatchKdoDatabase.OpenRecordset("SELECT Count(*) As RecCount" + _
			  " From BatchDocument Where UniqueID <> 0" + AddBatchWhere(True, "BatchDocument", Nothing))
			Using oKcCountRs As New KcRecordset(oRS)
				lDocCount = oRS.FieldValueLong("RecCount")
			End Using

			If lDocCount > 0 Then
				oKSMLog.StringLog("Read and Update the unique ID")
				' The count goes in as lIncrementBy, and the value read back from parameter index
				' 1 becomes the first new ID.
				oCmd = m_oKdoDbACSystem.GetNewCommand(SP_PROCACCESSUNIQUEID, CType(5, Galtarix.IKdoLib.CommandType))
				Using oKcCmd2 As New KcCommand(oCmd)
					Using kc1 As New KcParameter(oCmd.AddParameter("lInUniqueID", 0, 0, CType(0, Galtarix.IKdoLib.ParameterType)))
						Using kc2 As New KcParameter(oCmd.AddParameter("lOutUniqueID", 0, 0, CType(2, Galtarix.IKdoLib.ParameterType)))
							Using kc3 As New KcParameter(oCmd.AddParameter("lIncrementBy", lDocCount, 0, CType(0, Galtarix.IKdoLib.ParameterType)))
								oCmd.Execute(False)
								lRC = 1
								lNewUniqueID = oCmd.ParameterValue(lRC)
							End Using
						End Using
					End Using
				End Using

				oKSMLog.StringLog("Map remote unique IDs to Central unique IDs")
				' The rows get consecutive IDs starting at the returned value. For example, a
				' returned 1000 and three documents give 1000, 1001 and 1002.
				oRS = m_oBatchKdoDatabase.OpenRecordset("SELECT BatchID, DocID, UniqueID" + _
				  " From BatchDocument Where UniqueID <> 0" + AddBatchWhere(True, "BatchDocument", Nothing))
				Using oKcDocRs As New KcRecordset(oRS)
					While oRS.EOF = False
						lOldUniqueID = oRS.FieldValueLong("UniqueID")
						oRS.Edit()
						oRS.FieldValue("UniqueID") = lNewUniqueID
						oRS.Update()
						lNewUniqueID = lNewUniqueID + 1
						oRS.MoveNext()
					End While
					Mutex1.Relinquish(True)
				End Using
			End If
			oKSMLog.StringLog("UpdateBatchData: exit")
		Catch ex As Exception
			' The source is the routine name plus the Erl position, with any existing Err.Source
			' put in front. It is logged and then raised again with the same number and
			' description.
			Dim errSource As String = cstrRoutine + " (" + CStr(Erl()) + ")"
			If Len(Err.Source) > 0 Then
				errSource = Err.Source + ";" + errSource
			End If
			oKSMLog.StringLog(String.Concat(errSource, ": error (", Str(Err.Number), "), ", Err.Description))

			Err.Raise(Err.Number, errSource, Err.Description)
		Finally
			' The log object is disposed on both the success and error paths.
			If oKSMLog IsNot Nothing Then
				DirectCast(oKSMLog, IDisposable).Dispose()
			End If

		End Try
	End Sub


	''' <summary>
	''' For each row of strTable with this published batch definition, the path in strColumn must
	''' contain "OcrDict\" and is rewritten to start at the server path. For example,
	''' "D:\old\OcrDict\lex\a.dic" with a server path of "E:\srv\" becomes
	''' "E:\srv\OcrDict\lex\a.dic", and "lex\a.dic" is copied from the batch folder if it is there.
	''' The server path is joined without a separator, so it must end with one. Errors go to
	''' DebugCode.LogError with the Erl position.
	''' </summary>
	Private Sub dictionary_Restore(ByRef oKdoDb As Galtarix.IKdoLib.KdoDatabase, _
	  ByRef strTable As String, ByRef strColumn As String, _
	  ByRef lPublishedBatchDefID As Integer)

		Const cstrRoutine As String = "BatchInserter.dictionary_Restore"
		Dim lLocation As Integer
		Dim strDir As String
		Dim oRS As Galtarix.IKdoLib.KdoRecordset
		Dim strSQL As String
		Dim strFileName As String

		Try

			strSQL = "SELECT * FROM " + strTable + " WHERE PublishedBatchDefID = " + _
			  CStr(lPublishedBatchDefID)

30:
			oRS = oKdoDb.OpenRecordset(strSQL)
			Using oKcDictRs As New KcRecordset(oRS)
35:

				With oRS
40:
					If .EOF = False Then
						Do
							strDir = Trim(.FieldValueString(strColumn))
							If Len(strDir) > 0 Then
50:
								' Text comparison, so any case of "OcrDict\" matches. A value
								' without it raises 6200, while an empty or blank value is
								' skipped.
								lLocation = InStr(1, strDir, "OcrDict\", CompareMethod.Text)
								If lLocation < 1 Then
55:
									Err.Raise(6200, "", ErrorCodes.GetString(6200, "OcrDict\"))
								End If
60:
								' An empty server path raises 6201 instead of rewriting.
								If Len(GetAcServerPath()) Then
									' The part after "OcrDict\" must resolve inside the server's
									' OcrDict folder, so a value such as "..\x.dic" raises 6200
									' before any edit or copy.
									If Not IsPathInsideFolder(GetAcServerPath() & "OcrDict\", Mid(strDir, lLocation + Len("OcrDict\"))) Then
										Err.Raise(6200, "", ErrorCodes.GetString(6200, "OcrDict\"))
									End If
70:
									.Edit()

									.FieldValue(strColumn) = GetAcServerPath() & Mid(strDir, lLocation)
80:
									.Update()

85:
									strFileName = Mid(strDir, lLocation + Len("OcrDict\"))
90:
									' A file that is missing from the batch folder leaves the
									' rewritten path in place and is not copied.
									If ACIFileHelper.DoesFileExist(m_strBatchFolder & strFileName) Then
95:
										ACIFileHelper.CopyFile(m_strBatchFolder & strFileName, GetAcServerPath() & "OcrDict\" & strFileName)
									End If

								Else
65:
									Err.Raise(6201, "", ErrorCodes.LookupLogMessage(6201))
								End If
							End If
100:
							' The starting EOF check keeps an empty result from entering the Do
							' loop.
							.MoveNext()
110:
						Loop Until .EOF = True
					End If

				End With
			End Using
		Catch ex As Exception
			Dim strSource As String = cstrRoutine + " (" + CStr(Erl()) + ")"
			If Len(Err.Source) > 0 Then
				strSource = Err.Source + ";" + strSource
			End If
			DebugCode.LogError(Err.Number, 0, 0, strSource, Erl(), Err.Description, True)
		End Try

	End Sub

	''' <summary>
	''' Makes both paths full (resolving ".." segments) and compares prefixes without regard to
	''' case. The base gets a trailing separator so "C:\srv\OcrDict2\x" does not pass for
	''' "C:\srv\OcrDict". For example, "..\x.dic" under "C:\srv\OcrDict\" resolves to "C:\srv\x.dic"
	''' and fails. A rooted strRelative replaces the base in Path.Combine and fails unless it lies
	''' inside.
	''' </summary>
	Private Shared Function IsPathInsideFolder(ByVal strFolder As String, ByVal strRelative As String) As Boolean
		Dim strBase As String = System.IO.Path.GetFullPath(strFolder)
		If Not strBase.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
			strBase &= System.IO.Path.DirectorySeparatorChar
		End If
		Dim strFull As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(strBase, strRelative))
		Return strFull.StartsWith(strBase, StringComparison.OrdinalIgnoreCase)
	End Function

#Region "CopyImages"
	''' <summary>
	''' Works in two modes, chosen by whether the source Images folder holds .cab files. PushDir and
	''' PopDir move each Folder's Path down and back up, and the OCR and PDF steps need both folders
	''' popped back to the batch folder and the image directory first. Errors are logged through
	''' DebugCode.LogError and are not raised again with Err.Raise as in UpdateBatchData.
	''' </summary>
	Public Sub CopyImages()
		Const cstrRoutine As String = "BatchInserter.CopyImages"
		Dim aset As FileAttrList
		Dim oSourceAttrFolder As New Folder
		Dim oDestAttrFolder As New Folder
		Dim oKSMLog As New KDBLog()

		Try
10:
			oSourceAttrFolder.Path = m_strBatchFolder

20:
			oDestAttrFolder.Path = m_oCreateInfo.strImageDir
30:
			' A DriveType of 1 or less stops the copy with error 4004, whose message comes from
			' resources followed by the destination path.
			If oDestAttrFolder.DriveType <= 1 Then
40:
				Err.Raise(4004, cstrRoutine, My.Resources.ResourceManager.GetString("str" & CStr(4004)) + oDestAttrFolder.Path)
			End If

50:
			oSourceAttrFolder.PushDir("Images")

60:
			oDestAttrFolder.PushDir(Convert2HexStr(m_oCreateInfo.lExternalBatchID))

70:
			oKSMLog.StringLog("Attempting Images Copy")
80:
			oKSMLog.StringLog("Source - " & oSourceAttrFolder.Path)
90:
			oKSMLog.StringLog("Dest - " & oDestAttrFolder.Path)
100:

			Dim kfsimages As Galtarix.KfxFileSys.KfxRobustFilesystem = New Galtarix.KfxFileSys.KfxRobustFilesystemClass()
			Using kc As New ComDisposer(kfsimages)
				Dim listofzips() As String = Nothing
130:
				' Names from GetFiles are joined straight onto the folder paths. For example,
				' "0001.cab" is extracted into the destination path plus "0001".
				kfsimages.GetFiles(oSourceAttrFolder.Path, "*.cab", listofzips)
				Dim size As Integer = UBound(listofzips) + 1
				Dim unzipper As New CabLibCom.Cab()
				Dim indivfile As Integer
				Dim individualcab As String
				Dim folderNameWithoutExt As String
				If size > 0 Then
					'contains cab
140:
					For indivfile = 0 To size - 1
150:
						individualcab = listofzips(indivfile)
170:
						folderNameWithoutExt = oDestAttrFolder.Path & Left(individualcab, Len(individualcab) - Len(".cab"))
						unzipper.DecompressFolder(oSourceAttrFolder.Path & individualcab, folderNameWithoutExt)
					Next
210:
					' After the cab loop, OCR.cab and PDF.cab are looked for in the batch folder
					' itself and extracted into the ".OCR" and ".PDF" siblings.
					oSourceAttrFolder.PopDir()
220:
					oDestAttrFolder.PopDir()

					individualcab = oSourceAttrFolder.Path & "OCR.cab"
230:
					If kfsimages.FileExists(individualcab, False) = True Then
240:
						oDestAttrFolder.PushDir(Convert2HexStr(m_oCreateInfo.lExternalBatchID) & ".OCR")

						unzipper.DecompressFolder(individualcab, oDestAttrFolder.Path)

270:
						oDestAttrFolder.PopDir()
					End If                  'OcrCabFile does not exists.

					individualcab = oSourceAttrFolder.Path & "PDF.cab"
290:
					If kfsimages.FileExists(individualcab, False) = True Then
300:
						oDestAttrFolder.PushDir(Convert2HexStr(m_oCreateInfo.lExternalBatchID) & ".PDF")

						unzipper.DecompressFolder(individualcab, oDestAttrFolder.Path)

370:
						oDestAttrFolder.PopDir()
					End If                 'PdfCabFile Doesnot Exists
				Else
					'NOT contains cab
					If m_BatchInserterFlags.RetainImages Then
480:
						' With RetainImages set and BatchProperties.XML present, the uploaded file
						' times are applied from the batch folder before the copy.
						If ACIFileHelper.DoesFileExist(m_strBatchFolder + "\BatchProperties.XML") Then
485:
							Dim uploadedFileTimesObj As New BatchPropertiesXML()
490:
							uploadedFileTimesObj.SetUploadedFileTimes(m_strBatchFolder)
							uploadedFileTimesObj.Dispose()
							uploadedFileTimesObj = Nothing
						End If
					End If
500:

					' The destination is created when it is missing, and the Images folder is
					' copied only if it exists.
					If (kfsimages.DirectoryExists(oDestAttrFolder.Path, False) = False) Then
510:

						kfsimages.CreateDirectory(oDestAttrFolder.Path)
					End If

					If kfsimages.DirectoryExists(oSourceAttrFolder.Path, False) = True Then
520:
						CopyDirectory(oSourceAttrFolder.Path, oDestAttrFolder.Path)
					End If

630:
					' ImgAttrs.XML, when present, applies its attribute list to the copied images.
					If ACIFileHelper.DoesFileExist(m_strBatchFolder + "ImgAttrs.XML") Then
640:
						aset = New FileAttrList
650:
						aset.ApplyAttrList(m_strBatchFolder + "ImgAttrs.XML", oDestAttrFolder.Path)
						aset = Nothing
					End If

760:
					' Both folders go back to their roots so the OCR and PDF steps can push their
					' own subfolders.
					oSourceAttrFolder.PopDir()
770:
					oDestAttrFolder.PopDir()

780:
					oSourceAttrFolder.PushDir("OCR")
790:
					' A missing OCR folder skips this step, and the PDF step still runs.
					If kfsimages.DirectoryExists(oSourceAttrFolder.Path, False) = True Then
800:
						oDestAttrFolder.PushDir(Convert2HexStr(m_oCreateInfo.lExternalBatchID) & ".OCR")
810:
						oKSMLog.StringLog("Attempting OCR Copy")
820:
						oKSMLog.StringLog("Source - " & oSourceAttrFolder.Path)
830:
						oKSMLog.StringLog("Dest - " & oDestAttrFolder.Path)
840:
						If kfsimages.DirectoryExists(oDestAttrFolder.Path, False) = False Then
850:
							kfsimages.CreateDirectory(oDestAttrFolder.Path)
						End If
860:
						kfsimages.CopyDirectory(oSourceAttrFolder.Path, oDestAttrFolder.Path)
870:
						oDestAttrFolder.PopDir()
					End If
880:
					oSourceAttrFolder.PopDir()
890:
					oSourceAttrFolder.PushDir("PDF")
900:
					' A missing PDF folder skips the PDF copy.
					If kfsimages.DirectoryExists(oSourceAttrFolder.Path, False) = True Then
910:
						oDestAttrFolder.PushDir(Convert2HexStr(m_oCreateInfo.lExternalBatchID) & ".PDF")
920:
						oKSMLog.StringLog("Attempting PDF Copy")
930:
						oKSMLog.StringLog("Source - " & oSourceAttrFolder.Path)
940:
						oKSMLog.StringLog("Dest - " & oDestAttrFolder.Path)
950:
						If kfsimages.DirectoryExists(oDestAttrFolder.Path, False) = False Then
960:
							kfsimages.CreateDirectory(oDestAttrFolder.Path)
						End If
970:

						kfsimages.CopyDirectory(oSourceAttrFolder.Path, oDestAttrFolder.Path)
					End If 'PDFGenLoc exists
				End If  'Size > 0

				oSourceAttrFolder = Nothing
				oDestAttrFolder = Nothing

980:
				oKSMLog.StringLog("Document Files Copied!")
			End Using
		Catch ex As Exception
			Dim strSource As String = cstrRoutine + " (" + CStr(Erl()) + ")"
			If Len(Err.Source) > 0 Then
				strSource = Err.Source + ";" + strSource
			End If
			oSourceAttrFolder = Nothing
			oDestAttrFolder = Nothing

			DebugCode.LogError(Err.Number, 0, 0, strSource, Erl(), Err.Description, True)
		Finally
			If oKSMLog IsNot Nothing Then
				DirectCast(oKSMLog, IDisposable).Dispose()
			End If

		End Try

	End Sub

#End Region

End Class
