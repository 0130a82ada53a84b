' Turns the page list of a batch XML node into a list of image files, imports those files into a
' capture batch in chunks, then hands back each file's imported pages one file at a time. Calls go
' in this order: ExtractFilesFromBatch builds the list with document pages first and loose pages
' after. CacheDocumentPages and CacheLoosePages do the import, and repeated calls to
' ProcessPagesFromNextFile walk the list, importing on demand any file that still has no pages. A
' cancel or a failed chunk marks the cache invalid and stops further caching until ClearCache
' runs. Names of files cleared from the cache accumulate in FileNamesProcessed.
Imports Galtarix.RENLETEC

Imports Galtarix.Capture.CaptureModule.InteropServices

Imports System.IO

''' <summary>
''' One image file from the XML: the path given to the import, its optional original name, the name
''' recorded once it is imported, and the pages that import produced.
''' </summary>
Friend Class clsCachedFile

	Public ImportedFileName As String
	Public OriginalFileName As String
	Public CustomizedFileName As String
	''' <summary>
	''' Filled by LoadCollection with the pages the import assigned to this file; empty until then.
	''' </summary>
	Public PageCollection As New List(Of IPage)
	Public DocumentPage As Boolean
	''' <summary>
	''' Set when the import ran but gave this file no pages, so ProcessPagesFromNextFile does not
	''' import it again.
	''' </summary>
	Public IsSeparator As Boolean

	Public Sub New()

		ImportedFileName = String.Empty
		OriginalFileName = String.Empty
		CustomizedFileName = String.Empty

	End Sub

End Class

Friend Class clsFileCache

	''' <summary>
	''' Files per import chunk; a chunk is imported, and CachingFiles raised, each time the running
	''' file count reaches a multiple of this.
	''' </summary>
	Private Const c_lMaxCacheInterval As Integer = 20

	Private m_oFileNamesProcessed As List(Of String)
	Private m_oCachedFiles As List(Of clsCachedFile)

	''' <summary>
	''' Running count of queued files across both cache calls; it is not reset between
	''' CacheDocumentPages and CacheLoosePages.
	''' </summary>
	Private m_lCachedFilesAdded As Integer
	''' <summary>
	''' 1-based position of the file last taken by ProcessPagesFromNextFile; 0 means the walk has
	''' not started.
	''' </summary>
	Private m_lCurrentFile As Integer
	Private m_lCachedFilesProcessed As Integer

	Private m_bCacheInvalid As Boolean

	''' <summary>
	''' 1-based running index of the first loose-page file.
	''' </summary>
	Private m_lFirstLoosePage As Integer
	Private m_lLastLoosePage As Integer
	''' <summary>
	''' Batch counts captured before each import so RollBackBatchState can delete exactly what that
	''' import added.
	''' </summary>
	Private m_lLastDoc As Integer
	Private m_lLastDocPage As Integer

	''' <summary>
	''' bCancel is ByRef so a handler can stop caching; ProcessingFiles offers no such flag.
	''' </summary>
	Public Event CachingFiles(ByVal lCurrent As Integer, ByVal lMax As Integer, ByRef bCancel As Boolean)
	Public Event ProcessingFiles(ByVal lCurrent As Integer, ByVal lMax As Integer)

	Private Sub Class_Initialize_Renamed()
		' The processed-names list must exist before ClearCache(True) calls Clear on it;
		' m_oCachedFiles is still Nothing here, so no names are moved.
		ResetFileNames()
		ClearCache(True)
	End Sub

	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()

	End Sub

	''' <summary>
	''' Before the cache is emptied, each file's imported name is appended to the processed-names
	''' list, plus its customized name when that is set and differs. Passing True then discards that
	''' list too, so only False keeps the history. All counters and the invalid flag are reset.
	''' </summary>
	Public Sub ClearCache(ByVal bClearProcessedFiles As Boolean)
		Dim oCachedFile As clsCachedFile

		If Not m_oCachedFiles Is Nothing Then
			For Each oCachedFile In m_oCachedFiles
				m_oFileNamesProcessed.Add(oCachedFile.ImportedFileName)
				If (Not oCachedFile.CustomizedFileName = "") And
					(Not oCachedFile.CustomizedFileName = oCachedFile.ImportedFileName) Then
					m_oFileNamesProcessed.Add(oCachedFile.CustomizedFileName)
				End If
			Next

			m_oCachedFiles.Clear()
		End If

		m_oCachedFiles = New List(Of clsCachedFile)

		m_lCachedFilesAdded = 0
		m_lCurrentFile = 0
		m_lCachedFilesProcessed = 0

		m_lFirstLoosePage = 0
		m_bCacheInvalid = False

		m_lLastLoosePage = 0
		m_lLastDoc = 0
		m_lLastDocPage = 0

		If bClearProcessedFiles = True Then
			m_oFileNamesProcessed.Clear()
		End If
	End Sub

	Public ReadOnly Property FileNamesProcessed As List(Of String)
		Get
			Return m_oFileNamesProcessed
		End Get
	End Property

	Public ReadOnly Property CurrentProcessedFileName() As String
		Get
			Dim strCurProcFile As String
			Dim oCurrentFile As clsCachedFile

			strCurProcFile = ""

			' m_lCurrentFile is 1-based, hence the -1 below; 0 or a position past the end gives an
			' empty string.
			If m_lCurrentFile = 0 Or m_lCurrentFile > m_oCachedFiles.Count Then
				strCurProcFile = ""
			Else
				oCurrentFile = m_oCachedFiles(m_lCurrentFile - 1)

				' Example: imported a.tif customized as b.tif gives "a.tif { b.tif }"; an empty
				' customized name, or one equal to the imported name, shows only the imported
				' name.
				If (Not oCurrentFile.CustomizedFileName = "") And
					(Not oCurrentFile.CustomizedFileName = oCurrentFile.ImportedFileName) Then
					strCurProcFile = oCurrentFile.ImportedFileName &
									 " { " & oCurrentFile.CustomizedFileName & " }"
				Else
					strCurProcFile = oCurrentFile.ImportedFileName
				End If
			End If

			CurrentProcessedFileName = strCurProcFile
		End Get
	End Property

	Public ReadOnly Property CurrentOriginalFileName() As String
		Get
			Dim strOrigFile As String
			Dim oCurrentFile As clsCachedFile

			strOrigFile = ""

			If Not (m_lCurrentFile = 0 Or m_lCurrentFile > m_oCachedFiles.Count) Then
				oCurrentFile = m_oCachedFiles(m_lCurrentFile - 1)

				If Not oCurrentFile.OriginalFileName = "" Then
					strOrigFile = oCurrentFile.OriginalFileName
				End If
			End If

			CurrentOriginalFileName = strOrigFile
		End Get
	End Property

	''' <summary>
	''' Replaces the list rather than clearing it, so a list taken earlier from FileNamesProcessed
	''' keeps its contents.
	''' </summary>
	Public Sub ResetFileNames()
		m_oFileNamesProcessed = New List(Of String)
	End Sub

	''' <summary>
	''' Clears the cache but keeps the processed-names history, then adds document pages before
	''' loose pages, the order ProcessPagesFromNextFile walks. strXmlFilePath is ByRef and comes
	''' back in its full form.
	''' </summary>
	Public Sub ExtractFilesFromBatch(ByRef strXmlFilePath As String, ByRef oBatchElement As clsBatchElement)
		Dim strRelativeImageFilePath As String
		Dim oPages As List(Of clsPageElement)

		ClearCache(False)

		strXmlFilePath = Path.GetFullPath(strXmlFilePath)

		strRelativeImageFilePath = oBatchElement.RelativeImageFilePath

		' Example: full path C:\in and relative path img\ give C:\in\img\, trimmed below to
		' C:\in\img so ExtractFiles can add its own backslash.
		If oBatchElement.RelativeImageFilePathSpecified Then
			If Right(strXmlFilePath, 1) = "\" Then
				strRelativeImageFilePath = strXmlFilePath & strRelativeImageFilePath
			Else
				strRelativeImageFilePath = strXmlFilePath & "\" & strRelativeImageFilePath
			End If

			If Not strRelativeImageFilePath = "" Then
				If Right(strRelativeImageFilePath, 1) = "\" Then
					strRelativeImageFilePath = Left(strRelativeImageFilePath,
							Len(strRelativeImageFilePath) - 1)
				End If
			End If
		End If

		oPages = oBatchElement.DocumentPages
		ExtractFiles(oPages, strRelativeImageFilePath, True)

		oPages = oBatchElement.Pages
		ExtractFiles(oPages, strRelativeImageFilePath, False)
	End Sub

	''' <summary>
	''' Both batch flags are switched off for the import and restored afterwards, on success and on
	''' failure alike. With SingleDocProcessing off, CacheFiles imports in chunks and LoadCollection
	''' assigns pages to their files.
	''' </summary>
	Public Sub CacheDocumentPages(ByRef oBatch As IBatch)
		Dim bAutomaticSeparationAndFormID As Boolean
		Dim bSingleDocProcessing As Boolean

		bAutomaticSeparationAndFormID = oBatch.AutomaticSeparationAndFormID
		oBatch.AutomaticSeparationAndFormID = False

		bSingleDocProcessing = oBatch.SingleDocProcessing
		oBatch.SingleDocProcessing = False

		Try
			CacheFiles(oBatch, True)
			oBatch.AutomaticSeparationAndFormID = bAutomaticSeparationAndFormID
			oBatch.SingleDocProcessing = bSingleDocProcessing

		Catch ex As Exception
			oBatch.AutomaticSeparationAndFormID = bAutomaticSeparationAndFormID
			oBatch.SingleDocProcessing = bSingleDocProcessing

			Throw
		End Try
	End Sub

	''' <summary>
	''' Leaves the batch flags as they are; with SingleDocProcessing on, there are no intermediate
	''' chunks and no pages are assigned to files.
	''' </summary>
	Public Sub CacheLoosePages(ByRef oBatch As IBatch)
		CacheFiles(oBatch, False)
	End Sub

	''' <summary>
	''' Advances one file per call. It returns Nothing both at the end of the list and when the file
	''' is of the other kind (document or loose) than requested. A matching file returns its pages,
	''' imported first if it has none and is not a separator; a separator returns an empty list.
	''' </summary>
	Public Function ProcessPagesFromNextFile(ByRef oBatch As IBatch, ByVal bDocumentPage As Boolean) As List(Of IPage)
		Dim oPageCollection As List(Of IPage) = Nothing
		Dim oCurrentFile As clsCachedFile
		Dim oOneFileCollection As List(Of clsCachedFile)

		ProcessPagesFromNextFile = oPageCollection

		' A position equal to Count means the last file was already taken.
		If m_lCurrentFile >= m_oCachedFiles.Count Then
			RaiseEvent ProcessingFiles(m_lCachedFilesProcessed, m_oCachedFiles.Count)
			Exit Function
		End If

		m_lCurrentFile = m_lCurrentFile + 1

		oCurrentFile = m_oCachedFiles(m_lCurrentFile - 1)
		oOneFileCollection = New List(Of clsCachedFile)

		If oCurrentFile.DocumentPage = bDocumentPage Then
			If (oCurrentFile.PageCollection.Count = 0) And
				(Not oCurrentFile.IsSeparator) Then
				oOneFileCollection.Add(oCurrentFile)
				LoadCollection(oBatch, oOneFileCollection)
			End If

			oPageCollection = oCurrentFile.PageCollection
			m_lCachedFilesProcessed = m_lCachedFilesProcessed + 1
		End If

		RaiseEvent ProcessingFiles(m_lCachedFilesProcessed, m_oCachedFiles.Count)

		ProcessPagesFromNextFile = oPageCollection
	End Function

	''' <summary>
	''' Queues every file of the requested kind, importing each chunk when the running count reaches
	''' a multiple of 20, unless the batch uses single-document processing; the remainder goes in
	''' one final import. Because the count carries over, 45 document files import as 20, 20 and 5,
	''' and the first loose chunk ends at 60 with 15 files.
	''' </summary>
	Private Sub CacheFiles(ByRef oBatch As IBatch, ByVal bDocumentPage As Boolean)
		Dim oCachedFile As clsCachedFile
		Dim oOneFileCollection As List(Of clsCachedFile)
		Dim bCanceled As Boolean

		If m_bCacheInvalid = True Then Exit Sub

		If bDocumentPage = False Then
			' Example: after 45 document files, the first loose file is number 46.
			m_lFirstLoosePage = m_lCachedFilesAdded + 1
		End If

		oOneFileCollection = New List(Of clsCachedFile)
		bCanceled = False

		For Each oCachedFile In m_oCachedFiles
			If oCachedFile.DocumentPage = bDocumentPage Then
				oOneFileCollection.Add(oCachedFile)
				m_lCachedFilesAdded = m_lCachedFilesAdded + 1

				If ((m_lCachedFilesAdded Mod c_lMaxCacheInterval) = 0) And
					(Not oBatch.SingleDocProcessing) Then

					RaiseEvent CachingFiles(m_lCachedFilesAdded,
							m_oCachedFiles.Count, bCanceled)

					' A cancel skips the pending chunk and leaves the cache invalid, so later
					' CacheFiles calls return at once.
					If bCanceled Then
						m_bCacheInvalid = True
						Exit Sub
					End If

					CacheCollection(oBatch, oOneFileCollection)
					oOneFileCollection = New List(Of clsCachedFile)

					' CacheCollection sets the flag when a chunk import throws; the loop stops and
					' the check below skips the final import.
					If m_bCacheInvalid Then Exit For
				End If
			End If
		Next

		If Not bCanceled And Not m_bCacheInvalid Then
			RaiseEvent CachingFiles(m_lCachedFilesAdded,
					m_oCachedFiles.Count, bCanceled)

			If bCanceled Then
				m_bCacheInvalid = True
			Else
				CacheCollection(oBatch, oOneFileCollection)
			End If
		End If
	End Sub

	''' <summary>
	''' Swallows the import error after LoadCollection has rolled the batch back, recording the
	''' error only in the invalid flag.
	''' </summary>
	Private Sub CacheCollection(ByRef oBatch As IBatch,
			ByRef oFileCollection As List(Of clsCachedFile))
		Try
			LoadCollection(oBatch, oFileCollection)

		Catch ex As Exception
			m_bCacheInvalid = True
		End Try
	End Sub

	Private Sub LoadCollection(ByRef oBatch As IBatch,
			ByRef oFileCollection As List(Of clsCachedFile))
		Dim strCollectionToImport As String
		Dim strFileName As String
		Dim oCachedFile As clsCachedFile
		Dim oPages As IPages
		Dim lPageNum As Integer
		Dim bSingleDocProcessing As Boolean
		Dim oPage As Page

		If oFileCollection.Count = 0 Then Exit Sub

		strCollectionToImport = ""

		For Each oCachedFile In oFileCollection
			strFileName = oCachedFile.ImportedFileName
			' The customized name defaults to the imported name; ClearCache and
			' CurrentProcessedFileName compare the two.
			If oCachedFile.CustomizedFileName = "" Then
				oCachedFile.CustomizedFileName = strFileName
			End If
			' Each name is wrapped in double quotes and joined with nothing between, e.g.
			' "a.tif""b.tif" for two files.
			strCollectionToImport = strCollectionToImport & """" & strFileName & """"
		Next

		' Counts are saved first so a failure removes only what this import adds.
		SaveBatchState(oBatch)

		bSingleDocProcessing = oBatch.SingleDocProcessing

		Try
			oPages = oBatch.ImportFile(strCollectionToImport)

			' In single-document processing, pages are not mapped back, so every file's
			' PageCollection stays empty.
			If bSingleDocProcessing Then Exit Sub

			' Build oFileCollection here.
			For Each oPage In oPages
				' With one file, all pages belong to it; otherwise ImportOrderNumber is a 1-based
				' index into the collection, so 3 selects the third file.
				If oFileCollection.Count = 1 Then
					lPageNum = 1
				Else
					lPageNum = oPage.ImportOrderNumber
				End If

				oCachedFile = oFileCollection(lPageNum - 1)
				oCachedFile.PageCollection.Add(oPage)
			Next

			For Each oCachedFile In oFileCollection
				If oCachedFile.PageCollection.Count = 0 Then
					oCachedFile.IsSeparator = True
				End If
			Next
		Catch ex As Exception
			' Pages and documents added since SaveBatchState are removed before the error is
			' rethrown.
			RollBackBatchState(oBatch)
			Throw
		End Try
	End Sub

	Private Sub SaveBatchState(ByRef oBatch As IBatch)
		m_lLastLoosePage = oBatch.LoosePageCount

		m_lLastDoc = oBatch.DocumentCount

		m_lLastDocPage = 0
		' Batch classes cannot have first pages, 
		' so we should not count the first page as a page in the document.
		If m_lLastDoc <> 0 Then
			m_lLastDocPage = oBatch.Documents.Item(m_lLastDoc).PageCount
		End If
	End Sub

	''' <summary>
	''' Each loop deletes the item just past the saved count once for every item added, since the
	''' next item moves into that place after each delete; VB reads the For bounds once. Example: 3
	''' loose pages saved and 5 now, so item 4 is deleted twice.
	''' </summary>
	Private Sub RollBackBatchState(ByRef oBatch As IBatch)
		Dim lIndex As Integer
		Dim oDocument As IDocument

		If oBatch.LoosePageCount > m_lLastLoosePage Then
			For lIndex = m_lLastLoosePage + 1 To oBatch.LoosePageCount
				oBatch.DeletePage(oBatch.LoosePages.Item(m_lLastLoosePage + 1))
			Next
		End If

		If oBatch.DocumentCount > m_lLastDoc Then
			For lIndex = m_lLastDoc + 1 To oBatch.DocumentCount
				oBatch.DeleteDocument(oBatch.Documents.Item(m_lLastDoc + 1))
			Next
		End If

		' Once extra documents are gone, pages beyond the saved page count are removed from the
		' document that is now last.
		m_lLastDoc = oBatch.DocumentCount

		If m_lLastDoc <> 0 Then
			' Batch classes cannot have first pages, 
			' so we should not count the first page as a page in the document.
			oDocument = oBatch.Documents.Item(m_lLastDoc)

			If oDocument.PageCount > m_lLastDocPage Then
				For lIndex = m_lLastDocPage + 1 To oDocument.PageCount
					oBatch.DeletePage(oDocument.Pages.Item(m_lLastDocPage + 1))
				Next
			End If
		End If
	End Sub

	''' <summary>
	''' One cached file per page element; a non-empty base path is joined with a backslash, e.g.
	''' C:\in\img and p1.tif give C:\in\img\p1.tif.
	''' </summary>
	Private Sub ExtractFiles(ByRef oPages As List(Of clsPageElement),
			ByVal strRelativeImageFilePath As String, ByVal bDocumentPage As Boolean)
		Dim oPageElement As clsPageElement
		Dim oCachedFile As clsCachedFile

		For Each oPageElement In oPages
			oCachedFile = New clsCachedFile

			oCachedFile.ImportedFileName = oPageElement.ImportFileName
			oCachedFile.DocumentPage = bDocumentPage

			If Not oPageElement.OriginalFileName = "" Then
				oCachedFile.OriginalFileName = oPageElement.OriginalFileName
			End If

			If Not strRelativeImageFilePath = "" Then
				oCachedFile.ImportedFileName = strRelativeImageFilePath &
						"\" & oCachedFile.ImportedFileName
			End If

			m_oCachedFiles.Add(oCachedFile)
		Next
	End Sub

	''' <summary>
	''' Returns the text before the first Chr(0), or all of it when there is none; "abc", Chr(0),
	''' "x" gives "abc", since InStr returns the 1-based position 4.
	''' </summary>
	Private Function TruncateAtNull(ByVal strText As String) As String
		Dim lPos As Integer

		lPos = InStr(strText, Chr(0))

		If lPos < 1 Then
			TruncateAtNull = strText
		Else
			TruncateAtNull = Left$(strText, lPos - 1)
		End If
	End Function

End Class
