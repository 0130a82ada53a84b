' Exports one document per ReleaseDoc call as XML, with optional image, schema and OCR output
' folders, all driven by named custom properties whose values are compared with "True". ReleaseDoc
' first builds a retry configuration. It passes that to a connector, a name reserver, a document
' handler and a directory helper, then fills an IBackendDocument with file name, folders, encoding
' and XML options. It copies the document into a temporary working folder, reserves output names,
' and exports images, the XML definition and the XML elements through the connector. The private
' helpers all read m_oReleaseData, so they only work after ReleaseDoc has assigned it. Any
' exception rolls back connector output, is logged and shown, and makes the result an error; the
' working folder and reserved names are cleaned up in every case.
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.ReleaseLib
Imports Galtarix.Xml.Export.ConnectorInterface
Imports Galtarix.Xml.Export.Utility
Imports System.IO

Public Class Release

    ''' <summary>
    ''' Assigned at the start of each ReleaseDoc call; every helper reads custom properties and link
    ''' values from it.
    ''' </summary>
    Private m_oReleaseData As IReleaseDataNet
    Private m_oConnector As IConnector
    Private oReserveName As ReserveName
    ''' <summary>
    ''' Built by GetRetryConfig and handed to the connector, name reserver, document handler and
    ''' directory helper, so all of them use the same retry flag, count and wait time.
    ''' </summary>
    Private oRetryConfig As IRetryConfig
    Private bIsEnableMultiDocumentMode As Boolean
    ''' <summary>
    ''' The only state taken at construction; it lives across ReleaseDoc calls and is given to each
    ''' newly built connector.
    ''' </summary>
    Private strRowSeparator As String

    ''' <summary>
    ''' The class initialization
    ''' </summary>
    ''' <param name="oData">The adapted release data</param>
    Public Sub New(ByVal oData As ReleaseDataAdapter)
        strRowSeparator = oData.RowSeparator
    End Sub

    ''' <summary>
    ''' Created in ReleaseDoc from the retry settings and used only by RemoveReleaseWorkingFolder to
    ''' delete the temporary folder.
    ''' </summary>
    Private m_oDirectoryUtil As IDirectoryUtil

    ''' <summary>
    ''' Releases the batch and all contained documents. (called per document)
    ''' </summary>
    ''' <param name="oReleaseDataAdapter">Provides access to ReleaseData object as well as convenience methods for interacting with ReleaseUI from a release script.</param>
    ''' <returns>KfxReturnValue indicates the success of the release. Success will mark the document complete and leave
    ''' all documents passing this release in the batch so the batch failure release can still have access to the contained
    ''' documents. Failure will mark the document error and will prompt checking of the pass folder.</returns>
    Public Function ReleaseDoc(ByVal oReleaseDataAdapter As ReleaseDataAdapter) As KfxReturnValue

        Dim oFactory As DocumentHandler
        Dim oBackendDocument As IBackendDocument = Nothing
        ' Starts as error so that any path that never reaches StoreDocument reports failure.
        Dim kfxResult As KfxReturnValue = KfxReturnValue.KFX_REL_ERROR
        Dim strReleaseWorkingFolder As String = String.Empty

        Try
            m_oReleaseData = oReleaseDataAdapter
            kfxResult = KfxReturnValue.KFX_REL_ERROR
            oBackendDocument = New BackendDocument(oReleaseDataAdapter.UseOriginalFileNames)

            ' Must run before the helpers below are created, because each of them takes
            ' oRetryConfig.
            GetRetryConfig()

            ' create helper class according to Processing Mode
            Dim bIsRemoveDuplicatedBatchFieldEnable As Boolean = "True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Remove duplicate batch fields")

            ' The connector removes duplicate batch fields only when both "Remove duplicate batch
            ' fields" and "Enable multi document mode" are "True"; either flag alone leaves
            ' removal off.
            bIsRemoveDuplicatedBatchFieldEnable = bIsRemoveDuplicatedBatchFieldEnable And "True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Enable multi document mode")

            m_oConnector = New Connector(strRowSeparator, oRetryConfig, bIsRemoveDuplicatedBatchFieldEnable)

            oReserveName = New ReserveName(oRetryConfig)

            oFactory = New DocumentHandler(oRetryConfig)

            m_oDirectoryUtil = New DirectoryUtil(oRetryConfig.IsRetry, oRetryConfig.RetryNumber, oRetryConfig.WaitTime)

            ' Create Release Working Folder
            strReleaseWorkingFolder = CreateReleaseWorkingFolder()

            ' Assigned Value To Xml File Name
            AssignedSingleXmlFileName(oBackendDocument)

            ' Assigned value of Document ID
            oBackendDocument.UniqueDocumentID = m_oReleaseData.UniqueDocumentID

            ' May throw when a configured folder fails TestPath.
            AssignedPath(oBackendDocument)

            ' Assigned Encoding Type
            If "True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "XML With UTF 8") Then
                oBackendDocument.Encoding = EncodingType.UTF8
            ElseIf "True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "XML With UTF 16") Then
                oBackendDocument.Encoding = EncodingType.UTF16
            ElseIf "True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "XML With ASCII") Then
                oBackendDocument.Encoding = EncodingType.ASCII
            Else
                oBackendDocument.Encoding = EncodingType.UTF8
            End If

            ' Assigned Configuration Export Xml option
            oBackendDocument.SkipExportingEmptyIndexFieldValue = CType(IIf("True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Skip Exporting empty index values"), True, False), Boolean)
            oBackendDocument.Indent = CType(IIf("True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Enable XML Indent"), True, False), Boolean)
            oBackendDocument.EmbeddedScriptInXSLT = CType(IIf("True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "CP_SUPPORT_EMBEDDED_SCRIPTS_XSLT_ENABLED"), True, False), Boolean)

            Dim oItem As CustomProperty = Nothing
            ' A failed lookup of this property by name is caught and treated as an absent
            ' property.
            Try
                oItem = m_oReleaseData.CustomProperties("Produce byte order mark")
            Catch ex As Exception
                oItem = Nothing
            End Try

            ' When the property is absent a byte order mark is produced; when it is present, only
            ' the value "True" turns it on.
            If oItem IsNot Nothing Then
                oBackendDocument.ProduceByteOrderMark = CType(IIf("True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Produce byte order mark"), True, False), Boolean)
            Else
                oBackendDocument.ProduceByteOrderMark = True
            End If

            ' A false result from the copy ends the release as an error, without reserving names
            ' or exporting anything.
            If oFactory.CopyDocument(m_oReleaseData, oBackendDocument, strReleaseWorkingFolder) Then

                ' With XSLT enabled, the schema settings in the Else branch are never read, so no
                ' schema type is set for transformed output.
                If "True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "CP_XSLT_ENABLED") Then
                    oBackendDocument.IsTransformed = True
                    oBackendDocument.XsltContent = GetXSLTContent()

                    ' Only a custom extension goes through ValidateBeforeRelease; the default
                    ' "xml" can never match its "txt" rule.
                    If "True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Enable Custom Extension") Then
                        oBackendDocument.CustomExtension = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Custom Extension Value")
                        ValidateBeforeRelease(oBackendDocument)
                    Else
                        oBackendDocument.CustomExtension = "xml"
                    End If
                Else
                    ' If schema storage is on but neither XSD nor DTD is "True", SchemaType keeps
                    ' whatever value BackendDocument starts with.
                    If "True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Enable Schema Storage") Then
                        If "True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Xml Schema XSD") Then
                            oBackendDocument.SchemaType = SchemaType.Xsd
                        ElseIf "True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Xml Schema DTD") Then
                            oBackendDocument.SchemaType = SchemaType.Dtd
                        End If
                    End If
                End If

                ' Names are reserved before anything is written, so StoreDocument exports under
                ' the reserved names; leftovers are cleared in Finally through CleanupReserved.
                ReserveFileName(oBackendDocument)
                kfxResult = StoreDocument(oBackendDocument)
            Else
                kfxResult = KfxReturnValue.KFX_REL_ERROR
            End If

        Catch exb As Exception

            ' Undoes the connector's output for this document, then logs the full exception text
            ' and shows only its message to the user.
            m_oConnector.RollbackExported()
            Logger.Log(exb.ToString, False, Logger.TraceLevel.Error)
            m_oReleaseData.SendMessage(exb.Message, MsgBoxStyle.OkOnly, KfxInfoReturnValue.kfxINFO_ERROR)

            kfxResult = KfxReturnValue.KFX_REL_ERROR
        Finally
            ' remove Working Folder
            RemoveReleaseWorkingFolder(oBackendDocument, strReleaseWorkingFolder)

            ' Each entry CleanupReserved returns is logged as an item that could not be removed;
            ' nothing is rethrown, so cleanup never changes the result.
            oReserveName.CleanupReserved().ForEach(
            Sub(item)
                Logger.Log(String.Format("Cannot remove the file or folder {0}", item), False, Logger.TraceLevel.Error)
            End Sub)
        End Try
        Return kfxResult
    End Function

    ''' <summary>
    ''' Rebuilds the stylesheet from chunks stored in properties named "XSLT_REPOSITORY::1",
    ''' "XSLT_REPOSITORY::2" and so on. The number of properties with that prefix decides how many
    ''' indices are read, and each is read by its constructed name in numeric order, so chunks must
    ''' be numbered consecutively from 1. For example, three such properties yield the text of ::1,
    ''' ::2 and ::3 joined together; the Order By clause does not affect this order.
    ''' </summary>
    Private Function GetXSLTContent() As String
        Dim strXsltContent As String = String.Empty
        Dim oCusProp = m_oReleaseData.CustomProperties
        Dim XsltLines = From item In oCusProp Where item.Name.StartsWith("XSLT_REPOSITORY::")
                        Order By item.Name
                        Select item

        strXsltContent = String.Empty
        For index As Integer = 1 To XsltLines.Count()
            strXsltContent &= CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "XSLT_REPOSITORY::" & index.ToString())
        Next
        Return strXsltContent
    End Function

    Private Sub AssignedSingleXmlFileName(ByVal oBackendDocument As IBackendDocument)
        ' Reset on every call so one document's mode never carries over to the next.
        bIsEnableMultiDocumentMode = False
        If "True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Enable multi document mode") Then
            bIsEnableMultiDocumentMode = True
            Dim strSingleXmlFileName As String = GeneralUtil.GetLinkValues(m_oReleaseData.Values, "Single Xml Filename")
            strSingleXmlFileName = strSingleXmlFileName.Trim()
            If String.IsNullOrEmpty(strSingleXmlFileName) Then
                Throw New EmptyCustomFileException(My.Resources.ErrorFileNameEmpty)
            End If

            If FileUtil.FileNameHasIgnoreChar(strSingleXmlFileName) Then
                Throw New InvalidCustomFileException(String.Format(My.Resources.InvalidFileNameWithName, strSingleXmlFileName))
            End If

            oBackendDocument.SingleXmlFileName = strSingleXmlFileName
        End If
    End Sub

    ''' <summary>
    ''' Retry is on only when "Enable UNC Handle" is "True" and both "Number Retry" and "Wait Time"
    ''' parse as integers; a value that fails to parse becomes 0 and switches retry off. For
    ''' example, retries "3" with wait "abc" gives 3 retries, a wait of 0 and retry disabled.
    ''' </summary>
    Private Sub GetRetryConfig()
        Dim bIsRetry As Boolean = False

        If "True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Enable UNC Handle") Then
            bIsRetry = True
        End If
        Dim strNumberOfRetries As String = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Number Retry")
        Dim nNumberOfRetries As Integer = -1
        If Not Integer.TryParse(strNumberOfRetries, nNumberOfRetries) Then
            nNumberOfRetries = 0
            bIsRetry = False
        End If
        Dim strWaitTime As String = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Wait Time")
        Dim nWaitTime As Integer = -1
        If Not Integer.TryParse(strWaitTime, nWaitTime) Then
            nWaitTime = 0
            bIsRetry = False
        End If
        oRetryConfig = New RetryConfig(bIsRetry, nNumberOfRetries, nWaitTime, False)
    End Sub

    ''' <summary>
    ''' Image, schema and OCR folders are filled only when their storage flag is "True"; the XML
    ''' folder is always resolved. Each folder comes back empty when no link value targets that
    ''' destination.
    ''' </summary>
    Private Sub AssignedPath(ByVal oBackendDocument As IBackendDocument)
        oBackendDocument.ImagePath = AssignedImagePath()
        oBackendDocument.SchemaPath = AssignedSchemaPath()
        oBackendDocument.XmlPath = AssignedXmlPath()
        oBackendDocument.OcrPath = AssignedOcrPath()
    End Sub

    ''' <summary>
    ''' Resolves strPath through FixLinksPath into strRealPath and throws when resolution fails. It
    ''' also throws when the resolved text contains a pair of backslashes after index 0. For
    ''' example, "\\server\share" passes because its only pair is at index 0, while
    ''' "\\server\share\\x" is rejected.
    ''' </summary>
    Private Sub TestPath(ByVal strPath As String, ByRef strRealPath As String)

        If DirectoryUtil.FixLinksPath.TestPath(strPath, strRealPath) = False Then
            Throw New Exception(My.Resources.InvalidFolderName)
        Else
            If strRealPath.LastIndexOf("\\") > 0 Then
                Throw New Exception(My.Resources.EmptyFolderName)
            End If
        End If

    End Sub

    Private Function AssignedImagePath() As String

        If "True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Enable Image Storage") Then
            ' Takes the value of the first link whose serialized destination deserializes to an
            ' image output destination; FirstOrDefault gives Nothing when no link matches.
            Dim strPath As String = (From item In m_oReleaseData.Values
                                     Select Value = item, Destination = DestinationSerializer.Deserialize(item.Destination)
                                     Where TypeOf Destination Is StorageImageOutputDestination
                                     ).Select(
                                         Function(d)
                                             Return d.Value.Value
                                         End Function).FirstOrDefault()

            If strPath Is Nothing Then
                Return String.Empty
            End If

            Dim strResult As String = String.Empty
            TestPath(strPath, strResult)
            Return strResult
        End If
        Return String.Empty
    End Function

    Private Function AssignedSchemaPath() As String

        If "True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Enable Schema Storage") Then
            Dim strPath As String = (From item In m_oReleaseData.Values
                                     Select Value = item, Destination = DestinationSerializer.Deserialize(item.Destination)
                                     Where TypeOf Destination Is StorageSchemaOutputDestination
                                     ).Select(
                                        Function(d)
                                            Return d.Value.Value
                                        End Function).FirstOrDefault()

            If strPath Is Nothing Then
                Return String.Empty
            End If

            Dim strResult As String = String.Empty
            TestPath(strPath, strResult)
            Return strResult
        End If
        Return String.Empty
    End Function

    Private Function AssignedXmlPath() As String

        ' No storage flag is checked here, so the XML folder is looked up for every document.
        Dim strPath As String = (From item In m_oReleaseData.Values
                                 Select Value = item, Destination = DestinationSerializer.Deserialize(item.Destination)
                                 Where TypeOf Destination Is StorageXmlOutputDestination
                                 ).Select(
                                    Function(d)
                                        Return d.Value.Value
                                    End Function).FirstOrDefault()

        If strPath Is Nothing Then
            Return String.Empty
        End If

        Dim strResult As String = String.Empty
        TestPath(strPath, strResult)
        Return strResult
    End Function

    Private Function AssignedOcrPath() As String

        If "True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Enable OCR Storage") Then
            Dim strPath As String = (From item In m_oReleaseData.Values
                                     Select Value = item, Destination = DestinationSerializer.Deserialize(item.Destination)
                                     Where TypeOf Destination Is StorageOCROutputDestination
                                     ).Select(
                                        Function(d)
                                            Return d.Value.Value
                                        End Function).FirstOrDefault()

            If strPath Is Nothing Then
                Return String.Empty
            End If

            Dim strResult As String = String.Empty
            TestPath(strPath, strResult)
            Return strResult
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Returns only a unique id; RemoveReleaseWorkingFolder treats it as a folder name under the
    ''' system temp path.
    ''' </summary>
    Private Function CreateReleaseWorkingFolder() As String
        Return UIUtil.GenerateUniqueId()
    End Function

    ''' <summary>
    ''' Deletion goes through the directory helper built with the retry settings; a failed delete is
    ''' logged, not thrown.
    ''' </summary>
    Private Sub RemoveReleaseWorkingFolder(ByVal oBackendDocument As IBackendDocument, ByVal folderToRemove As String)
        If oBackendDocument IsNot Nothing AndAlso Not String.IsNullOrEmpty(folderToRemove) Then
            Try

                Dim strPath = Path.Combine(Path.GetTempPath(), folderToRemove)
                If strPath.Length > 100 Then
                    strPath = Path.Combine(Path.GetTempPath(), folderToRemove)
                End If
                If Directory.Exists(strPath) AndAlso Not m_oDirectoryUtil.RemoveDirectory(strPath, True, True) Then
                    Logger.Log(String.Format("Cannot remove the folder {0}", strPath), False, Logger.TraceLevel.Error)
                End If

                If Not String.IsNullOrEmpty(oBackendDocument.OcrPath) Then
                    Dim pathOcr = Path.Combine(Path.GetTempPath(), folderToRemove)
                    If pathOcr.Length > 100 Then
                        pathOcr = Path.Combine(Path.GetTempPath(), folderToRemove)
                    End If
                    If Directory.Exists(pathOcr) AndAlso Not m_oDirectoryUtil.RemoveDirectory(pathOcr, True, True) Then
                        Logger.Log(String.Format("Cannot remove the folder {0}", pathOcr), False, Logger.TraceLevel.Error)
                    End If
                End If


            Catch ex As FileNotFoundException

            Catch ex As Exception
                ' Other exceptions are logged as warnings and swallowed, and a missing file is
                ' ignored silently, so cleanup inside Finally cannot replace the release result.
                Logger.Log(ex.Message, False, Logger.TraceLevel.Warning)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Exports run in the order images, XML definition, then XML elements. Success is returned only
    ''' when none of them throws; a throw reaches ReleaseDoc's catch, which rolls back connector
    ''' output.
    ''' </summary>
    Private Function StoreDocument(ByVal oBackendDocument As IBackendDocument) As KfxReturnValue

        ExportImages(oBackendDocument)
        ExportXmlDefinition(oBackendDocument)
        ExportXml(oBackendDocument)

        Return KfxReturnValue.KFX_REL_SUCCESS
    End Function

    ''' <summary>
    ''' Maps a link source type to the element type tag written into the XML; variables and any
    ''' unlisted type share the same tag.
    ''' </summary>
    Private Function GetSourceType(ByVal oType As KfxLinkSourceType) As String

        Select Case oType
            Case KfxLinkSourceType.KFX_REL_BATCHFIELD
                Return "BATCHINDEX"
            Case KfxLinkSourceType.KFX_REL_INDEXFIELD
                Return "DOCUMENTINDEX"
            Case KfxLinkSourceType.KFX_REL_TEXTCONSTANT
                Return "TEXTCONSTANT"
            Case KfxLinkSourceType.KFX_REL_VARIABLE
                Return "KOFAXVALUE"
            Case Else
                Return "KOFAXVALUE"
        End Select
    End Function

    ''' <summary>
    ''' Builds one element per link value whose destination is a document attribute, sorted by that
    ''' attribute's Order, which also becomes the element's Sequence. Name, value and the mapped
    ''' source type come from the link itself, and container name and type come from the attribute.
    ''' </summary>
    Private Sub ExportXml(ByVal oBackendDocument As IBackendDocument)
        ' Return an xml element
        Dim elementList = (From value In m_oReleaseData.Values
                           Select item = value, Destination = DestinationSerializer.Deserialize(value.Destination)
                           Where TypeOf Destination Is DocumentAttributeDestination
                           Let oAttribute = CType(Destination, DocumentAttributeDestination)
                           Order By oAttribute.Order
                           Select CType(New DocumentElement() With {.ElementName = item.SourceName,
                                                                    .ElementValue = item.Value,
                                                                    .ElementType = GetSourceType(item.SourceType),
                                                                    .ContainerName = oAttribute.ContainerName,
                                                                    .ContainerType = oAttribute.ContainerType,
                                                                    .Sequence = oAttribute.Order
                                                                   }, IDocumentElement)
                           ).ToList()
        m_oConnector.ExportXml(oBackendDocument, elementList)
    End Sub

    Private Sub ExportXmlDefinition(ByVal oBackendDocument As IBackendDocument)
        m_oConnector.ExportXmlDefinition(oBackendDocument)
    End Sub

    Private Sub ExportImages(ByVal oBackendDocument As IBackendDocument)
        m_oConnector.ExportImages(oBackendDocument)
    End Sub

    Private Sub RollbackDocument(ByVal oBackendDocument As IBackendDocument)
    End Sub

    ''' <summary>
    ''' The first of Replace, Rename or Error set to "True" decides how ReserveName treats an
    ''' existing file with the same name.
    ''' </summary>
    Private Sub ReserveFileName(ByVal oBackendDocument As IBackendDocument)
        Dim strFirstName As String = GetFirstName()
        Dim nHandle As DUPLICATE_HANDLE

        If "True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Replace if Duplicate") Then
            nHandle = DUPLICATE_HANDLE.REPLACE_OPTION
        ElseIf "True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Rename if Duplicate") Then
            nHandle = DUPLICATE_HANDLE.RENAME_OPTION
        ElseIf "True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Error if Duplicate") Then
            nHandle = DUPLICATE_HANDLE.ERROR_OPTION
        End If

        oReserveName.ReserveFileNames(oBackendDocument, strFirstName, nHandle)
    End Sub

    ''' <summary>
    ''' Builds the base output file name from one naming mode. Standard gives the document id in
    ''' uppercase hex padded to 8, so id 255 becomes "000000FF". Decimal gives "255", or
    ''' "0000000255" with Leading Zero. Custom takes the linked custom file name value.
    ''' </summary>
    Private Function GetFirstName() As String
        Dim nDocumentId As Integer = m_oReleaseData.UniqueDocumentID
        Dim strFirstName As String = String.Empty

        If "True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Standard FileName") Then
            strFirstName = nDocumentId.ToString("X").PadLeft(8, "0"c)
        ElseIf "True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Decimal FileName") Then

            If "True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Leading Zero") Then
                strFirstName = nDocumentId.ToString().PadLeft(10, "0"c)
            Else
                strFirstName = nDocumentId.ToString()
            End If
        ElseIf "True" = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Custom FileName") Then
            strFirstName = GeneralUtil.GetLinkValues(m_oReleaseData.Values, "Link_Custom_FileName")
        End If

        ' Trimmed, and invalid characters are replaced; if no naming mode was selected or the
        ' result is empty, the release fails here.
        strFirstName = GeneralUtil.ReplaceFileFolderNameInvalidCharacters(strFirstName.Trim())
        If String.IsNullOrEmpty(strFirstName) Then
            Throw New EmptyCustomFileException("The file name must not be empty.")
        End If
        Return strFirstName
    End Function

    ''' <summary>
    ''' Kiểm tra trước khi thực hiện release
    ''' </summary>
    Private Sub ValidateBeforeRelease(ByVal oBackendDocument As IBackendDocument)

        ' Rejects a "txt" extension in any letter case when the XML and OCR folders are the same
        ' path, ignoring case.
        If Not String.IsNullOrEmpty(oBackendDocument.CustomExtension) AndAlso oBackendDocument.CustomExtension.ToLower() = "txt" AndAlso oBackendDocument.XmlPath.ToLower() = oBackendDocument.OcrPath.ToLower() Then
            Throw New Exception(My.Resources.ErrorDuplicatedFileName)
        End If

    End Sub
End Class
