' Exports one captured document per call into a document library through the connector. The host
' builds a Release once and then calls ReleaseDoc for each document. ReleaseDoc copies the files
' into a unique working subfolder and resolves the destination. It then creates one folder per
' configured level, builds the backend document (content type, metadata and parts) and uploads it,
' retrying after an interactive login when the upload hits a message security error. The steps
' share state through fields. _destinationData.Folder grows as CreateFolders runs and is read
' later by SetDocumentProperties, so folders must be created before the document is built.
' _document is rebuilt on each call, and _connector can be swapped for the login form's connector.
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.SharePoint.Connector
Imports Galtarix.SharePoint.ConnectorInterface

Imports System.IO
Imports System.Linq
Imports System.ServiceModel.Security
Imports System.Windows.Forms
Imports System.Xml
Imports System.Runtime.Serialization

Partial Public Class Release

  ''' <summary>
  ''' Created in the constructor, but VerifyLogin and ReleaseDoc replace it with the login form's
  ''' connector after a successful interactive login, so later documents use the new one.
  ''' </summary>
  Private _connector As Connector.Connector
  Private _document As IBackendDocument
  Private _login As Login
  ''' <summary>
  ''' Used only to decrypt the stored user name when building permission-denied messages.
  ''' </summary>
  Private _crypto As TAPEncryption.AscentDataCrypto
  ''' <summary>
  ''' Stays empty until CreateReleaseWorkingFolder succeeds; RemoveRootWorkingFolder then sees no
  ''' such directory and deletes nothing.
  ''' </summary>
  Private _releaseWorkingFolder As String = String.Empty
  Private _documentType As BackendContentType
  Private _documentImageType As TAPLib.AC_IMAGE_TYPE
  ''' <summary>
  ''' Compared to the exact text "True" in SetDocumentParts and CopyDocument, so "true" or "TRUE"
  ''' does not turn on OCR parts.
  ''' </summary>
  Private _OCRoption As String = String.Empty
  ''' <summary>
  ''' A single instance reused for every document; GetDestinationData overwrites Folder, Subsite and
  ''' LibraryDisplayName each call, so folder paths from an earlier document do not carry over.
  ''' </summary>
  Private _destinationData As New DestinationData()
  ''' <summary>
  ''' Shared, so it is created by the first Release instance and reused by all later ones;
  ''' UploadDocument reads its WriteRepositoryId flag.
  ''' </summary>
  Private Shared _connectorConfig As ConnectorConfig = Nothing

  Public Sub New(ByVal releaseData As TAPLib.IReleaseDataNet)

    _crypto = New TAPEncryption.AscentDataCrypto(releaseData)

    ' Lazy creation of the shared configuration happens only when no earlier instance has built
    ' it.
    If _connectorConfig Is Nothing Then
      _connectorConfig = ConnectorConfigFactory.CreateConnectorConfig()
    End If

    _connector = New Connector.Connector(_crypto, _connectorConfig)
    _releaseData = releaseData

    _login = New Login(_releaseData)
    ' Chooses the stored login details before any connection is attempted; VerifyLogin later loads
    ' and uses them.
    _login.AutoSelectLoginInfomation()
    ' Boolean.TryParse ignores case, so "true" or "True" turns WebDAV on; a missing or non-boolean
    ' value leaves the result False.
    Boolean.TryParse(TAPLib.CustomPropsUtil.ReadCustomProperty(releaseData.CustomProperties, "Use_WebDAV"), _connector.UseWebDav)

  End Sub

  ''' <summary>
  ''' Post-release procedure entry point. This procedure is executed by release host for each
  ''' released document after the work item's tasks have been completed and are no longer locked.
  ''' </summary>
  ''' <returns>An integer return value, which can be one of the following:
  ''' KFX_REL_SUCCESS - release successful.
  ''' KFX_REL_ERROR - release failed, report error and continue.
  ''' KFX_REL_FATALBATCHERROR - release failed, do not continue.
  ''' </returns>
  Public Function ReleaseDoc(ByVal releaseData As TAPLib.IReleaseDataNet) As KfxReturnValue

    Try

      ' The host passes fresh release data for each document, so the field is refreshed before any
      ' helper reads it.
      _releaseData = releaseData
      Dim documentImageType As String = TAPLib.CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Image_Type")
      ' Enum.Parse throws for an empty or unknown name; the outer Catch turns that into a
      ' per-document error.
      _documentImageType = CType([Enum].Parse(GetType(TAPLib.AC_IMAGE_TYPE), documentImageType), TAPLib.AC_IMAGE_TYPE)
      ' A PDF-type document may have no pages because the host can supply the PDF itself, so only
      ' non-PDF documents must have at least one page.
      If _releaseData.ImageFiles.Count = 0 And _documentImageType <> TAPLib.AC_IMAGE_TYPE.GALTARIX_PDF Then
        Throw New NothingToReleaseException(My.Resources.NoPagesToRelease)
      End If
      ' A failure to create the working subfolder returns a fatal batch error rather than a
      ' per-document error; the Finally block still runs.
      Try
        _releaseWorkingFolder = CreateReleaseWorkingFolder()
      Catch ex As UnauthorizedAccessException
        Dim reason As String = String.Format(My.Resources.CannotCreateWorkingSubfolder, _releaseData.ImageFilePath)
        TAPLib.Logger.Log(reason, False, TAPLib.Logger.TraceLevel.Error)
        _releaseData.SendMessage(reason, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
        Return KfxReturnValue.KFX_REL_FATALBATCHERROR
      End Try
      ' The destination must be resolved before CreateFolders, which reads LibraryIdUrl,
      ' LibraryUrl and Folder from it.
      GetDestinationData()
      ' Sets the connector's locale only when the document carries that value; otherwise the
      ' connector keeps whatever an earlier document set.
      GetLocaleID()
      _OCRoption = TAPLib.CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "OCR_SELECTION")
      ' CopyDocument, CreateFolders and CreateDocument already log and report their own failures,
      ' so a False result here only maps to KFX_REL_ERROR.
      If CopyDocument() Then
        If Not CreateFolders() Then
          Return KfxReturnValue.KFX_REL_ERROR
        End If

        If Not CreateDocument() Then
          Return KfxReturnValue.KFX_REL_ERROR
        End If

        ' The loop repeats the upload only after a MessageSecurityException and an OK from the
        ' login form. Each retry uses the same _document with the new connector, and cancelling or
        ' a disabled login ends with an error.
        Do
          Try
            Return UploadDocument()
          Catch ex As MessageSecurityException
            If AllowLoginAtRelease() Then
              Using lf As New LoginForm(_login, Nothing, True)
                If lf.ShowDialog() = DialogResult.OK Then
                  _connector = _login.Connector
                  Continue Do
                End If
              End Using
            End If
            Dim reason As String = String.Format(My.Resources.Unauthorized, _login.SiteUrl)
            Logger.Log(reason, 0, False, Logger.TraceLevel.Error)
            _releaseData.SendMessage(reason, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
            Return KfxReturnValue.KFX_REL_ERROR
          End Try
        Loop
      Else
        Return KfxReturnValue.KFX_REL_ERROR
      End If
    Catch ex As Exception
      ' The catch-all also receives exceptions thrown deliberately by helpers, such as missing
      ' folder or document names, and unexpected ones such as Single finding no match.
      Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
      _releaseData.SendMessage(ex.Message, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return KfxReturnValue.KFX_REL_ERROR
    Finally
      ' Runs even after the Return statements above, so the working subfolder is deleted and the
      ' logger closed for every document, whatever the outcome.
      RemoveRootWorkingFolder(_releaseWorkingFolder)
      Logger.Close()
    End Try

  End Function

  Private Function CreateFolders() As Boolean

    Dim folderCount As Integer

    Try
      ' CType of an empty or non-numeric string throws, which selects -1; the loop 0 To -1 then
      ' creates no folders. A value of "2" creates three nested levels: 0, 1 and 2.
      folderCount = CType(TAPLib.CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Subfolder_Leaf_Level"), Integer)
    Catch ex As Exception
      folderCount = -1
    End Try

    Try
      Dim contentTypeName As String
      Dim contentTypeId As String

      For i As Integer = 0 To folderCount

        ' Single requires exactly one folder content-type destination per level; none or several
        ' throws InvalidOperationException, which these Catch blocks do not handle, so it reaches
        ' ReleaseDoc's catch-all.
        contentTypeName = _
          (From v As IValueNet In _releaseData.Values
          Let o As Object = DestinationSerializer.Deserialize(v.Destination)
          Where TypeOf o Is FolderContentTypeDestination
          Let ct As FolderContentTypeDestination = CType(o, FolderContentTypeDestination)
          Where ct.Level = i
          Select ct.Name).Single()

        ' Runs the same filter as the name query above, so name and id come from the same
        ' destination.
        contentTypeId = _
          (From v As IValueNet In _releaseData.Values
          Let o As Object = DestinationSerializer.Deserialize(v.Destination)
          Where TypeOf o Is FolderContentTypeDestination
          Let ct As FolderContentTypeDestination = CType(o, FolderContentTypeDestination)
          Where ct.Level = i
          Select ct.Id).Single()

        ' For dynamic destinations, the configured id is treated as a parent type, and the actual
        ' name and id are looked up in the target library.
        If _destinationData.IsDestinationDynamic Then
          Dim dynamicContentType As BackendContentType = _connector.GetContentTypeByParent(_destinationData.LibraryIdUrl, contentTypeId)
          contentTypeId = dynamicContentType.Id
          contentTypeName = dynamicContentType.Name
        End If

        ' Combines both field sources for this level; FileLeafRef must appear exactly once in the
        ' result or Single throws.
        Dim metaData As List(Of IBackendField) = GetFolderColumnsV1(i).Union(GetFolderColumnsV2(i)).ToList()
        Dim folderNameField As IBackendField = metaData.Where(Function(f As IBackendField) f.Name = "FileLeafRef").Single()
        Dim folderName As String = folderNameField.ValueString
        ' The folder name field is removed so it is used only to name the folder and is not sent
        ' as a metadata column.
        metaData.Remove(folderNameField)

        If String.IsNullOrEmpty(folderName) Then
          Throw New FolderNameNotFoundException(My.Resources.FolderNameMissing)
        End If

        Dim contentType As BackendContentType = New BackendContentType(contentTypeName, contentTypeId)
        ' Document-set content types are created by id, plain folders by content type name; both
        ' go under the current Folder path.
        If contentType.IsDocumentSet() Then
          _connector.CreateDocumentSet(_destinationData.LibraryIdUrl, _destinationData.LibraryUrl, _destinationData.Folder, folderName, contentTypeId, metaData)
        Else
          _connector.CreateFolder(_destinationData.LibraryIdUrl, _destinationData.LibraryUrl, _destinationData.Folder, folderName, contentTypeName, metaData)
        End If
        ' Extends the path so the next level is created inside this one: Folder "A" plus
        ' folderName "B" gives "A/B"; an empty Folder gives "B".
        _destinationData.Folder = If(String.IsNullOrEmpty(_destinationData.Folder), folderName, String.Format("{0}/{1}", _destinationData.Folder, folderName))

      Next

    Catch ex As FormatException
      Dim reason As String = String.Format("{0}  {1}", My.Resources.InvalidDataAttribute, ex.Message)
      Logger.Log(reason, 0, False, Logger.TraceLevel.Error)
      _releaseData.SendMessage(reason, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return False
    Catch ex As ContainerNotFoundException
      Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Error)
      Dim reason As String = String.Format(My.Resources.RootDestNotFound, ex.OffendingItemName)
      _releaseData.SendMessage(reason, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return False
    Catch ex As UnauthorizedException
      Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Error)
      Dim reason As String = String.Format(My.Resources.PermissionDenied, _crypto.Decrypt(_login.Username), _destinationData.LibraryUrl)
      _releaseData.SendMessage(reason, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return False
    Catch ex As AccessDeniedException
      Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Error)
      Dim reason As String = String.Format(My.Resources.NoCreateFoldersPermissions, _crypto.Decrypt(_login.Username), _destinationData.LibraryUrl)
      _releaseData.SendMessage(reason, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return False
    Catch ex As InvalidFolderNameException
      Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Error)
      Dim reason As String = String.Format(My.Resources.InvalidFolderName, ex.OffendingItemName)
      _releaseData.SendMessage(reason, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return False
    Catch ex As FolderNameOrPathTooLongException
      Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Error)
      Dim reason As String = String.Format(My.Resources.FolderNameTooLong, ex.OffendingItemName)
      _releaseData.SendMessage(reason, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return False
    Catch ex As CreateFolderException
      Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Error)
      _releaseData.SendMessage(ex.Message, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return False
    End Try

    Return True

  End Function

  ''' <summary>
  ''' The parameter is the folder level being built. The query is deferred and runs when
  ''' CreateFolders enumerates it. Fields come out in ascending Order, and empty values are kept,
  ''' unlike GetFolderColumnsV2.
  ''' </summary>
  Private Function GetFolderColumnsV1(ByVal folderCount As Integer) As IEnumerable(Of IBackendField)

    Return From v As IValueNet In _releaseData.Values
           Let o As Object = DestinationSerializer.Deserialize(v.Destination)
           Where TypeOf o Is FolderDestination
           Let f As FolderDestination = CType(o, FolderDestination)
           Where f.Level = folderCount
           Order By f.Order
           Select New BackendField(f.Name, f.Id, f.Type, String.Empty) With {.ValueString = v.Value}
  End Function

  Private Function GetFolderColumnsV2(ByVal folderCount As Integer) As IEnumerable(Of IBackendField)

    ' Here each destination stores only an id; the full field definition is stored as XML in the
    ' custom property with that id.
    Dim serializer As New DataContractSerializer(GetType(BackendField))
    Dim metaData As New List(Of IBackendField)

    For Each v As IValueNet In _releaseData.Values
      Dim destinationObject As Object = DestinationSerializer.Deserialize(v.Destination)
      Dim f As FolderDestination2 = TryCast(destinationObject, FolderDestination2)

      ' Empty values are skipped before the type check, so a level whose FileLeafRef value is
      ' empty yields no name field, and CreateFolders' Single throws.
      If String.IsNullOrEmpty(v.Value) Then
        Continue For
      End If

      If f Is Nothing Then
        Continue For
      End If

      If f.Level = folderCount Then
        Dim fieldXML = TAPLib.CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, f.Id)
        ' Deserializes the field definition and then attaches this document's value to it.
        Dim field As IBackendField = CType(serializer.ReadObject(New XmlTextReader(New StringReader(fieldXML))), IBackendField)
        field.ValueString = v.Value
        metaData.Add(field)
      End If
    Next

    Return metaData

  End Function

  Private Sub GetDestinationData()

    ' Profiles without this property fall back to inferring dynamism from the configured subsite,
    ' library and folder text.
    Dim isDestinationDynamic As String = TAPLib.CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Is_Dynamic_Destination")

    'Set is desination dynamic flag for forward compatibility with non-Phase II profiles.
    If String.IsNullOrEmpty(isDestinationDynamic) Then
      _destinationData.Subsite = TAPLib.CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Subsite_URL")
      _destinationData.LibraryDisplayName = TAPLib.CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Library_Name")
      _destinationData.Folder = TAPLib.CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Folder_Destination")

      ' Any "{" marks the destination as dynamic; for example, Folder "Invoices/{Vendor}" makes it
      ' dynamic even when the subsite and library are fixed.
      _destinationData.IsDestinationDynamic = Iif(_destinationData.Subsite.IndexOf("{") >= 0 OrElse
                                                  _destinationData.LibraryDisplayName.IndexOf("{") >= 0 OrElse
                                                  _destinationData.Folder.IndexOf("{") >= 0, True, False)
    Else
      ' Relies on implicit string-to-Boolean conversion, so text that is neither boolean nor
      ' numeric throws InvalidCastException, which ReleaseDoc reports.
      _destinationData.IsDestinationDynamic = isDestinationDynamic
    End If

    _destinationData.SiteUrl = _connector.SiteUrl

    'This is always static
    Dim temp As String = TAPLib.CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Library_ID")
    ' A stored library ID containing ";;" is treated as no ID and replaced by an empty string.
    _destinationData.LibraryId = Iif(temp.Contains(";;"), String.Empty, temp)

    Try
      ' A value whose destination is RootLibraryLink overrides the configured name; zero or
      ' several such values make Single throw and fall back to the custom property. This replaces
      ' what the static branch read above, which served only the dynamic check.
      _destinationData.LibraryDisplayName = (From v As IValueNet In _releaseData.Values
                                             Where v.Destination = "RootLibraryLink"
                                             Select v.Value).Single()
    Catch ex As Exception
      _destinationData.LibraryDisplayName = TAPLib.CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Library_Name")
    End Try

    Try
      ' Same override-then-fallback rule for the subsite, using RootSubsiteLink.
      _destinationData.Subsite = (From v As IValueNet In _releaseData.Values
                                  Where v.Destination = "RootSubsiteLink"
                                  Select v.Value).Single()
    Catch ex As Exception
      _destinationData.Subsite = TAPLib.CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Subsite_URL")
    End Try

    Try
      ' Same rule for the starting folder, using RootFolderLink; CreateFolders appends its levels
      ' to this value.
      _destinationData.Folder = (From v As IValueNet In _releaseData.Values
                                 Where v.Destination = "RootFolderLink"
                                 Select v.Value).Single()
    Catch ex As Exception
      _destinationData.Folder = TAPLib.CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Folder_Destination")
    End Try

    If _destinationData.IsDestinationDynamic Then
      ' Dynamic destinations can resolve to a different library for each document, so the id is
      ' fetched from the backend and replaces the static one.
      _destinationData.LibraryId = (CType(_connector.GetLibrary(_destinationData.LibraryUrl), IBackendContainer)).Id
    End If

  End Sub

  Private Sub GetLocaleID()

    Dim localeId As String = Nothing

    Try

      ' Zero or several matching values make Single throw, and the method returns without touching
      ' the connector.
      localeId = (From v As IValueNet In _releaseData.Values
                  Where v.Destination = "Local_Id_For_Managed_Meta_Data_Lookup"
                  Select v.Value).Single()

    Catch ex As Exception
      Return
    End Try

    ' Integer.Parse throws FormatException on non-numeric text; the exception is not caught here
    ' and reaches ReleaseDoc.
    _connector.LocaleId = Integer.Parse(localeId)

  End Sub

  Private Function GetDocumentProperties() As Boolean

    ' The content type is resolved first; GetMetadata then fills metadata and document parts on
    ' the _document that CreateDocument has just created.
    _documentType = GetContentType()
    If Not GetMetadata() Then
      Return False
    End If

    Return True

  End Function

  Private Function CreateDocument() As Boolean

    ' A new document object is made per release, so metadata and parts from an earlier document
    ' never accumulate.
    _document = New BackendDocument()

    If Not GetDocumentProperties() Then
      Return False
    End If

    ' Runs after the metadata is built, and after CreateFolders, so FolderNames includes every
    ' folder level created for this document.
    SetDocumentProperties()
    Return True
  End Function

  Private Sub SetDocumentProperties()

    Dim location As New SharePointLocation()
    With location
      .TargetUrl = _destinationData.SubsiteUrl
      .LibraryId = _destinationData.LibraryId
      .LibraryDisplayName = _destinationData.LibraryDisplayName
      .FolderNames = _destinationData.Folder
    End With

    With _document
      .DocumentLocation = location
      .BackendContentType = _documentType
    End With

  End Sub

  Private Function CreateReleaseWorkingFolder() As String

    Dim rootWorkingFolder As String = GetRootWorkingFolder()
    ' Makes a uniquely named subdirectory under the host's image path, so concurrent documents do
    ' not share files.
    Return TAPLib.GeneralUtil.TAPCreateUniqueSubDir(rootWorkingFolder)

  End Function

  Public Function GetRootWorkingFolder() As String

    Return _releaseData.ImageFilePath

  End Function

  Public Sub RemoveRootWorkingFolder(ByVal folderToRemove As String)
    Try
      ' Deletes recursively. Failures are logged only as warnings and not rethrown, so cleanup
      ' never changes the release result.
      If System.IO.Directory.Exists(folderToRemove) = True Then
        System.IO.Directory.Delete(folderToRemove, True)
      End If
    Catch ex As Exception
      Logger.Log(ex.Message, False, Logger.TraceLevel.Warning)
    End Try
  End Sub

  Private Function GetSourcePath(Optional ByVal imageFileIndex As Integer = -1) As String

    With _releaseData

      ' Index -1 asks for the single document-level PDF; for any other image type that call falls
      ' through and returns Nothing.
      If imageFileIndex = -1 Then

        If _documentImageType = TAPLib.AC_IMAGE_TYPE.GALTARIX_PDF Then

          Dim extension As String = TAPLib.GeneralUtil.GetImageExtension(_documentImageType)
          ' The PDF is expected in the working folder under the document id in hex, padded to
          ' eight characters: id 255 gives "000000FF.<ext>".
          Return _releaseWorkingFolder & "\" & PadFileName(Hex(.UniqueDocumentID)) & "." & extension

        End If

      Else

        ' An empty non-image extension marks an image page; in PDF mode every image page maps to
        ' the same document PDF.
        If .ImageFiles(imageFileIndex).NonImageFileExtension = String.Empty Then

          If _documentImageType = TAPLib.AC_IMAGE_TYPE.GALTARIX_PDF Then

            Dim imageExtension As String = TAPLib.GeneralUtil.GetImageExtension(_documentImageType)
            Return _releaseWorkingFolder & "\" & PadFileName(Hex(.UniqueDocumentID)) & "." & imageExtension

          End If

          ' For other image types, the collection's released directory is returned, not a per-page
          ' path.
          Return .ImageFiles.ReleasedDirectory

        End If

        Dim extension As String = .ImageFiles(imageFileIndex).NonImageFileExtension
        Dim useOriginalFiles As Boolean = .UseOriginalFileNames

        If useOriginalFiles Then
          ' Non-image files are found in the non-image release directory either under their
          ' original name or under their index in hex, e.g. index 10 gives "A.<ext>".
          Return .ImageFiles.NonImageFilesReleasedDirectory & "\" & .ImageFiles(imageFileIndex).RawOriginalFileName & "." & extension
        Else
          Return .ImageFiles.NonImageFilesReleasedDirectory & "\" & Hex(imageFileIndex) & "." & extension
        End If

      End If

    End With

    Return Nothing
  End Function

  Function PadFileName(ByVal fileName As String) As String
    Dim i As Integer
    Dim padString As String = ""
    ' Adds one zero for each position from the current length up to 7, so lengths under 8 are
    ' padded to 8: "FF" (length 2) gets six zeros to become "000000FF"; longer names are
    ' unchanged.
    For i = fileName.Length To 7
      padString = padString + "0"
    Next
    PadFileName = padString + fileName
  End Function

  Private Function GetContentType() As BackendContentType

    Dim contentTypeId As String = TAPLib.CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Content_Type")
    Dim contentTypeName As String = TAPLib.CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Content_Type_Name")

    ' Same dynamic rule as folder content types: the configured id is treated as a parent and
    ' resolved in the target library.
    If _destinationData.IsDestinationDynamic Then
      Dim contentType As BackendContentType = _connector.GetContentTypeByParent(_destinationData.LibraryIdUrl, contentTypeId)
      contentTypeId = contentType.Id
      contentTypeName = contentType.Name
    End If

    Dim bct As New BackendContentType(contentTypeName, contentTypeId)
    Return bct

  End Function

  Private Function GetDocumentName() As String

    ' Returns the value of the first type-2 document destination whose stored field is
    ' FileLeafRef, or Nothing when there is none.
    For Each v As IValueNet In _releaseData.Values
      Dim destinationObject As Object = DestinationSerializer.Deserialize(v.Destination)
      Dim documentDestination As DocumentDestination2 = TryCast(destinationObject, DocumentDestination2)

      If Not documentDestination Is Nothing Then
        Dim documentField As BackendField
        Dim fieldXML As String
        fieldXML = TAPLib.CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, documentDestination.Id)
        Dim serializer = New DataContractSerializer(GetType(BackendField))
        documentField = CType(serializer.ReadObject(New XmlTextReader(New StringReader(fieldXML))), BackendField)
        If documentField.Name = "FileLeafRef" Then
          Return v.Value
        End If
      End If
    Next

    Return Nothing
  End Function

  Private Function GetMetadata() As Boolean

    ' Each value is tested against both destination kinds; the first False from either processor
    ' stops the scan, and exceptions from them propagate to ReleaseDoc.
    For Each v As IValueNet In _releaseData.Values
      Dim destObject As Object = DestinationSerializer.Deserialize(v.Destination)

      Dim documentDestination As DocumentDestination = TryCast(destObject, DocumentDestination)
      If Not documentDestination Is Nothing Then
        If Not ProcessDestV1(v, documentDestination) Then
          Return False
        End If
      End If

      Dim documentDestination2 As DocumentDestination2 = TryCast(destObject, DocumentDestination2)
      If Not documentDestination2 Is Nothing Then
        If Not ProcessDestV2(v, documentDestination2) Then
          Return False
        End If
      End If
    Next

    Return True

  End Function

  Private Function ProcessDestV1(ByVal valueNet As IValueNet, ByVal documentDestination As DocumentDestination) As Boolean

    Dim fieldValue As String = valueNet.Value

    ' The FileLeafRef column supplies the document's file name and triggers building the parts,
    ' instead of becoming metadata.
    If documentDestination.ColumnName = "FileLeafRef" Then

      If String.IsNullOrEmpty(fieldValue) Then
        Throw New DocumentNameNotFoundException(My.Resources.DocumentNameNotFound)
      End If

      If Not SetDocumentParts(fieldValue) Then
        Return False
      End If

    Else

      ' Other columns are added only when they have a value; this kind of destination carries no
      ' field id, so an empty string is used.
      If Not String.IsNullOrEmpty(fieldValue) Then
        Dim field As New BackendField(documentDestination.ColumnName, String.Empty, documentDestination.Type, documentDestination.DisplayName)
        field.ValueString = fieldValue
        _document.MetaData.Add(field)
      End If

    End If

    Return True

  End Function

  Private Function ProcessDestV2(ByVal valueNet As IValueNet, ByVal documentDestination As DocumentDestination2) As Boolean

    Dim documentField As BackendField
    Dim fieldXML As String
    fieldXML = TAPLib.CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, documentDestination.Id)
    Dim serializer = New DataContractSerializer(GetType(BackendField))
    ' Loads the full field definition stored under the destination id, as GetFolderColumnsV2 does
    ' for folders.
    documentField = CType(serializer.ReadObject(New XmlTextReader(New StringReader(fieldXML))), BackendField)

    Dim fieldValue As String = valueNet.Value

    ' A FileLeafRef column gives the document name, an empty value is a hard error, and the parts
    ' are built from it.
    If documentField.Name = "FileLeafRef" Then

      If String.IsNullOrEmpty(fieldValue) Then
        Throw New DocumentNameNotFoundException(My.Resources.DocumentNameNotFound)
      End If

      If Not SetDocumentParts(fieldValue) Then
        Return False
      End If

    Else

      If Not String.IsNullOrEmpty(fieldValue) Then
        documentField.ValueString = fieldValue
        ' This takes the text between "{@" and the last "}" and trims it. For example, "{@Batch
        ' ID}" gives "Batch ID", which is then used in the storage key
        ' "Galtarix.SharePoint.Tag_Batch ID".
        Dim attributeName As String = Text.RegularExpressions.Regex.Match(valueNet.SourceName, "(?<=\{@).*(?=\})").Value.Trim
        ' The stored tag value for this attribute is attached as validation data alongside the
        ' field value.
        documentField.ValidationData = _releaseData.DocumentCustomStorageString("Galtarix.SharePoint.Tag_" & attributeName)
        _document.MetaData.Add(documentField)
      End If

    End If

    Return True
  End Function

  Private Function SetDocumentParts(ByVal fieldValue As String) As Boolean

    Dim useOriginalFileName As Boolean
    Dim fileName As String = String.Empty
    Dim extension As String
    Dim createdMasterFile As Boolean
    Dim documentPath As String
    Dim documentPart As BackendDocumentPart
    Dim startRange As Integer = 1
    ' ImageFiles is indexed from 1 to Count; an empty collection skips the loop entirely.
    Dim endRange As Integer = _releaseData.ImageFiles.Count
    Dim itemCounter As Integer = 0

    For i As Integer = startRange To endRange
      'NOTE:  This does not handle the case of different extensions within the same document.
      'Currently, a document must have all pages as TIF or JPG
      If _releaseData.ImageFiles(i).NonImageFileExtension <> String.Empty Then
        'Non image file documents will use the extension of the first
        extension = _releaseData.ImageFiles(i).NonImageFileExtension
      Else
        'This is an image file
        extension = TAPLib.GeneralUtil.GetImageExtension(_documentImageType)
      End If

      ' Each non-image file becomes its own part; with fieldValue "Invoice" and no original names,
      ' two files become "Invoice_1.docx" and "Invoice_2.xlsx", because itemCounter counts only
      ' non-image files.
      If _releaseData.ImageFiles(i).NonImageFileExtension <> String.Empty Then

        useOriginalFileName = CType(_releaseData.UseOriginalFileNames, Boolean)

        If useOriginalFileName Then
          fileName = _releaseData.ImageFiles(i).RawOriginalFileName & "." & extension
        Else
          itemCounter += 1
          fileName = fieldValue & "_" & itemCounter.ToString & "." & extension
        End If

      Else

        ' Only the first image page adds a part; all image pages share that one part, whose path
        ' GetSourcePath supplies.
        If createdMasterFile Then
          Continue For
        End If

        createdMasterFile = True

        ' The check ignores case, so "Invoice.TIF" with extension "tif" is kept as it is, while
        ' "Invoice" becomes "Invoice.tif".
        If fieldValue.EndsWith("." & extension, StringComparison.CurrentCultureIgnoreCase) Then

          '@FileLeafRef already has extension, don't tack anything else on.
          fileName = fieldValue

        Else

          fileName = fieldValue & "." & extension

        End If

      End If

      documentPath = GetSourcePath(i)
      documentPart = New BackendDocumentPart() With {.Name = fileName, .SourcePath = documentPath}
      _document.DocumentParts.Add(documentPart)

    Next i

    ' With no image pages, a PDF-type document adds the host-produced PDF as its only part, named
    ' from the FileLeafRef value plus ".pdf", but only if the file exists.
    If Not createdMasterFile Then

      If _documentImageType = TAPLib.AC_IMAGE_TYPE.GALTARIX_PDF Then

        documentPath = GetSourcePath()

        If File.Exists(documentPath) Then

          fileName = GetDocumentName() & ".pdf"
          documentPart = New BackendDocumentPart() With {.Name = fileName, .SourcePath = documentPath}
          _document.DocumentParts.Add(documentPart)

        End If

      End If

    End If

    ' The OCR part is added only when an image part exists, matching CopyDocument, which copies
    ' text files only for documents with images.
    If _OCRoption = "True" Then

      'step through all files and add ocr files too.
      If createdMasterFile Then
        'text file will use the extension of first file
        extension = GetFileExtension(_releaseData.TextFiles(1).FileName)
        ' The OCR file is expected in the working folder under the same padded hex document id,
        ' with the first text file's extension; fieldValue "Invoice" gives the part name
        ' "Invoice_OCR.<ext>".
        Dim ocrPath As String = _releaseWorkingFolder & "\" & PadFileName(Hex(_releaseData.UniqueDocumentID)) & "." & extension
        fileName = fieldValue & "_" & "OCR" & "." & extension
        documentPart = New BackendDocumentPart() With {.Name = fileName, .SourcePath = ocrPath}
        _document.DocumentParts.Add(documentPart)
      End If

    End If

    Return True

  End Function

  Private Function DocumentContainsImages() As Boolean

    With _releaseData

      For i As Integer = 1 To .ImageFiles.Count
        ' In VB, comparing a string with Nothing using = treats Nothing as an empty string, so
        ' this is true for any page without a non-image extension.
        If .ImageFiles(i).NonImageFileExtension = Nothing Then
          Return True
        End If
      Next

    End With

    Return False
  End Function

  Private Function GetFileExtension(ByVal fileName As String) As String

    Dim sp As Integer = fileName.LastIndexOf(".")
    ' Requiring a dot after the first character means ".txt" returns Nothing, while "page.ocr.txt"
    ' returns "txt".
    If sp > 0 Then
      Return fileName.Substring(sp + 1)
    Else
      Return Nothing
    End If

  End Function

  Private Function CopyDocument() As Boolean

    Dim documentPath As String

    With _releaseData

      ' For PDF document structures, the host first writes its PDF into the working folder, and
      ' GetSourcePath() then points at it.
      If (TAPLib.GeneralUtil.GetDocumentType(_documentImageType) = TAPLib.TAPConstants.DocumentStructure.PDF) Then

        .CopyGaltarixPDFFileToPath(_releaseWorkingFolder)
        documentPath = GetSourcePath()

        ' A PDF document fails if no PDF was produced in the working folder and it has either no
        ' pages at all or image pages.
        If Not File.Exists(documentPath) And (.ImageFiles.Count = 0 Or DocumentContainsImages()) Then
          TAPLib.Logger.Log(My.Resources.GaltarixPdfFileNotFound, False, TAPLib.Logger.TraceLevel.Error)
          _releaseData.SendMessage(My.Resources.GaltarixPdfFileNotFound, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
          Return False
        End If

        ' Any pages of a PDF-type document are copied as well, so non-image files and page images
        ' are available as parts.
        If .ImageFiles.Count > 0 Then
          .ImageFiles.Copy(_releaseWorkingFolder, TAPLib.AC_IMAGE_TYPE.NONE)
        End If

      Else

        ' Non-PDF output needs at least one page; the files are copied in the configured image
        ' type.
        If .ImageFiles.Count = 0 Then
          TAPLib.Logger.Log(My.Resources.NoPagesToRelease, 0, False, TAPLib.Logger.TraceLevel.Error)
          _releaseData.SendMessage(My.Resources.NoPagesToRelease, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
          Return False
        Else
          .ImageFiles.Copy(_releaseWorkingFolder, _documentImageType)
        End If

      End If

      ' OCR text is required only when the document has image pages; a missing text file fails the
      ' document rather than uploading without OCR.
      If _OCRoption = "True" AndAlso DocumentContainsImages() Then

        If .TextFiles.Count > 0 Then

          .TextFiles.Copy(_releaseWorkingFolder)

        Else

          TAPLib.Logger.Log(My.Resources.MissingOcrFile, 0, False, TAPLib.Logger.TraceLevel.Error)
          _releaseData.SendMessage(My.Resources.MissingOcrFile, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
          Return False

        End If

      End If

    End With

    Return True
  End Function

  Private Function UploadDocument() As KfxReturnValue

    Try
      ' The connector returns the uploaded document's address, which is used as an absolute Uri
      ' below.
      Dim documentId As String = _connector.UploadDocument(_document)
      Dim cmisAvailable As Boolean
      Boolean.TryParse(TAPLib.CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Cmis_Available"), cmisAvailable)
      ' The repository id is written back only when the profile reports CMIS support and the
      ' shared configuration allows it; both operands are evaluated because And does not
      ' short-circuit.
      If cmisAvailable And _connectorConfig.WriteRepositoryId Then
        ' Builds a library-relative path with a leading "/", which is the form passed to the CMIS
        ' id lookup.
        Dim relativeUrl As String = "/" & _destinationData.LibraryIdUrl.MakeRelativeUri(New Uri(documentId)).ToString
        _releaseData.RepositoryDocumentID = _connector.GetDocumentCmisId(_destinationData.LibraryId, relativeUrl)
      End If
      Return KfxReturnValue.KFX_REL_SUCCESS
    Catch ex As MetadataFormatException
      TAPLib.Logger.Log(ex.Details, 0, False, TAPLib.Logger.TraceLevel.Error)
      Dim failureReason As String = My.Resources.InvalidDataAttribute
      _releaseData.SendMessage(failureReason, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return KfxReturnValue.KFX_REL_ERROR
    Catch ex As InvalidFilenameException
      TAPLib.Logger.Log(ex.Details, 0, False, TAPLib.Logger.TraceLevel.Error)
      ' DocumentPartIndex identifies which part failed, so the message names that file.
      Dim failureReason As String = String.Format(My.Resources.InvalidFilename, _document.DocumentParts(ex.DocumentPartIndex).Name)
      failureReason &= My.Resources.InvalidCharactersForDocName
      _releaseData.SendMessage(failureReason, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return KfxReturnValue.KFX_REL_ERROR
    Catch ex As InvalidFolderNameException
      TAPLib.Logger.Log(ex.Details, 0, False, TAPLib.Logger.TraceLevel.Error)
      Dim failureReason As String = String.Format(My.Resources.FolderNameNotFound, ex.OffendingItemName)
      _releaseData.SendMessage(failureReason, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return KfxReturnValue.KFX_REL_ERROR
    Catch ex As FilenameTooLongException
      TAPLib.Logger.Log(ex.Details, 0, False, TAPLib.Logger.TraceLevel.Error)
      Dim failureReason As String = String.Format(My.Resources.FilenameTooLong, _document.DocumentParts(ex.DocumentPartIndex).Name)
      _releaseData.SendMessage(failureReason, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return KfxReturnValue.KFX_REL_ERROR
    Catch ex As FieldTypeNotSupportedException
      TAPLib.Logger.Log(ex.Details, 0, False, TAPLib.Logger.TraceLevel.Error)
      _releaseData.SendMessage(My.Resources.LinkedUnsupportedType, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return KfxReturnValue.KFX_REL_ERROR
    Catch ex As UnauthorizedException
      Dim reason As String = String.Format(My.Resources.Unauthorized, _connector.SiteUrl)
      TAPLib.Logger.Log(reason, 0, False, TAPLib.Logger.TraceLevel.Error)
      TAPLib.Logger.Log(ex, False, Logger.TraceLevel.Error)
      _releaseData.SendMessage(reason, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return KfxReturnValue.KFX_REL_FATALBATCHERROR
    Catch ex As ConnectionLostExcepton
      TAPLib.Logger.Log(ex.Details, 0, False, TAPLib.Logger.TraceLevel.Error)
      _releaseData.SendMessage(My.Resources.UnableToConnect, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return KfxReturnValue.KFX_REL_ERROR
    Catch ex As DestinationException
      TAPLib.Logger.Log(ex.Details, 0, False, TAPLib.Logger.TraceLevel.Error)
      Dim reason As String = String.Format(My.Resources.RootDestNotFound, _destinationData.FolderIdUrl)
      _releaseData.SendMessage(reason, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return KfxReturnValue.KFX_REL_ERROR
    Catch ex As DocumentLockedException
      TAPLib.Logger.Log(ex.Details, 0, False, TAPLib.Logger.TraceLevel.Error)
      Dim failReason As String = String.Format(My.Resources.DupDocumentCheckedOut, _document.DocumentParts(ex.DocumentPartIndex).Name)
      _releaseData.SendMessage(failReason, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return KfxReturnValue.KFX_REL_ERROR
    Catch ex As AccessDeniedException
      TAPLib.Logger.Log(ex.Details, 0, False, TAPLib.Logger.TraceLevel.Error)
      Dim reason As String = String.Format(My.Resources.PermissionDenied, _crypto.Decrypt(_login.Username), _destinationData.FolderIdUrl)
      _releaseData.SendMessage(reason, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return KfxReturnValue.KFX_REL_ERROR
    Catch ex As RequiredMetadataMissingException
      TAPLib.Logger.Log(ex.Details, 0, False, TAPLib.Logger.TraceLevel.Error)
      _releaseData.SendMessage(My.Resources.ReqAttrMissing, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return KfxReturnValue.KFX_REL_ERROR
    Catch ex As FileBlockedException
      TAPLib.Logger.Log(ex.Details, 0, False, TAPLib.Logger.TraceLevel.Error)
      Dim failReason As String = String.Format(My.Resources.DocumentBlocked, _document.DocumentParts(ex.DocumentPartIndex).Name)
      _releaseData.SendMessage(failReason, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return KfxReturnValue.KFX_REL_ERROR
    Catch ex As CheckinFailedException
      TAPLib.Logger.Log(ex.Details, 0, False, TAPLib.Logger.TraceLevel.Error)
      _releaseData.SendMessage(My.Resources.DocCheckinFailed, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return KfxReturnValue.KFX_REL_ERROR
    Catch ex As DocumentPartException
      TAPLib.Logger.Log(ex.Details, 0, False, TAPLib.Logger.TraceLevel.Error)
      _releaseData.SendMessage(My.Resources.UploadFailure, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return KfxReturnValue.KFX_REL_ERROR
    Catch ex As UploadException
      TAPLib.Logger.Log(ex.Details, 0, False, TAPLib.Logger.TraceLevel.Error)
      _releaseData.SendMessage(My.Resources.UploadFailure, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return KfxReturnValue.KFX_REL_ERROR
    End Try

  End Function

  Public Function VerifyLogin() As Boolean

    ' Reloads the stored login details before connecting, so changes made since construction are
    ' used.
    _login.LoadLoginInformation()

    Try
      With _login
        _connector.Connect(.Username, .Password, .SiteUrl, .Domain, .WindowsCredentials, .UseOffice365Claims, Nothing, False)
      End With

      Return True

    Catch ex As UnauthorizedException

      ' When interactive login is allowed, a successful form replaces the connector with the
      ' form's connected one; cancelling reports the failure and returns False.
      If AllowLoginAtRelease() Then
        Using lf As New LoginForm(_login, Nothing, True)
          If lf.ShowDialog() = DialogResult.OK Then
            _connector = _login.Connector
            Return True
          Else
            Dim failureReason As String = String.Format(My.Resources.Unauthorized, _login.SiteUrl)
            TAPLib.Logger.Log(failureReason, 0, False, TAPLib.Logger.TraceLevel.Error)
            _releaseData.SendMessage(failureReason, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
            Return False
          End If
        End Using
      End If

      Dim reason As String = String.Format(My.Resources.Unauthorized, _login.SiteUrl)
      TAPLib.Logger.Log(reason, 0, False, TAPLib.Logger.TraceLevel.Error)
      _releaseData.SendMessage(reason, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
      Return False

    Catch ex As ConnectionTargetException
      TAPLib.Logger.Log(ex.Details, 0, False, TAPLib.Logger.TraceLevel.Error)
      ' Prefers the inner exception's message, since it describes the underlying connection
      ' failure when present.
      Dim reason As String = If(ex.InnerException Is Nothing, ex.Message, ex.InnerException.Message)
      _releaseData.SendMessage(reason, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)

    Catch ex As Exception
      TAPLib.Logger.Log(ex.Message, 0, False, TAPLib.Logger.TraceLevel.Error)
      _releaseData.SendMessage(ex.Message, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
    End Try

    ' Reached only after the ConnectionTargetException or general handlers, which report the error
    ' but do not return.
    Return False

  End Function

  Private Function AllowLoginAtRelease() As Boolean

    Dim temp As String = TAPLib.CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Allow_Login")
    ' The comparison is exact and case-sensitive, so only "True" enables the login form; "true" or
    ' a missing property disables it.
    If temp = "True" Then
      Return True
    Else
      Return False
    End If
  End Function

End Class
