' Records the contents of a batch's folders and its REC values in a BatchProperties XML document.
' It later uses that document to copy only changed or missing files and to restore file times and
' read-only flags. ExportBatchProperties builds file lists for the image, OCR and PDF folders
' through GetFilesListXmlString and GetFileElementString, adds REC values from
' GetRecNodeElementString, and saves everything under one BatchProperties root. CopyChangedFiles
' and CopyMissingFiles share a collection of unchanged source paths, so CopyChangedFiles must run
' first for CopyMissingFiles to skip those files. SetUploadedFileTimes reads the saved document
' back and passes each Files node to SetFilesNodeData, and relative paths read from the document
' go through IsInsideFolder before a file is copied or modified.
Option Strict Off
Option Explicit On
Imports System.IO
Imports Galtarix.RENLETEC.Xml
Imports Galtarix.AbsDB
Imports Galtarix.KfxFileSys
Imports Galtarix.RENLETEC
Imports Galtarix.ACIS.ACISInterface
Imports ACISIntf
Imports System.Xml
Imports System.Globalization

Public Class BatchPropertiesXML
    Implements IDisposable

#Region " Constants "

    Const THIS_FILE As String = "clsBatchPropertiesXml"
    ''' <summary>
    ''' Subfolder names inside an uploaded batch folder, used by SetUploadedFileTimes. The export
    ''' side instead reads server folders named with .OCR and .PDF suffixes.
    ''' </summary>
    Const absBatchImageFolder As String = "Images\"
    Const absBatchOCRsFolder As String = "OCR\"
    Const absBatchPDFsFolder As String = "PDF\"
    Const absACISBatchPropertiesFile As String = "BatchProperties.XML"
    Const cm_strBatchPropertiesNode As String = "BatchProperties"
#End Region

#Region " Data Members "

    ''' <summary>
    ''' Root of the server-side batch folders, set in the constructor to the configured server path
    ''' plus Images\. Each batch sits under an eight-digit hex subfolder of it.
    ''' </summary>
    Dim m_strImagePath As String
    ''' <summary>
    ''' Used for every File LastUpdate attribute, always with UTC times and the invariant culture,
    ''' so SetFilesNodeData can parse the value back unchanged on any machine.
    ''' </summary>
    Const cm_strIntlDateFormat As String = "yyyy-MM-dd HH:mm:ss" 'Intl. ISO short date format.

    ''' <summary>
    ''' File-system helper used for attribute reads and writes and for existence checks. Dispose
    ''' releases it as a COM object when it is one.
    ''' </summary>
    Dim m_oRFileSys As Galtarix.KfxFileSys.KfxRobustFilesystem

#End Region

#Region " Functions "

    ''' <summary>
    ''' Returns True only when the whole document was built and saved. Any exception is logged and
    ''' gives False, and no partial file is written by this method.
    ''' </summary>
    Public Function ExportBatchProperties(ByVal oAbsBatch As AbsBatch, ByVal oRecFile As BatchREC) As Boolean

        Try
            Dim strProperties As String
            Dim strXmlFile As String
            Dim strFilesPath As String
            Dim strExternalBatchID As String
            Dim oACIProperties As ACIProperties
            ' Target is LocalPath\<BatchGUID>\. The trailing separator is needed because the file
            ' name is appended directly at the Save call.
            strXmlFile = ACIFileHelper.PathFix(Galtarix.RENLETEC.Configuration.AscentInfo.LocalPath) & oAbsBatch.BatchGUID & "\"
            ' The server folders for a batch are named by its external ID in eight-digit hex, so
            ' the three folder paths below are built from this value.
            strExternalBatchID = HexBatchNumber(oAbsBatch.ExternalBatchID)
            oACIProperties = New ACIProperties
            ' File lists are gathered only when the batch keeps its images. Otherwise the document
            ' holds just the REC node.
            If oAbsBatch.RetainImages Then
                strFilesPath = m_strImagePath & strExternalBatchID & "\"
                strProperties = GetFilesNodeElementString(strFilesPath, GetFilesListXmlString(strFilesPath)) 'Get the XML data for Image files and add it to the collection.
                oACIProperties.AddString("IMAGES", strProperties) 'Get the XML data for OCR files and add it to the collection.
                ' OCR and PDF files live in sibling folders named <hexID>.OCR and <hexID>.PDF, not
                ' in subfolders of the image folder.
                strFilesPath = m_strImagePath & strExternalBatchID & ".OCR\"
                strProperties = GetFilesNodeElementString(strFilesPath, GetFilesListXmlString(strFilesPath))
                oACIProperties.AddString("OCRS", strProperties) 'Get the XML data for PDF files and add it to the collection.
                strFilesPath = m_strImagePath & strExternalBatchID & ".PDF\"
                strProperties = GetFilesNodeElementString(strFilesPath, GetFilesListXmlString(strFilesPath))
                oACIProperties.AddString("PDFS", strProperties)
            End If 'RetainImages
            'Get the XML data for Rec File and add it to the collection.
            strProperties = GetRecNodeElementString("REC", oRecFile)
            ' REC is added whether or not RetainImages is set, so a saved document always has at
            ' least this node.
            oACIProperties.AddString("REC", strProperties)
            'Write the XML file for Image and Rec files.

            Dim oDataElement As DataElement = New ACIPropertiesToXML().ToDataElement(oACIProperties, cm_strBatchPropertiesNode)
            ' All four strings become children of a single BatchProperties root, the same node
            ' name SaveBatchProperties uses, so either writer produces the shape
            ' SetUploadedFileTimes reads.
            oDataElement.Save(strXmlFile & absACISBatchPropertiesFile)
            ' A failed save goes to the Catch below, so True here confirms the file was written.
            ExportBatchProperties = True

        Catch ex As Exception
            DebugCode.LogError(Err.Number, 0, 0, "clsBatchPropertiesXml.ExportBatchProperties", Erl(), Err.Description, False)
            ExportBatchProperties = False

        End Try

    End Function

    'Get the string value for Files tag, which represents the Files metadata.
    Private Function GetFilesNodeElementString(ByVal strPath As String, ByVal strFiles As String) As String
        'Empty path means copying files to FTP upload location
        If Len(strPath) > 0 Then Return "<Files Path=" & Chr(34) & EscapeXMLSpecialCharacters(strPath) & Chr(34) & ">" + vbCrLf + strFiles + vbCrLf + "</Files>" Else Return "<Files" & ">" + vbCrLf + strFiles + vbCrLf + "</Files>"
    End Function

    'Get the string value for File tag, which represents a file and its metadata.
    Private Function GetFileElementString(ByVal strRootPath As String, ByVal strFilePath As String) As String
        ' Template for one self-closing File element. {0} is the escaped relative path, {1} the
        ' UTC write time, {2} the size in bytes, and {3} "1" or "0" for read-only.
        Dim strBlankFileNode As String = "<File Name=" & Chr(34) & "{0}" & Chr(34) & " LastUpdate=" & Chr(34) & "{1}" & Chr(34) & " Size=" & Chr(34) & "{2}" & Chr(34) & " ReadOnly=" & Chr(34) & "{3}" & Chr(34) & "/>"

        Try
            Dim fso As System.IO.FileInfo
            Dim RootDirectory As System.IO.DirectoryInfo
            Dim strRelativePath As String
            Dim IntLen As Integer
            Dim lFileSize As Long
            Dim strDateTime As String
            Dim lastWriteTimeUtc As Date
            Dim strFileAttribute As String
            fso = New System.IO.FileInfo(strFilePath)
            If fso.Exists Then
                'Get the relative file path
                RootDirectory = New System.IO.DirectoryInfo(strRootPath)
                ' The relative path is the file's full name minus the length of the root's full
                ' name. For root C:\Img\A\ (9 characters) and file C:\Img\A\p1.tif (15), Right
                ' keeps the last 6 characters, p1.tif.
                IntLen = Len(RootDirectory.FullName)
                strRelativePath = Right(fso.FullName, Len(fso.FullName) - IntLen)
                ' Escaped because the value goes straight into an attribute string built by hand,
                ' not through an XML writer.
                strRelativePath = EscapeXMLSpecialCharacters(strRelativePath)
                lastWriteTimeUtc = fso.LastWriteTimeUtc
                lFileSize = fso.Length
                ' The UTC write time is stored to whole seconds. FileChanged later compares
                ' against this value, so sub-second differences are not recorded.
                strDateTime = lastWriteTimeUtc.ToString(cm_strIntlDateFormat, CultureInfo.InvariantCulture)
                strFileAttribute = "0"
                ' A new FileInfo is read for the read-only flag, and the result is written as 1 or
                ' 0 rather than True or False.
                If New System.IO.FileInfo(strFilePath).IsReadOnly Then
                    strFileAttribute = "1"
                End If
                Return String.Format(strBlankFileNode, strRelativePath, strDateTime, CStr(lFileSize), strFileAttribute)
            End If 'fso.Exists
        Catch
            DebugCode.LogError(Err.Number, 0, 0, "clsBatchPropertiesXml.GetFileElementString", Erl(), Err.Description, False)
        End Try
        ' Reached when the file is missing or reading it fails. An empty string is returned so
        ' no entry is written.
        Return String.Empty
    End Function

    'Get all the files information for the specified folder.
    Private Function GetFilesListXmlString(ByVal strRootPath As String) As String
        ' Entries are appended with no separator between them. An empty result still gives a
        ' valid, empty Files element.
        Dim sbFilesListXml As New System.Text.StringBuilder()

        Try
            Dim colFiles As Microsoft.VisualBasic.Collection
            Dim oFolder As Folder
            colFiles = New Microsoft.VisualBasic.Collection
            oFolder = New Folder
            oFolder.Path = strRootPath
            ' Fills colFiles with path strings for the folder's entries. These are passed
            ' unchanged to GetFileElementString, which measures them against strRootPath.
            oFolder.FillDirectoryCollection(colFiles)
            If colFiles.Count > 0 Then
                For Each oFile As String In colFiles
                    Try
                        Dim attribs As Integer
                        ' Each entry has its own Try, so a failed attribute read is logged and
                        ' only that entry is left out.
                        attribs = m_oRFileSys.GetFileAttributes(oFile)
                        '(&H10) '16 - directory
                        If (attribs And &H10) <> 16 Then
                            ' Entries with the directory bit (&H10) set are skipped. Files that
                            ' vanish before being read add nothing, because GetFileElementString
                            ' then returns an empty string.
                            sbFilesListXml.Append(GetFileElementString(strRootPath, oFile))
                        End If
                    Catch ex As Exception
                        DebugCode.LogError(Err.Number, 0, 0, "clsBatchPropertiesXml.GetFilesListXmlString", Erl(), Err.Description, False)
                    End Try
                Next oFile
            End If
        Catch
            DebugCode.LogError(Err.Number, 0, 0, "clsBatchPropertiesXml.GetFilesListXmlString", Erl(), Err.Description, False)
        End Try
        Return sbFilesListXml.ToString()
    End Function


    ''' <summary>
    ''' Builds the REC element with one text child per BatchREC property, in fixed order. If a
    ''' property read fails, the error is logged and the XML holds only the children created before
    ''' it.
    ''' </summary>
    Private Function GetRecNodeElementString(ByVal strRECNode As String, ByVal oRecFile As BatchREC) As String
        Dim oCurRoot As DataElement
        Dim oElement As DataElement
        oCurRoot = New DataElement(strRECNode)

        Try
            oElement = oCurRoot.CreateChildElement("Version")
            oElement.ElementText = oRecFile.Version
            oElement = oCurRoot.CreateChildElement("Process")
            oElement.ElementText = oRecFile.Process
            oElement = oCurRoot.CreateChildElement("State")
            oElement.ElementText = oRecFile.State
            oElement = oCurRoot.CreateChildElement("Priority")
            oElement.ElementText = oRecFile.Priority
            oElement = oCurRoot.CreateChildElement("BatchName")
            oElement.ElementText = oRecFile.BatchName

            oElement = oCurRoot.CreateChildElement("AscentMajor")
            oElement.ElementText = oRecFile.AscentVersionMajor
            oElement = oCurRoot.CreateChildElement("AscentMinor")
            oElement.ElementText = oRecFile.AscentVersionMinor
            oElement = oCurRoot.CreateChildElement("RemoteLocalizationID")
            oElement.ElementText = oRecFile.RemoteLocalizationID
            oElement = oCurRoot.CreateChildElement("RemoteDecimalSymbol")
            oElement.ElementText = oRecFile.RemoteDecimalSymbol
            oElement = oCurRoot.CreateChildElement("RemoteDateFormat")
            oElement.ElementText = oRecFile.RemoteDateFormat
            oElement = oCurRoot.CreateChildElement("RemoteTimeFormat")
            oElement.ElementText = oRecFile.RemoteTimeFormat

            'published process id
            oElement = oCurRoot.CreateChildElement("PublishedProcessID")
            oElement.ElementText = oRecFile.PublishedProcessID

            'uploaded date time
            oElement = oCurRoot.CreateChildElement("UploadedDateTime")
            oElement.ElementText = oRecFile.UploadedDateTime
            oElement = oCurRoot.CreateChildElement("UploadedUtcDateTime")
            oElement.ElementText = oRecFile.UploadedUtcDateTime
            oElement = oCurRoot.CreateChildElement("UploadedUtcDateTimeWithMs")
            oElement.ElementText = oRecFile.UploadedUtcDateTimeWithMs

            'MCE migration changes
            'Batchdef Guid
            oElement = oCurRoot.CreateChildElement("BatchDefGUID")
            oElement.ElementText = oRecFile.BatchDefGUID

            'Next site process unique id
            oElement = oCurRoot.CreateChildElement("NextSiteProcessUniqueID")
            oElement.ElementText = oRecFile.NextSiteProcessUniqueID

            'BatchDefsiteGUID
            oElement = oCurRoot.CreateChildElement("BatchDefSiteGUID")
            oElement.ElementText = oRecFile.BatchDefSiteGuid
        Catch
            DebugCode.LogError(Err.Number, 0, 0, "clsBatchPropertiesXml.GetRecNodeElementString", Erl(), Err.Description, False)
        End Try
        ' Serialized after the Try, so a result is returned even when building stopped partway.
        GetRecNodeElementString = oCurRoot.GetXmlString(False)

    End Function

    ''' <summary>
    ''' Resolves the image root and creates the file-system helper. A failure is logged and then
    ''' rethrown, so no instance exists without both.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Try
            m_strImagePath = ACIFileHelper.PathFix(Galtarix.RENLETEC.Configuration.AscentInfo.ServerPath) & absBatchImageFolder
            m_oRFileSys = New KfxRobustFilesystem
        Catch
            DebugCode.LogError(Err.Number, 0, 0, IIf(Err.Source <> "", Err.Source, "clsBatchPropertiesXML.Class_Initialize"), 0, Err.Description, False)
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Pads the hex form of the ID to eight digits. For 255, Hex gives FF, the padded string is
    ''' 00000000FF, and Right keeps 000000FF.
    ''' </summary>
    Private Function HexBatchNumber(ByVal lBatchID As Integer) As String
        HexBatchNumber = Right("00000000" & Hex(lBatchID), 8)
    End Function

    ''' <summary>
    ''' For each File entry under oFiles, copies the source file to the destination when it differs
    ''' from the entry's recorded size and time. Unchanged entries are recorded in oColExisting for
    ''' CopyMissingFiles. The destination root is expected to already exist.
    ''' </summary>
    Public Sub CopyChangedFiles(ByVal strSrcRootPath As String, ByRef oFiles As DataElement, ByVal strDestRootPath As String, ByRef oColExisting As Microsoft.VisualBasic.Collection)
        Try
            Dim oFileElements As List(Of DataElement)
            Dim fileElement As XmlFileElement
            oFileElements = oFiles.FindAllChildElementsByName("File")
            fileElement = New XmlFileElement
            ' Each entry has its own Try, so an error is logged and the remaining entries
            ' are still processed.
            For Each oFileElement As DataElement In oFileElements
                Try
                    ' One XmlFileElement is reused for every entry, refilled from each element's
                    ' XML, so values from an earlier entry must not be relied on after this call.
                    fileElement.SetXmlString(oFileElement.GetXmlString(False))
                    Dim strRelativeFilePath As String
                    Dim strSrcFilePath As String
                    Dim strDestFilePath As String
                    ' A leading backslash is added so the root and relative path join correctly.
                    ' The destination path also has any doubled backslash collapsed, because the
                    ' destination root may already end with one.
                    strRelativeFilePath = "\" & fileElement.RelativePath
                    strSrcFilePath = strSrcRootPath & strRelativeFilePath
                    strDestFilePath = Replace(strDestRootPath & strRelativeFilePath, "\\", "\")
                    ' Entries whose relative path resolves outside either root, for example
                    ' through .. segments, are skipped without a copy or a record in oColExisting.
                    If Not IsInsideFolder(strSrcRootPath, fileElement.RelativePath) OrElse Not IsInsideFolder(strDestRootPath, fileElement.RelativePath) Then
                        Continue For
                    End If
                    If FileChanged(fileElement, strSrcFilePath) Then
                        If strSrcFilePath <> "" Then
                            ACIFileHelper.CopyFile(strSrcFilePath, strDestFilePath)
                        End If
                    Else
                        ' Keyed by source path. A duplicate key throws, which is logged and skips
                        ' only this entry. CopyMissingFiles checks this collection to
                        ' avoid copying these files again.
                        oColExisting.Add(strSrcFilePath, strSrcFilePath)
                    End If
                Catch
                    DebugCode.LogError(Err.Number, 0, 0, "clsBatchPropertiesXml.CopyChangedFiles", Erl(), Err.Description, False)
                End Try
            Next oFileElement
        Catch
            DebugCode.LogError(Err.Number, 0, 0, "clsBatchPropertiesXml.CopyChangedFiles", Erl(), Err.Description, False)
        End Try
    End Sub

    ''' <summary>
    ''' Copies every file under the source root that does not yet exist at the destination, except
    ''' those CopyChangedFiles recorded as unchanged. strDestRootPath must end with a separator,
    ''' since the relative path is appended directly.
    ''' </summary>
    Public Sub CopyMissingFiles(ByVal strSrcRootPath As String, ByVal strDestRootPath As String, ByRef oColExisting As Microsoft.VisualBasic.Collection)
        Try
            Dim colFiles As Microsoft.VisualBasic.Collection
            Dim oFolder As Folder
            oFolder = New Folder
            ' The trailing backslash makes the Replace below strip the root and separator, leaving
            ' a relative path such as sub\p1.tif with no leading slash.
            oFolder.Path = strSrcRootPath & "\"
            colFiles = New Microsoft.VisualBasic.Collection
            oFolder.FillDirectoryCollection(colFiles)
            If colFiles.Count > 0 Then
                For Each strFilePath As String In colFiles
                    Try
                        Dim strRelativePath As String
                        Dim attribs As Integer
                        Dim bExistingFile As Boolean
                        strRelativePath = Replace(strFilePath, oFolder.Path, "")
                        ' Existing destination files are never overwritten here. Replacing changed
                        ' files is left to CopyChangedFiles.
                        If Not m_oRFileSys.FileExists(strDestRootPath & strRelativePath, False) Then
                            attribs = m_oRFileSys.GetFileAttributes(strSrcRootPath & "\" & strRelativePath)
                            '(&H10) '16 - directory
                            If (attribs And &H10) <> 16 Then
                                bExistingFile = False
                                If Not (oColExisting Is Nothing) Then
                                    ' The key is built as source root + \ + relative path, the
                                    ' same form CopyChangedFiles uses when it adds unchanged
                                    ' files, so matching entries are found.
                                    If oColExisting.Contains(strSrcRootPath & "\" & strRelativePath) Then bExistingFile = True
                                End If
                                'this is an existing batch.. we should not copy missing files.
                                If strSrcRootPath <> "" And strRelativePath <> "" And bExistingFile = False Then
                                    ACIFileHelper.CopyFile(strSrcRootPath & "\" & strRelativePath, strDestRootPath & strRelativePath)
                                End If
                            End If
                        End If
                    Catch
                        DebugCode.LogError(Err.Number, 0, 0, "clsBatchPropertiesXml.CopyMissingFiles", Erl(), Err.Description, False)
                    End Try
                Next strFilePath
            End If 'colFiles.count > 0
        Catch
            DebugCode.LogError(Err.Number, 0, 0, "clsBatchPropertiesXml.CopyMissingFilesToUploadFolder", Erl(), Err.Description, False)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True for an empty path, a missing file, or a size or time mismatch. If none of these
    ''' apply, execution reaches the end and the default False is returned.
    ''' </summary>
    Public Function FileChanged(ByVal oFileElement As XmlFileElement, ByVal strFilePath As String) As Boolean

        If String.IsNullOrEmpty(strFilePath) Then
            Return True
        End If
        Dim fso As FileInfo
        Dim lFileSizeFromFS As Long
        Dim dtFileModifiedDateFromFS As DateTime
        Dim lFileSizeFromXml As Long
        Dim dtFileModifiedDateFromXml As DateTime
        fso = New System.IO.FileInfo(strFilePath)
        If fso.Exists Then
            dtFileModifiedDateFromXml = oFileElement.LastUpdate
            lFileSizeFromXml = CLng(oFileElement.Size)
            dtFileModifiedDateFromFS = fso.LastWriteTimeUtc
            lFileSizeFromFS = fso.Length
            'if the file information from xml file is not the same as the file information from disk then the file is
            'changed or missing
            If (dtFileModifiedDateFromFS.ToString <> dtFileModifiedDateFromXml.ToString) Or _
               (lFileSizeFromFS <> lFileSizeFromXml) Then
                Return True
            Else
                'File is not changed
            End If
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Saves an existing property set under the BatchProperties root. Errors are logged and not
    ''' reported to the caller.
    ''' </summary>
    Public Sub SaveBatchProperties(ByVal oBatchProperties As ACIProperties, ByVal strSaveFilePath As String)
        Try
            Dim oACIPropertiesToXML As New ACIPropertiesToXML
            Dim oDataElement As DataElement
            oDataElement = oACIPropertiesToXML.ToDataElement(oBatchProperties, cm_strBatchPropertiesNode)
            oDataElement.Save(strSaveFilePath)
        Catch
            DebugCode.LogError(Err.Number, 0, 0, "clsBatchPropertiesXml.SaveBatchProperties", Erl(), Err.Description, False)
        End Try
    End Sub

    ''' <summary>
    ''' strBatchFolder must end with a separator, since the file and subfolder names are appended
    ''' directly. Nothing happens when the batch has no BatchProperties.XML.
    ''' </summary>
    Public Sub SetUploadedFileTimes(ByVal strBatchFolder As String)

        Try
            Dim oMetadata As DataElement
            Dim oFiles As DataElement
            Dim strMetadataFile As String = strBatchFolder & absACISBatchPropertiesFile
            If m_oRFileSys.FileExists(strMetadataFile, False) Then
                oMetadata = New DataElement
                oMetadata.LoadFromFile(strMetadataFile, ValidationType.None)

                ' Each Files node is paired with its upload subfolder: IMAGES with Images\, OCRS
                ' with OCR\, PDFS with PDF\.
                oFiles = oMetadata.FindSingleChildElementByName("IMAGES/Files")
                SetFilesNodeData(oFiles, strBatchFolder & absBatchImageFolder)

                oFiles = oMetadata.FindSingleChildElementByName("OCRS/Files")
                SetFilesNodeData(oFiles, strBatchFolder & absBatchOCRsFolder)

                oFiles = oMetadata.FindSingleChildElementByName("PDFS/Files")
                SetFilesNodeData(oFiles, strBatchFolder & absBatchPDFsFolder)
            End If
        Catch
            DebugCode.LogError(Err.Number, 0, 0, "clsBatchPropertiesXml.SetUploadedFileTimes", Erl(), Err.Description, False)
        End Try

    End Sub

    ''' <summary>
    ''' Applies the recorded UTC write time and read-only flag to each listed file under strPath.
    ''' The Try encloses the whole loop, so one failing file stops the remaining files of this node.
    ''' </summary>
    Public Sub SetFilesNodeData(ByVal oFilesRootNode As DataElement, ByVal strPath As String)
        Dim strFilePath As String
        Dim strFileTime As String
        Dim nReadOnly As Integer

        Try
            Dim childElements As List(Of DataElement)
            childElements = oFilesRootNode.FindAllChildElementsByName("File")
            For Each childElement As DataElement In childElements
                ' Names that resolve outside strPath are skipped, so the metadata cannot change
                ' times or attributes of files elsewhere.
                If Not IsInsideFolder(strPath, childElement.GetStringAttribute("Name")) Then
                    Continue For
                End If
                strFilePath = strPath & childElement.GetStringAttribute("Name")
                strFileTime = childElement.GetStringAttribute("LastUpdate")
                If IsDate(strFileTime) Then
                    Dim fso As New FileInfo(strFilePath)
                    ' The stored value has no zone marker. Assigning it to LastWriteTimeUtc treats
                    ' it as UTC, which matches how GetFileElementString wrote it.
                    fso.LastWriteTimeUtc = DateTime.Parse(strFileTime)
                    fso.LastAccessTimeUtc = fso.LastWriteTimeUtc
                End If
                ' Times are set before the read-only bit is added, because changing times on a
                ' read-only file can fail. The bit is only ever set here, never cleared.
                If childElement.GetBooleanAttribute("ReadOnly") Then
                    nReadOnly = m_oRFileSys.GetFileAttributes(strFilePath)
                    ' Bit 1 is the read-only attribute. ORing keeps every other attribute the file
                    ' already has.
                    nReadOnly = nReadOnly Or 1 'Read-only
                    m_oRFileSys.SetFileAttributes(strFilePath, nReadOnly)
                End If
            Next
        Catch
            DebugCode.LogError(Err.Number, 0, 0, "clsBatchPropertiesXml.SetFilesNodeData", Erl(), Err.Description, False)
        End Try
    End Sub

    'Check that a relative path from the metadata resolves to a location inside the given folder.
    Private Function IsInsideFolder(ByVal strRootPath As String, ByVal strRelativePath As String) As Boolean
        Try
            ' The root is normalized to end with exactly one backslash, so a sibling such as
            ' C:\UpX is not accepted as inside C:\Up. An empty root means the current directory.
            Dim strRoot As String = Path.GetFullPath(If(String.IsNullOrEmpty(strRootPath), ".", strRootPath)).TrimEnd("\"c, "/"c) & "\"
            ' Leading slashes are trimmed so the name is treated as relative. For root C:\Up\,
            ' ..\x.tif resolves to C:\x.tif, fails the prefix test, and gives False, and a path
            ' that cannot be resolved also gives False.
            Dim strFull As String = Path.GetFullPath(strRoot & strRelativePath.TrimStart("\"c, "/"c))
            Return strFull.StartsWith(strRoot, StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Used for values placed in hand-built attributes: the Files Path and the File Name.
    ''' </summary>
    Private Function EscapeXMLSpecialCharacters(ByRef strInput As String) As String
        'Escape the XML special characters in the strInput and then return the escaped string.
        Dim strReturn As String
        'replace the single special character '&' before all other character
        strReturn = Replace(strInput, "&", "&amp;")
        strReturn = Replace(strReturn, "<", "&lt;")
        strReturn = Replace(strReturn, ">", "&gt;")
        strReturn = Replace(strReturn, Chr(34), "&quot;")
        strReturn = Replace(strReturn, "'", "&apos;")
        Return strReturn
    End Function
#End Region

#Region "IDisposable Support"
    ''' <summary>
    ''' Makes Dispose run its release steps only once. Later calls leave the field True and do
    ''' nothing.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
            ' The helper is fully released only when it is a COM object. In every case the field
            ' is cleared, so this instance must not use the helper after disposal.
            If System.Runtime.InteropServices.Marshal.IsComObject(m_oRFileSys) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(m_oRFileSys)
            m_oRFileSys = Nothing
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region


End Class
