' Builds the list of parts for one backend document from a release's pages. The release's image or
' PDF output is copied into a working directory, and then each page, in order, adds an image or
' non-image part to backendDocument.DocumentParts, with an OCR text part last when OCR is
' selected. CopyDocument drives the whole flow and reports failures through Logger and
' releaseDataNet.SendMessage, returning False instead of throwing. PadFileName supplies the
' zero-padded hexadecimal document-id names used to find the copied PDF, TIFF and OCR files.
' ReleaseNonImageFiles and DocumentContainsImages scan the same 1-based ImageFiles collection,
' where a non-empty NonImageFileExtension marks a non-image page.
Imports GaltarixRel = Galtarix.ReleaseLib
Imports System.IO
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.FileNet.ConnectorInterface

Public Class DocumentHandler

    ''' <summary>
    ''' Returns True once all parts are added. Any failure logs, sends KFX_REL_DOC_ERROR to the
    ''' release and returns False. Parts follow page order, so image and non-image parts are
    ''' interleaved as the pages are.
    ''' </summary>
    Public Function CopyDocument(ByRef releaseDataNet As IReleaseDataNet, ByRef backendDocument As Galtarix.FileNet.ConnectorInterface.IBackendDocument,
                                 ByVal strTempWorkingDirectory As String) As Boolean

        Dim strImageFileIn As String = String.Empty

        Try
            Dim bInCaptureImageReleased As Boolean
            Dim nImagePageIndex As Int16
            Dim bUseOriginalFileNames As Boolean
            Dim strRenamedImageFile, strImageFileOut, strTemp As String
            Dim backendDocumentPart As Galtarix.FileNet.ConnectorInterface.IBackendDocumentPart
            Dim nonImageBackendDocumentPart As Galtarix.FileNet.ConnectorInterface.IBackendDocumentPart
            Dim bIsOcrChecked As Boolean
            Dim bIsPdfDocument As Boolean
            Dim bIsKfxPdfDocument As Boolean
            Dim strOcrTextFile As String
            Dim strKfxPDfFullPath As String = String.Empty

            bIsKfxPdfDocument = False

            With releaseDataNet

                Dim strImageType As String = CustomPropsUtil.ReadCustomProperty(.CustomProperties, "Image_Type")
                ' [Enum].Parse needs Image_Type to hold an AC_IMAGE_TYPE member name or number;
                ' anything else throws and ends in the Catch with False.
                Dim imageType As AC_IMAGE_TYPE = CType([Enum].Parse(GetType(AC_IMAGE_TYPE), strImageType), AC_IMAGE_TYPE)

                ' Zero pages is treated as an error rather than an empty document, so nothing is
                ' copied or added.
                If (.ImageFiles.Count = 0) Then
                    Logger.Log(My.Resources.NoPagesToRelease, False, Logger.TraceLevel.Error)
                    .SendMessage(My.Resources.NoPagesToRelease, 0, GaltarixRel.KfxInfoReturnValue.KFX_REL_DOC_ERROR)
                    Return False
                End If

                bUseOriginalFileNames = .UseOriginalFileNames

                If GeneralUtil.GetDocumentType(imageType) = TAPConstants.DocumentStructure.PDF Then
                    .CopyGaltarixPDFFileToPath(strTempWorkingDirectory)
                    ' The whole-document PDF is looked up under the padded hexadecimal document
                    ' id: UniqueDocumentID 255 gives Hex "FF", padded to "000000FF", plus the
                    ' image extension.
                    strKfxPDfFullPath = strTempWorkingDirectory & "\" & PadFileName(Hex(releaseDataNet.UniqueDocumentID)) & "." & GeneralUtil.GetImageExtension(imageType)
                    ' A missing PDF is an error only when at least one page is an image; a
                    ' document made only of non-image files may have no PDF.
                    If File.Exists(strKfxPDfFullPath) = False And DocumentContainsImages(releaseDataNet) Then
                        Logger.Log(My.Resources.GaltarixPdfFileNotExist, False, Logger.TraceLevel.Error)
                        .SendMessage(My.Resources.GaltarixPdfFileNotExist, 0, GaltarixRel.KfxInfoReturnValue.KFX_REL_DOC_ERROR)
                        Return False
                    End If
                    ReleaseNonImageFiles(releaseDataNet, strTempWorkingDirectory)
                Else
                    .ImageFiles.Copy(strTempWorkingDirectory, imageType)
                End If

                ' bIsPdfDocument becomes True only for the single-page structure, which sends
                ' every image page down the per-page branch below. For other structures only the
                ' first image page yields a part, standing for the whole copied file.
                If GeneralUtil.GetDocumentType(imageType) = TAPConstants.DocumentStructure.SINGLE_PAGE Then

                    bIsPdfDocument = True

                End If

                For nImagePageIndex = 1 To .ImageFiles.Count
                    If (String.IsNullOrEmpty(.ImageFiles.Item(nImagePageIndex).NonImageFileExtension)) Then

                        ' bInCaptureImageReleased limits multipage and PDF output to one image
                        ' part however many image pages exist; the single-page branch never sets
                        ' it.
                        If (bInCaptureImageReleased = False) Then

                            If (bIsPdfDocument = False) Then
                                If GeneralUtil.GetDocumentType(imageType) = TAPConstants.DocumentStructure.PDF Then
                                    If String.IsNullOrEmpty(strKfxPDfFullPath) = False Then
                                        strImageFileIn = strKfxPDfFullPath
                                    Else
                                        If DocumentContainsImages(releaseDataNet) Then
                                            .SendMessage(My.Resources.GaltarixPdfFileNotExist, 0, GaltarixRel.KfxInfoReturnValue.KFX_REL_DOC_ERROR)
                                            Return False
                                        End If
                                    End If
                                Else
                                    ' For non-PDF multipage output the part's source is whatever
                                    ' ReleasedDirectory holds, used as a full path, and its file
                                    ' name becomes the part name.
                                    strImageFileIn = .ImageFiles.ReleasedDirectory
                                End If

                                strRenamedImageFile = Path.GetFileName(strImageFileIn)

                                backendDocumentPart = New Galtarix.FileNet.Connector.BackendDocumentPart()

                                With backendDocumentPart
                                    .IsImage = True
                                    .Name = strRenamedImageFile
                                    .SourcePath = strImageFileIn
                                End With

                                backendDocument.DocumentParts.Add(backendDocumentPart)
                                bInCaptureImageReleased = True
                            Else
                                'Multipage Document
                                strTemp = GeneralUtil.GetImageExtension(imageType)

                                ' Each page is named from its original file name or from its index
                                ' in hexadecimal (page 10 becomes "A" plus the extension). The
                                ' part's path assumes the earlier Copy wrote the page under that
                                ' same name.
                                If (bUseOriginalFileNames) Then
                                    strRenamedImageFile = .ImageFiles.Item(nImagePageIndex).RawOriginalFileName & "." & strTemp
                                    strImageFileIn = .ImageFiles.ReleasedDirectory & "\" & strRenamedImageFile
                                Else
                                    strRenamedImageFile = Hex(nImagePageIndex) & "." & strTemp
                                    strImageFileIn = .ImageFiles.ReleasedDirectory & "\" & strRenamedImageFile
                                End If

                                backendDocumentPart = New Galtarix.FileNet.Connector.BackendDocumentPart()

                                With backendDocumentPart
                                    .IsImage = True
                                    .Name = strRenamedImageFile
                                    .SourcePath = strImageFileIn
                                End With

                                backendDocument.DocumentParts.Add(backendDocumentPart)

                            End If

                        End If
                    Else
                        'Non image files
                        strTemp = .ImageFiles.Item(nImagePageIndex).NonImageFileExtension

                        ' Non-image pages are named the same way but read from
                        ' NonImageFilesReleasedDirectory and flagged IsImage False, so they become
                        ' separate parts in every document structure.
                        If (bUseOriginalFileNames) Then
                            strRenamedImageFile = .ImageFiles.Item(nImagePageIndex).RawOriginalFileName & "." & strTemp
                            strImageFileIn = .ImageFiles.NonImageFilesReleasedDirectory & "\" & strRenamedImageFile
                        Else
                            strRenamedImageFile = Hex(nImagePageIndex) & "." & strTemp
                            strImageFileIn = .ImageFiles.NonImageFilesReleasedDirectory & "\" & strRenamedImageFile
                        End If

                        nonImageBackendDocumentPart = New Galtarix.FileNet.Connector.BackendDocumentPart

                        With nonImageBackendDocumentPart
                            .IsImage = False
                            .Name = strRenamedImageFile
                            .SourcePath = strImageFileIn
                        End With

                        backendDocument.DocumentParts.Add(nonImageBackendDocumentPart)

                    End If

                Next

                ' The OCR_SELECTION value is converted implicitly to Boolean; a value that cannot
                ' convert throws and ends in the Catch.
                bIsOcrChecked = CustomPropsUtil.ReadCustomProperty(.CustomProperties, "OCR_SELECTION")

                If (bIsOcrChecked) Then

                    If .TextFiles.Count > 0 Then

                        .TextFiles.Copy("")
                        ' The OCR text is expected in TextFilePath under the padded document id,
                        ' with the extension of the first text file.
                        strOcrTextFile = .TextFilePath & "\" & PadFileName(Hex(releaseDataNet.UniqueDocumentID)) & Path.GetExtension(.TextFiles.Item(1).FileName)

                        ' A missing text file is skipped without error. An empty one is deleted
                        ' and adds no part.
                        If File.Exists(strOcrTextFile) Then
                            If (FileLen(strOcrTextFile) > 0) Then

                                ' The working-directory copy uses the unpadded id, e.g. "FF"
                                ' rather than "000000FF". File.Copy does not overwrite, so a
                                ' leftover file of that name throws and fails the document.
                                strImageFileOut = Hex(releaseDataNet.UniqueDocumentID) & Path.GetExtension(.TextFiles.Item(1).FileName)
                                strImageFileIn = strTempWorkingDirectory & "\" & strImageFileOut
                                File.Copy(strOcrTextFile, strImageFileIn)
                                ' The source is removed once copied, so the part refers only to
                                ' the copy in the working directory.
                                File.Delete(strOcrTextFile)
                                nonImageBackendDocumentPart = New Galtarix.FileNet.Connector.BackendDocumentPart

                                With nonImageBackendDocumentPart
                                    .IsImage = False
                                    .Name = strImageFileOut
                                    .SourcePath = strImageFileIn
                                End With

                                backendDocument.DocumentParts.Add(nonImageBackendDocumentPart)
                            Else
                                File.Delete(strOcrTextFile)
                            End If
                        End If

                    Else

                        ' When there are no text files at all, OCR selection is an error only if
                        ' the document has an image page.
                        If bIsOcrChecked And DocumentContainsImages(releaseDataNet) Then
                            Logger.Log(My.Resources.MissingOcrFile, 0, False, Logger.TraceLevel.Error)
                            .SendMessage(My.Resources.MissingOcrFile, 0, GaltarixRel.KfxInfoReturnValue.KFX_REL_DOC_ERROR)
                            Return False
                        End If

                    End If

                End If

            End With

            Return True

        Catch ex As Exception
            ' Parts added to DocumentParts before the exception stay there; the caller learns only
            ' False and the message.
            Logger.Log(ex.Message, 0, False, Logger.TraceLevel.Error)
            releaseDataNet.SendMessage(ex.Message, 0, GaltarixRel.KfxInfoReturnValue.KFX_REL_DOC_ERROR)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Left-pads with zeros to eight characters. The loop runs from the current length up to 7 and
    ''' adds one zero per pass, so "FF" (length 2) gets six zeros and becomes "000000FF". Names of
    ''' eight or more characters come back unchanged.
    ''' </summary>
    Public Function PadFileName(ByVal strFileName As String) As String

        Dim strTrailingZeros As String = String.Empty
        Dim nPage As Int16

        Try
            For nPage = Len(strFileName) To 7
                strTrailingZeros += "0"
            Next nPage

        Catch ex As Exception
            Logger.Log(ex.Message, 0, False, Logger.TraceLevel.Error)
            ' Rethrows after logging, so the caller's own Catch also reports the failure.
            Throw ex

        End Try

        Return strTrailingZeros + strFileName

    End Function

    ''' <summary>
    ''' Called only for PDF output, after the PDF copy. When any page is a non-image file, it copies
    ''' the whole ImageFiles set again as a G4 multipage TIFF. It then deletes the TIFF named after
    ''' the padded document id, so that file is not left beside the PDF. With no non-image pages it
    ''' does nothing.
    ''' </summary>
    Private Sub ReleaseNonImageFiles(ByRef releaseDataNet As IReleaseDataNet, ByVal strTempWorkingDirectory As String)

        Dim ImageFileIndex As Integer
        Dim bNonImageFilesExist As Boolean

        Try
            With releaseDataNet
                For ImageFileIndex = 1 To .ImageFiles.Count Step 1
                    If (Not (String.IsNullOrEmpty(.ImageFiles.Item(ImageFileIndex).NonImageFileExtension))) Then
                        bNonImageFilesExist = True
                        Exit For
                    End If
                Next

                If bNonImageFilesExist Then

                    releaseDataNet.ImageFiles.Copy(strTempWorkingDirectory, AC_IMAGE_TYPE.MTIFF_G4)
                    Dim strPdfNameInHex As String = PadFileName(Hex(releaseDataNet.UniqueDocumentID)) & ".TIF"
                    If File.Exists(strTempWorkingDirectory & "\" & strPdfNameInHex) Then
                        File.Delete(strTempWorkingDirectory & "\" & strPdfNameInHex)
                    End If
                End If
            End With

        Catch ex As Exception
            Logger.Log(ex.Message, False, Logger.TraceLevel.Error)
            ' Rethrowing lets CopyDocument's Catch report the error and return False.
            Throw

        End Try

    End Sub

    ''' <summary>
    ''' Returns True as soon as one page has an empty NonImageFileExtension. A document with only
    ''' non-image files, or with no pages, gives False, which excuses a missing PDF or OCR file in
    ''' CopyDocument.
    ''' </summary>
    Private Function DocumentContainsImages(ByRef releaseDataNet As IReleaseDataNet) As Boolean

        Dim ImageFileIndex As Integer
        Dim bImageFilesExist As Boolean

        Try
            bImageFilesExist = False
            With releaseDataNet
                For ImageFileIndex = 1 To .ImageFiles.Count Step 1
                    If String.IsNullOrEmpty(.ImageFiles.Item(ImageFileIndex).NonImageFileExtension) Then
                        bImageFilesExist = True
                        Exit For
                    End If
                Next
            End With

        Catch ex As Exception
            Logger.Log(ex.Message, 0, False, Logger.TraceLevel.Error)
            Throw ex

        End Try

        DocumentContainsImages = bImageFilesExist

    End Function

End Class
