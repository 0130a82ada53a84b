' Creates reserve files and folders for one exported document so that name collisions can be found
' and handled by the duplicate option. ReserveFileNames first makes sure the image, OCR and XML
' target folders exist. It then calls Reserve once, or repeatedly with _V suffixes, and writes the
' chosen base name back to the document. Every reserve file is recorded in a list that
' CleanupReserved later walks. Part lookups and the folder decision are cached on the instance
' from the first document, and later calls reuse them.
Imports Galtarix.Xml.Export.ConnectorInterface
Imports Galtarix.Xml.Export.Utility

#Region "Class Reserve Name"

Public Class ReserveName
    ''' <summary>
    ''' Paths handed to CreateReserveFile; CleanupReserved walks this list and then empties it.
    ''' </summary>
    Private m_oFilesCreated As New List(Of String)
    ''' <summary>
    ''' Folders handed to CreateReserveFolder; CleanupReserved empties this list.
    ''' </summary>
    Private m_oDirectoryCreated As New List(Of String)
    Private m_bIsFolder As Boolean = False
    ''' <summary>
    ''' Once this is set, IsFolder returns the cached m_bIsFolder on every later call, even for a
    ''' different document.
    ''' </summary>
    Private m_bIsFolderChecked As Boolean = False
    ''' <summary>
    ''' Lazily built query of multi-image parts that are not OCR, built from the first document
    ''' passed to Reserve and reused after that.
    ''' </summary>
    Private m_bMultipleImages As IEnumerable(Of IBackendDocumentPart) = Nothing
    Private m_oOcrInfo As IBackendDocumentPart = Nothing
    ''' <summary>
    ''' Set after the first OCR lookup so that m_oOcrInfo, possibly Nothing, is reused for later
    ''' documents.
    ''' </summary>
    Private m_bIsOcrChecked As Boolean = False
    ''' <summary>
    ''' Extension of the XML reserve file; replaced by the document's CustomExtension when that is
    ''' set and no single XML file name is used.
    ''' </summary>
    Private strXmlExtension As String = "xml"
    Private m_bIsXmlExtensionChecked As Boolean = False
    Private m_oRetryConfig As IRetryConfig
    ''' <summary>
    ''' Both utilities are created in the constructor with the retry settings.
    ''' </summary>
    Dim oFileUtil As IFileUtil
    Dim oDirectoryUtil As IDirectoryUtil
    ''' <summary>
    ''' Ensures the folders exist, then finds a free base name according to oDuplicateHandle and
    ''' stores it in oBackendDocument.FileName.
    ''' </summary>
    Public Sub ReserveFileNames(ByVal oBackendDocument As IBackendDocument, ByVal strFileName As String, ByVal oDuplicateHandle As DUPLICATE_HANDLE)
        Dim strImagePath As String = oBackendDocument.ImagePath
        Dim strOcrPath As String = oBackendDocument.OcrPath
        Dim strXmlPath As String = oBackendDocument.XmlPath

        ' Each target folder is created only when its path is set; an empty path is skipped.
        If Not String.IsNullOrEmpty(strImagePath) Then
            oDirectoryUtil.CreateReserveFolder(strImagePath, m_oDirectoryCreated)
        End If

        If Not String.IsNullOrEmpty(strOcrPath) Then
            oDirectoryUtil.CreateReserveFolder(strOcrPath, m_oDirectoryCreated)
        End If

        If Not String.IsNullOrEmpty(strXmlPath) Then
            oDirectoryUtil.CreateReserveFolder(strXmlPath, m_oDirectoryCreated)
        End If

        ' Seeded with the incoming name so the rename loop runs at least once; Reserve returns
        ' empty on success, or otherwise the file or folder name that collided.
        Dim strRetVal As String = strFileName
        Dim strDuplicateRename As String = String.Empty
        If oDuplicateHandle = DUPLICATE_HANDLE.RENAME_OPTION Then
            Dim iDuplicateRename As Integer = 0
            If iDuplicateRename > 0 Then
                strDuplicateRename = "_V" & iDuplicateRename.ToString
            End If
            ' Retries with growing suffixes until Reserve succeeds. For Doc: Doc collides, Doc_V1
            ' collides, then Doc_V2 succeeds and the loop ends with suffix _V2. With an empty
            ' strFileName the body never runs.
            While Not String.IsNullOrEmpty(strRetVal)
                strRetVal = Me.Reserve(oBackendDocument, strFileName & strDuplicateRename)
                If Not String.IsNullOrEmpty(strRetVal) Then
                    iDuplicateRename += 1
                    strDuplicateRename = "_V" & iDuplicateRename.ToString
                End If
            End While
        Else
            ' Single attempt: only the error option turns a collision into an exception, and any
            ' other option keeps the plain name.
            strRetVal = Me.Reserve(oBackendDocument, strFileName)
            If Not String.IsNullOrEmpty(strRetVal) AndAlso oDuplicateHandle = DUPLICATE_HANDLE.ERROR_OPTION Then
                Throw New Exception(String.Format(My.Resources.Resources.FileNameExists, strFileName))
            End If
        End If

        ' strDuplicateRename holds the suffix that succeeded, and stays empty outside the rename
        ' option.
        Dim strRetName As String = strFileName & strDuplicateRename
        oBackendDocument.FileName = strRetName
    End Sub

    ''' <summary>
    ''' Returns the paths for which RemoveEmpty reported False, then resets both tracking lists for
    ''' the next batch.
    ''' </summary>
    Public Function CleanupReserved() As List(Of String)
        Dim lstFilesNotDeleted As New List(Of String)
        ' This local instance shadows the field and is built without the retry settings passed to
        ' the constructor.
        Dim oFileUtil As New FileUtil
        Dim oDir As New DirectoryUtil

        For Each filePath As String In Me.m_oFilesCreated
            Dim bCheckFileSizeEmpty As Boolean = oFileUtil.RemoveEmpty(filePath, True)
            If Not bCheckFileSizeEmpty Then lstFilesNotDeleted.Add(filePath)
        Next
        Me.m_oFilesCreated.Clear()
        Me.m_oDirectoryCreated.Clear()
        Return lstFilesNotDeleted
    End Function

    ''' <summary>
    ''' Creates reserve entries in this order: image parts, image folder, OCR file, XML file. It
    ''' stops at the first one that cannot be created and returns that name, or returns empty when
    ''' all succeed.
    ''' </summary>
    Private Function Reserve(ByVal oBackendDocument As IBackendDocument, ByVal strFileName As String) As String
        Dim strImagePath As String = oBackendDocument.ImagePath
        Dim strOcrPath As String = oBackendDocument.OcrPath
        Dim strXmlPath As String = oBackendDocument.XmlPath

        Dim strRetVal As String = String.Empty
        Dim strReserve As String = strFileName

        ' The LINQ query is deferred, so each loop re-runs it against the parts of the document it
        ' was built from.
        If m_bMultipleImages Is Nothing Then
            m_bMultipleImages = From part In oBackendDocument.DocumentParts _
                Where Not part.IsSingleImageOrEDoc AndAlso part.DocType <> DocumentType.OCR _
                Select part
        End If

        For Each imagePart In m_bMultipleImages
            ' One reserve file per multi-image part, for example Doc.tif in the image path.
            strReserve = strFileName & "." & imagePart.Extension
            strRetVal = oDirectoryUtil.Combine(strImagePath, strReserve)
            If Not oFileUtil.CreateReserveFile(strRetVal, m_oFilesCreated) Then
                Return strReserve
            End If
        Next

        ' Documents with a single-image or eDoc part also reserve a folder named after the file in
        ' the image path.
        If Me.IsFolder(oBackendDocument) Then
            strRetVal = oDirectoryUtil.Combine(strImagePath, strFileName)
            If Not oDirectoryUtil.CreateReserveFolder(strRetVal, m_oDirectoryCreated) Then
                Return strFileName
            End If
        End If

        If Not m_bIsOcrChecked Then
            m_oOcrInfo = oBackendDocument.DocumentParts.FirstOrDefault(Function(x As IBackendDocumentPart) x.DocType = DocumentType.OCR)
            m_bIsOcrChecked = True
        End If

        If m_bIsOcrChecked AndAlso m_oOcrInfo IsNot Nothing Then
            strReserve = strFileName & "." & m_oOcrInfo.Extension
            strRetVal = oDirectoryUtil.Combine(strOcrPath, strReserve)
            If Not oFileUtil.CreateReserveFile(strRetVal, m_oFilesCreated) Then
                Return strReserve
            End If
        End If

        ' Both branches reserve name.extension in the XML path; only when SingleXmlFileName is
        ' empty can CustomExtension replace the default xml.
        If String.IsNullOrEmpty(oBackendDocument.SingleXmlFileName) Then
            If Not m_bIsXmlExtensionChecked AndAlso Not String.IsNullOrEmpty(oBackendDocument.CustomExtension) Then
                strXmlExtension = oBackendDocument.CustomExtension
            End If
            strReserve = strFileName & "." & strXmlExtension
            strRetVal = oDirectoryUtil.Combine(strXmlPath, strReserve)
            If Not oFileUtil.CreateReserveFile(strRetVal, m_oFilesCreated) Then
                Return strReserve
            Else
                Return String.Empty
            End If
        Else
            strReserve = strFileName & "." & strXmlExtension
            strRetVal = oDirectoryUtil.Combine(strXmlPath, strReserve)
            If Not oFileUtil.CreateReserveFile(strRetVal, m_oFilesCreated) Then
                Return strReserve
            End If
        End If

        Return String.Empty
    End Function

    ''' <summary>
    ''' True when any part is a single image or eDoc other than OCR; computed once per instance.
    ''' </summary>
    Private Function IsFolder(ByVal oBackendDocument As IBackendDocument) As Boolean
        If m_bIsFolderChecked Then
            Return m_bIsFolder
        End If
        Dim oProductionImageEDoc = oBackendDocument.DocumentParts.FirstOrDefault(Function(x As IBackendDocumentPart) x.IsSingleImageOrEDoc AndAlso x.DocType <> DocumentType.OCR)
        If oProductionImageEDoc IsNot Nothing Then
            m_bIsFolder = True
        End If
        m_bIsFolderChecked = True
        Return m_bIsFolder
    End Function

    ''' <summary>
    ''' Both utilities share IsRetry, RetryNumber and WaitTime from oRetryConfig, which must not be
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal oRetryConfig As IRetryConfig)
        m_oRetryConfig = oRetryConfig
        oDirectoryUtil = New DirectoryUtil(oRetryConfig.IsRetry, oRetryConfig.RetryNumber, oRetryConfig.WaitTime)
        oFileUtil = New FileUtil(oRetryConfig.IsRetry, oRetryConfig.RetryNumber, oRetryConfig.WaitTime)
    End Sub
End Class

#End Region
