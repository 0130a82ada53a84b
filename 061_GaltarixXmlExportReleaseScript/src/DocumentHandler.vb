' Gathers the files for one released document into folders under the system temp path and records
' each as a BackendDocumentPart on the backend document. CopyDocument sets the order: primary
' images, an optional secondary image type, eDocs in an edocs subfolder, then OCR text, each
' enabled by a custom property equal to "True". CopyImages reports through two ByRef values: a
' flag that stays True when it added no part, and a single-image type left at -1 unless its
' per-file branch ran. CopyEdocs reads both. All file and folder calls use retry-aware utilities
' built in the constructor.
Imports System.IO
Imports Galtarix.Xml.Export.Utility
Imports Galtarix.Xml.Export.ConnectorInterface
Imports Galtarix.TAPCommon.TAPLib

Public Class DocumentHandler
	Private oDirectoryUtil As IDirectoryUtil
	Private oFileUtil As IFileUtil
	Private oRetryConfig As IRetryConfig

	''' <summary>
	''' Returns True on every normal exit; failure, including nothing to release, is reported only
	''' by exceptions.
	''' </summary>
	Public Function CopyDocument(ByVal releaseDataNet As IReleaseDataNet, ByVal backendDocument As IBackendDocument, strReleaseWorkingFolderTmp As String) As Boolean
		Dim bUseOriginalName As Boolean = releaseDataNet.UseOriginalFileNames() <> False
		' -1 is a sentinel meaning no single-image or eDoc type has been chosen yet.
		Dim oSingleType As AC_IMAGE_TYPE = -1
		Dim oEDocImageType As AC_IMAGE_TYPE = -1
		Dim bNoImageFileFlag As Boolean = False

		If "True" = CustomPropsUtil.ReadCustomProperty(releaseDataNet.CustomProperties, "Enable Image Storage") Then
			Dim imageTypeName As String = CustomPropsUtil.ReadCustomProperty(releaseDataNet.CustomProperties, "ImageType")
			' Enum.Parse throws if the ImageType property is missing or names no AC_IMAGE_TYPE
			' member.
			Dim imageType As AC_IMAGE_TYPE = System.Enum.Parse(GetType(AC_IMAGE_TYPE), imageTypeName)
			If releaseDataNet.ImageFiles.Count = 0 Then
				bNoImageFileFlag = True
			End If

			Dim strEDocImageTypeName As String = CustomPropsUtil.ReadCustomProperty(releaseDataNet.CustomProperties, "Secondary Image Type")

			' A secondary type other than NONE with no image files fails at once, before any
			' folder is created.
			If Not String.IsNullOrEmpty(strEDocImageTypeName) AndAlso strEDocImageTypeName <> "NONE" Then
				oEDocImageType = System.Enum.Parse(GetType(AC_IMAGE_TYPE), strEDocImageTypeName)
				If bNoImageFileFlag Then
					Throw New NothingToReleaseException(My.Resources.Resources.NoPagesToRelease)
				End If
			End If

			Dim strTempWorkingDirectory As String = Path.Combine(Path.GetTempPath, strReleaseWorkingFolderTmp)
			If strTempWorkingDirectory.Length > 100 Then
				strTempWorkingDirectory = Path.Combine(Path.GetTempPath, strReleaseWorkingFolderTmp)
			End If
			oDirectoryUtil.CreateDirectory(strTempWorkingDirectory)

			' Starts True and is cleared by CopyImages only when it adds a part, so True
			' afterwards means the primary copy produced nothing.
			Dim bErrMess As Boolean = True
			CopyImages(releaseDataNet, backendDocument, strTempWorkingDirectory, imageType, DocumentType.PRIMARY, oSingleType, bErrMess)
			If bErrMess Then
				' With no part added and no image files, release stops here; if image files exist
				' but none matched, for example all are eDocs, the flag carries into
				' bNoImageFileFlag so CopyEdocs can still supply parts.
				If bNoImageFileFlag Then
					If imageType.Equals(AC_IMAGE_TYPE.GALTARIX_PDF) Then
						Throw New NothingToReleaseException(My.Resources.Resources.GaltarixPdfFileNotExist)
					Else
						Throw New NothingToReleaseException(My.Resources.Resources.NoPagesToRelease)
					End If
				Else
					bNoImageFileFlag = bErrMess
					bErrMess = False
				End If
			Else
				bNoImageFileFlag = False
			End If


			' Every path that reaches here leaves bErrMess False, so the secondary copy cannot
			' change the checks below; only its single-image type is kept, and only when the
			' primary left none.
			If oEDocImageType <> -1 Then
				Dim oTempEdocImageType As AC_IMAGE_TYPE = -1
				CopyImages(releaseDataNet, backendDocument, strTempWorkingDirectory, oEDocImageType, DocumentType.SECONDARY, oTempEdocImageType, bErrMess)
				If oSingleType = -1 Then
					oSingleType = oTempEdocImageType
				End If
			End If

			Dim strEDocWorkingFolderTemp As String = String.Concat(strReleaseWorkingFolderTmp, "\", "edocs")
			strTempWorkingDirectory = Path.Combine(Path.GetTempPath, strEDocWorkingFolderTemp)
			If strTempWorkingDirectory.Length > 100 Then
				strTempWorkingDirectory = Path.Combine(Path.GetTempPath, strEDocWorkingFolderTemp)
			End If
			oDirectoryUtil.CreateDirectory(strTempWorkingDirectory)
			CopyEdocs(releaseDataNet, backendDocument, strTempWorkingDirectory, oSingleType, bUseOriginalName, bNoImageFileFlag)

			' Still set only when CopyEdocs added no non-image part either.
			If bNoImageFileFlag Then
				Throw New NothingToReleaseException(My.Resources.Resources.NoPDFToRelease)
			End If
		End If
		If "True" = CustomPropsUtil.ReadCustomProperty(releaseDataNet.CustomProperties, "Enable OCR Storage") Then
			If releaseDataNet.TextFiles.Count > 0 Then
				Dim strTempWorkingDirectory As String = Path.Combine(Path.GetTempPath, strReleaseWorkingFolderTmp)
				If strTempWorkingDirectory.Length > 100 Then
					strTempWorkingDirectory = Path.Combine(Path.GetTempPath, strReleaseWorkingFolderTmp)
				End If
				oDirectoryUtil.CreateDirectory(strTempWorkingDirectory)

				' The OCR text becomes one part named after the document ID; for example, ID 255
				' gives Hex "FF", padded to 000000FF.txt.
				releaseDataNet.TextFiles.Copy(strTempWorkingDirectory)
				Dim txtDocumentPart As BackendDocumentPart = New BackendDocumentPart
				txtDocumentPart.SourcePath = strTempWorkingDirectory & "\"
				txtDocumentPart.SourceFileName = PadFileName(Hex(releaseDataNet.UniqueDocumentID))
				txtDocumentPart.Extension = "txt"
				txtDocumentPart.Type = DocumentType.OCR
				backendDocument.DocumentParts.Add(txtDocumentPart)
			Else
				' OCR storage enabled with no text files is an error rather than nothing to
				' release.
				Throw New Exception(My.Resources.Resources.MissingOcrFile)
			End If
		End If
		' Applied whether or not either storage option ran.
		backendDocument.IsOriginalNames = bUseOriginalName

		Return True
	End Function

	Private Sub CopyImages(releaseDataNet As IReleaseDataNet, backendDocument As IBackendDocument,
						   strTempWorkingDirectory As String, oImageType As AC_IMAGE_TYPE,
						   oDocType As DocumentType, ByRef oSingleType As AC_IMAGE_TYPE, ByRef bErrorFlag As Boolean)

		' Reset so callers see -1 unless the per-file branch below runs.
		oSingleType = -1
		Select Case oImageType
			' For enum values 0 to 5 and 16, ReleasedDirectory is used as the path of one output
			' file: its extension is replaced when it differs from the expected one, and if that
			' file is missing the expected extension is appended instead; a part is added only if
			' one of these paths exists.
			Case 0 To 5, 16
				CopyImages2(releaseDataNet, strTempWorkingDirectory, oImageType)
				Dim imagePath As String = releaseDataNet.ImageFiles.ReleasedDirectory
				Dim strImageExtension As String = GeneralUtil.GetImageExtension(oImageType)
				Dim exten As String = oFileUtil.GetExtension(imagePath)
				If Not String.IsNullOrEmpty(exten) Then
					If exten <> strImageExtension Then
						imagePath = oFileUtil.RepareExtension(imagePath, strImageExtension)
					End If
				End If
				If oFileUtil.Exists(imagePath) = False Then
					imagePath = releaseDataNet.ImageFiles.ReleasedDirectory & "." & GeneralUtil.GetImageExtension(oImageType)
				End If
				If oFileUtil.Exists(imagePath) Then
					Dim bdp As New BackendDocumentPart
					bdp.Extension = GeneralUtil.GetImageExtension(oImageType)
					bdp.SourceFileName = Path.GetFileNameWithoutExtension(imagePath)
					bdp.SourcePath = strTempWorkingDirectory & "\"
					bdp.Type = oDocType
					backendDocument.DocumentParts.Add(bdp)
					bErrorFlag = False
				End If
			' The PDF is looked for under the zero-padded hex document ID; if it is absent while
			' image pages exist this throws, and if every input is an eDoc the flag is raised so
			' eDocs can stand in.
			Case AC_IMAGE_TYPE.GALTARIX_PDF
				CopyGaltarixPDF(releaseDataNet, strTempWorkingDirectory)
				Dim bdp As New BackendDocumentPart
				bdp.SourcePath = strTempWorkingDirectory & "\"
				bdp.SourceFileName = PadFileName(Hex(releaseDataNet.UniqueDocumentID))
				bdp.Extension = GeneralUtil.GetImageExtension(oImageType)
				bdp.Type = oDocType
				Dim filepath As String = bdp.SourcePath & bdp.SourceFileName & "." & bdp.Extension
				If oFileUtil.Exists(filepath) Then
					backendDocument.DocumentParts.Add(bdp)
					bErrorFlag = False
				ElseIf IsImageFile(releaseDataNet) Then
					Throw New Exception(My.Resources.Resources.GaltarixPdfFileNotExist)
				Else
					bErrorFlag = True
				End If
			' Each file in the released folder whose name ends with this type's extension becomes
			' its own part, and the type is reported back as the single type.
			Case Else
				oSingleType = oImageType
				Dim strExtension As String = GeneralUtil.GetImageExtension(oSingleType)
				CopyImages2(releaseDataNet, strTempWorkingDirectory, oImageType)
				Dim strIntactEDocTempFolder As String = releaseDataNet.ImageFiles.ReleasedDirectory
				If Not strIntactEDocTempFolder.EndsWith("\") Then
					strIntactEDocTempFolder = strIntactEDocTempFolder & "\"
				End If
				Dim oFileFullPathList() As String = Directory.GetFiles(strIntactEDocTempFolder)
				For Each strPath As String In oFileFullPathList
					If strPath.EndsWith(strExtension) = True Then
						Dim bdp As New BackendDocumentPart
						Dim strFilePath As String = strPath
						bdp.Extension = GeneralUtil.GetImageExtension(oImageType)
						bdp.SourceFileName = Path.GetFileNameWithoutExtension(strFilePath)
						bdp.SourcePath = strIntactEDocTempFolder
						bdp.IsSingleImageOrEDoc = True
						bdp.Type = oDocType
						' With original names kept, two files sharing a name and extension would
						' collide, so a repeat throws.
						If releaseDataNet.UseOriginalFileNames() <> False Then
							Dim bIsRepeat As Boolean = IsExistedDocumentPart(backendDocument.DocumentParts, bdp)
							If bIsRepeat Then
								Throw New Exception(String.Format(My.Resources.Resources.FileNameExists, bdp.SourceFileName & "\" & bdp.Extension))
							End If
						End If
						backendDocument.DocumentParts.Add(bdp)
						bErrorFlag = False
					End If
				Next
		End Select

	End Sub

	Private Function IsImageFile(releaseDataNet As IReleaseDataNet) As Boolean
		' An entry with no non-image extension counts as a scanned image rather than an eDoc.
		Dim oImageFile = releaseDataNet.ImageFiles.FirstOrDefault(Function(x) String.IsNullOrEmpty(x.NonImageFileExtension))
		If oImageFile IsNot Nothing Then
			Return True
		End If

		Return False
	End Function

	Private Sub CopyGaltarixPDF(releaseDataNet As IReleaseDataNet, strTempWorkingDirectory As String)
		oDirectoryUtil.CreateDirectory(strTempWorkingDirectory)
		releaseDataNet.CopyGaltarixPDFFileToPath(strTempWorkingDirectory)
	End Sub

	Private Sub CopyImages2(releaseDataNet As IReleaseDataNet, strTempWorkingDirectory As String, oImageType As AC_IMAGE_TYPE)
		oDirectoryUtil.CreateDirectory(strTempWorkingDirectory)

		Dim strIgnoreImageMissing As String = CustomPropsUtil.ReadCustomProperty(releaseDataNet.CustomProperties, "Image Skip first page")
		' When this property is "True", an empty image list throws before any copy is attempted.
		If strIgnoreImageMissing = "True" AndAlso releaseDataNet.ImageFiles.Count = 0 Then
			Throw New NothingToReleaseException(My.Resources.Resources.NoImageFiles)
		End If

		releaseDataNet.ImageFiles.Copy(strTempWorkingDirectory, oImageType)
	End Sub

	Private Sub CopyEdocs(ByRef releaseDataNet As IReleaseDataNet, backendDocument As IBackendDocument,
						  strTempWorkingDirectory As String, oSingleType As AC_IMAGE_TYPE,
						  bOriginal As Boolean, ByRef bErrorFlag As Boolean)

		' Nothing to add when the primary copy succeeded and there are no image files.
		If Not bErrorFlag AndAlso releaseDataNet.ImageFiles.Count = 0 Then
			Return
		End If
		Dim strFolderOfNonImage As String = String.Empty
		Dim strExtension As String = String.Empty
		' With no single type, images are copied as TIFF_G4 and strExtension stays empty, so every
		' file in the non-image folder is taken; otherwise files ending in the single-type
		' extension are skipped, since CopyImages already added them.
		If oSingleType = -1 Then
			CopyImages2(releaseDataNet, strTempWorkingDirectory, AC_IMAGE_TYPE.TIFF_G4)
			oSingleType = AC_IMAGE_TYPE.TIFF_G4
		Else
			strExtension = GeneralUtil.GetImageExtension(oSingleType)
		End If

		If releaseDataNet.ImageFiles.ContainsNonImageFile <> 0 Then
			strFolderOfNonImage = releaseDataNet.ImageFiles.NonImageFilesReleasedDirectory
			If Not strFolderOfNonImage.EndsWith("\") Then
				strFolderOfNonImage = strFolderOfNonImage & "\"
			End If
			Dim bIsFromoriginalName As Boolean = False
			Dim oFileFullPathList() As String = Directory.GetFiles(strFolderOfNonImage)
			For Each strPath In oFileFullPathList
				If String.IsNullOrEmpty(strExtension) OrElse strPath.EndsWith(strExtension) = False Then
					Dim bdp As New BackendDocumentPart
					Dim strFilePath As String = strPath
					' Substring(1) drops the leading dot that GetExtension returns, matching the
					' dotless extensions used elsewhere.
					bdp.Extension = System.IO.Path.GetExtension(strFilePath).Substring(1)
					bdp.SourceFileName = Path.GetFileNameWithoutExtension(strFilePath)
					bdp.SourcePath = strFolderOfNonImage
					bdp.IsSingleImageOrEDoc = True
					If bOriginal Then
						Dim bIsRepeat As Boolean = IsExistedDocumentPart(backendDocument.DocumentParts, bdp)
						If bIsRepeat Then
							Throw New Exception(String.Format(My.Resources.Resources.FileNameExists, bdp.SourceFileName & "\" & bdp.Extension))
						End If
					End If
					backendDocument.DocumentParts.Add(bdp)
					bIsFromoriginalName = True
				End If
			Next
			' The caller's flag is cleared only if at least one eDoc part was added.
			If bIsFromoriginalName = True Then
				bErrorFlag = False
			End If
		End If
	End Sub

	Private Function IsExistedDocumentPart(documentparts As List(Of IBackendDocumentPart), oOriginalName As IBackendDocumentPart) As Boolean
		' Parts match when both SourceFileName and Extension are equal; one match is enough to
		' return True.
		Dim docs = documentparts.Where(Function(x) x.SourceFileName = oOriginalName.SourceFileName And x.Extension = oOriginalName.Extension)
		If docs IsNot Nothing AndAlso docs.Count >= 1 Then
			Return True
		Else
			Return False
		End If
	End Function

	Private Function PadFileName(strFileName As String) As String
		' Left-pads with zeros to eight characters; longer names are returned unchanged.
		Return strFileName.PadLeft(8, "0")
	End Function

	''' <summary>
	''' The only constructor, so both utilities exist before any copy method runs; each gets the
	''' same retry flag, count and wait time.
	''' </summary>
	Public Sub New(retryConfig As IRetryConfig)
		oRetryConfig = retryConfig
		oDirectoryUtil = New DirectoryUtil(oRetryConfig.IsRetry, oRetryConfig.RetryNumber, oRetryConfig.WaitTime)
		oFileUtil = New FileUtil(oRetryConfig.IsRetry, oRetryConfig.RetryNumber, oRetryConfig.WaitTime)
	End Sub
End Class
