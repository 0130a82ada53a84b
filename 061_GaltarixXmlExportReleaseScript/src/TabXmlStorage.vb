' Maps the XML storage settings of a release setup between the stored setup data and the backend's
' controls. LoadData reads custom properties and links into the controls. Save writes the control
' state back as custom properties and serialized storage-destination links. VerifyData checks that
' same state and throws on the first invalid setting. Folder paths go through GetFakePath when
' saved into links and GetRealPath when loaded, and each folder control's Tag carries the
' StorageFolderItem that Save and VerifyData read. XSLT text is split into numbered property
' chunks on save and joined again on load.
Imports Galtarix.Xml.Export.Utility

Imports Galtarix.Xml.Export.ConnectorInterface
Imports Galtarix.TAPCommon.TAPLib
Imports System.IO
Imports System.Text
Imports System.Xml
Imports Galtarix.ReleaseLib

Public Class TabXmlStorage
    Inherits TabBase

    Private _connector As IConnector

    ''' <summary>
    ''' Full XSLT text held in memory: LoadXSLT rebuilds it from the chunked properties, SaveXSLT
    ''' splits it back into them, and VerifyData hands it to the backend for checking.
    ''' </summary>
    Public Property XsltData As String
    ''' <summary>
    ''' Positions in the encoding combo box; LoadData and Save use the same literal indexes 0, 1 and
    ''' 2 for UTF-8, UTF-16 and ASCII.
    ''' </summary>
    Public Const UTF8_INDEX As Integer = 0
    Public Const UTF16_INDEX As Integer = 1
    Public Const ASCII_INDEX As Integer = 2
    ''' <summary>
    ''' Set by LoadData to the selection it restored, so it starts equal to the backend's
    ''' previous-index value.
    ''' </summary>
    Public EncodingComboBoxLastSelectedIndex As Integer = 0

    ''' <summary>
    ''' Maximum number of characters SplitFileContent puts into one XSLT_REPOSITORY custom property.
    ''' </summary>
    Private Const chunkSize As Integer = 30720

    ''' <summary>
    ''' Keeps the setup data that every load, save and verify step reads or writes, then prepares
    ''' the single-filename context menu on the backend.
    ''' </summary>
    Public Sub New(ByVal connector As IConnector, ByVal releaseSetupDataNet As IReleaseSetupDataNet)
        _connector = connector
        m_oSetupData = releaseSetupDataNet
        Backend.LoadSingleXmlFilenameContextMenu()
    End Sub

    ''' <summary>
    ''' Starting state before any stored settings are applied: UTF-8 selected and the byte order
    ''' mark enabled and on.
    ''' </summary>
    Public Overrides Sub Init()
        m_oBackend.XmlEncoding.SelectedIndex = 0
        m_oBackend.ProduceByteOrderMarkCheckbox.Enabled = True
        m_oBackend.ProduceByteOrderMarkCheckbox.Checked = True
    End Sub

    Public Overrides Sub LoadData()
        ' Each section reads its custom properties and sets the matching controls; property values
        ' are compared with the exact text "True" or "False", so any other value takes the else
        ' path.
        If CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Xml Custom Storage") = "True" Then
            Backend.XmlCustomStorageOption.Checked = True

            ' Deserializes each link's destination and keeps the first one whose type is the XML
            ' output destination; schema destinations fail the type test and are skipped.
            Dim sourceStorageDestination = m_oSetupData.Links.
            Select(Function(l) New With {.l = l, .o = DestinationSerializer.Deserialize(l.Destination)}).
            Where(Function(d) TypeOf d.o Is StorageXmlOutputDestination).
            Select(Function(d) New SourceStorageDestination(d.l.Source, CType(d.o, StorageDestination))).
            FirstOrDefault()

            ' With no matching link, the folder text and Tag keep their earlier values, and Save
            ' and VerifyData cast whatever Tag is there.
            If sourceStorageDestination IsNot Nothing Then
                Dim xmlStorageFolder = DirectoryUtil.FixLinksPath.GetRealPath(sourceStorageDestination.Source)
                Backend.XmlStorageFolder.Text = xmlStorageFolder
                ' The Tag pairs the real folder path with the stored static path and a backslash
                ' separator; Save and VerifyData build destinations from this object, not from the
                ' text box.
                Backend.XmlStorageFolder.Tag = New StorageFolderItem(xmlStorageFolder, sourceStorageDestination.Destination.StaticPath, "\")
            End If
        Else
            Backend.XmlCustomStorageOption.Checked = False
        End If

        If CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "CP_XSLT_ENABLED") = "True" Then
            Backend.AllowXsltCheckBox.Checked = True

            ' Loads the XSLT chunks into XsltData before the export button is enabled, so an
            ' export sees the stored text.
            LoadXSLT()

            Backend.ExportXsltButton.Enabled = True

            If CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Enable Custom Extension") = "True" Then
                Backend.CustomExtensionCheckbox.Checked = True
                Backend.CustomExtensionTextBox.Text = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Custom Extension Value")
            Else
                Backend.CustomExtensionCheckbox.Checked = False
            End If
            ' The embedded-script checkbox is enabled only in this branch; the disabled-XSLT
            ' branch unchecks XSLT but leaves this checkbox's enabled state as it was.
            Backend.SupportEmbeddedScriptWithinXSLTCheckbox.Enabled = True

            If CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "CP_SUPPORT_EMBEDDED_SCRIPTS_XSLT_ENABLED") = "True" Then
                Backend.SupportEmbeddedScriptWithinXSLTCheckbox.Checked = True
            Else
                Backend.SupportEmbeddedScriptWithinXSLTCheckbox.Checked = False
            End If
        Else
            Backend.AllowXsltCheckBox.Checked = False
            Backend.ExportXsltButton.Enabled = False
        End If

        ' Encoding flags are tested in the order UTF-16, UTF-8, ASCII, so if several are True the
        ' first one wins; with none set, the last branch falls back to UTF-8.
        If CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "XML With UTF 16") = "True" Then
            m_oBackend.XmlEncoding.SelectedIndex = 1

            Backend.ProduceByteOrderMarkCheckbox.Enabled = True
            Dim customProperty16 As CustomProperty = Nothing
            ' Item may throw when the property is absent. The catch turns that into Nothing, so a
            ' missing property defaults the byte order mark checkbox to checked.
            Try
                customProperty16 = DirectCast(m_oSetupData.CustomProperties.Item("Produce byte order mark"), CustomProperty)
            Catch ex As Exception
                customProperty16 = Nothing
            End Try

            If customProperty16 IsNot Nothing Then
                ' Only the exact text "False" clears the box; any other stored value leaves it
                ' checked.
                If CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Produce byte order mark") = "False" Then
                    Backend.ProduceByteOrderMarkCheckbox.Checked = False
                Else
                    Backend.ProduceByteOrderMarkCheckbox.Checked = True
                End If
            Else
                Backend.ProduceByteOrderMarkCheckbox.Checked = True
            End If
        ElseIf CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "XML With UTF 8") = "True" Then
            m_oBackend.XmlEncoding.SelectedIndex = 0

            Backend.ProduceByteOrderMarkCheckbox.Enabled = True
            Dim customProperty8 As CustomProperty = Nothing
            Try
                customProperty8 = DirectCast(m_oSetupData.CustomProperties.Item("Produce byte order mark"), CustomProperty)
            Catch ex As Exception
                customProperty8 = Nothing
            End Try

            If customProperty8 IsNot Nothing Then
                If CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Produce byte order mark") = "False" Then
                    Backend.ProduceByteOrderMarkCheckbox.Checked = False
                Else
                    Backend.ProduceByteOrderMarkCheckbox.Checked = True
                End If
            Else
                Backend.ProduceByteOrderMarkCheckbox.Checked = True
            End If
        ElseIf CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "XML With ASCII") = "True" Then
            m_oBackend.XmlEncoding.SelectedIndex = 2

            ' ASCII takes no byte order mark, so the checkbox is both disabled and cleared, and
            ' Save then writes the property as False.
            Backend.ProduceByteOrderMarkCheckbox.Enabled = False
            Backend.ProduceByteOrderMarkCheckbox.Checked = False
        Else
            m_oBackend.XmlEncoding.SelectedIndex = 0

            Backend.ProduceByteOrderMarkCheckbox.Enabled = True
            Dim customPropertyXmlEncoding As CustomProperty = Nothing
            Try
                customPropertyXmlEncoding = DirectCast(m_oSetupData.CustomProperties.Item("Produce byte order mark"), CustomProperty)
            Catch ex As Exception
                customPropertyXmlEncoding = Nothing
            End Try

            If customPropertyXmlEncoding IsNot Nothing Then
                If CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Produce byte order mark") = "False" Then
                    Backend.ProduceByteOrderMarkCheckbox.Checked = False
                Else
                    Backend.ProduceByteOrderMarkCheckbox.Checked = True
                End If
            Else
                Backend.ProduceByteOrderMarkCheckbox.Checked = True
            End If

            ' Only this fallback branch enables Apply, so a setup with no encoding flag stored can
            ' be saved and have its UTF-8 default written out.
            m_oBackend.SetupForm.EnableAppyButton()
        End If

        ' Both previous-index records start equal to the selection just restored.
        m_oBackend.XmlEncodingPreviousIndex = m_oBackend.XmlEncoding.SelectedIndex
        EncodingComboBoxLastSelectedIndex = m_oBackend.XmlEncoding.SelectedIndex

        ' IIf yields an Object, which is assigned to Checked; an absent or non-"True" property
        ' leaves indenting off.
        m_oBackend.XmlIndent.Checked = IIf(CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Enable XML Indent") = "True", True, False)

        If CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Enable Schema Storage") = "True" Then
            Backend.SchemaCheckbox.Checked = True

            ' XSD is tested before DTD; if neither flag is True, neither option is checked here.
            If CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Xml Schema XSD") = "True" Then
                Backend.SchemaXSDOption.Checked = True
            ElseIf CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Xml Schema DTD") = "True" Then
                Backend.SchemaDTDOption.Checked = True
            End If

            If CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Schema Custom Storage") = "True" Then
                Backend.SchemaCustomStorageOption.Checked = True
                ' Same lookup as the XML folder, but it matches the schema destination type, so
                ' the two links stored by Save are told apart by their type.
                Dim sourceStorageDestination = m_oSetupData.Links.
                Select(Function(l) New With {.l = l, .o = DestinationSerializer.Deserialize(l.Destination)}).
                Where(Function(d) TypeOf d.o Is StorageSchemaOutputDestination).
                Select(Function(d) New SourceStorageDestination(d.l.Source, CType(d.o, StorageDestination))).
                FirstOrDefault()

                If sourceStorageDestination IsNot Nothing Then
                    Dim schemaStorageFolder = DirectoryUtil.FixLinksPath.GetRealPath(sourceStorageDestination.Source)
                    Backend.SchemaStorageFolder.Text = schemaStorageFolder
                    Backend.SchemaStorageFolder.Tag = New StorageFolderItem(schemaStorageFolder, sourceStorageDestination.Destination.StaticPath, "\")
                End If
            Else
                Backend.SchemaCustomStorageOption.Checked = False
            End If
        Else
            Backend.SchemaCheckbox.Checked = False
        End If

        If CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Enable multi document mode") = "True" Then
            Backend.IsEnableMultiDocumentMode = True
            ' Reads the link named "Single Xml Filename" into the source text box; Save writes
            ' that link back only while this mode is on.
            m_oBackend.SingleXmlFilenameLink.Source.Text = GeneralUtil.GetLinkSources2(m_oSetupData.Links, "Single Xml Filename")
        Else
            Backend.IsEnableMultiDocumentMode = False
        End If

        ' Only switches the flag on; when the property is absent or False, the backend keeps its
        ' current value.
        If CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Remove duplicate batch fields") = "True" Then
            Backend.IsRemoveDuplicateBatchFields = True
        End If
    End Sub

    Public Overrides Sub Save()
        ' Both branches add an XML output link, built from either the custom folder's Tag or the
        ' default folder's Tag, so every save records one XML destination. LoadData reads it back
        ' only when Xml Custom Storage is True.
        If Backend.XmlCustomStorageOption.Checked Then
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Xml Custom Storage", "True")
            Dim storageFolderItem = DirectCast(Backend.XmlStorageFolder.Tag, StorageFolderItem)
            Dim storageDestination As New StorageXmlOutputDestination() With {
                        .DynamicPath = storageFolderItem.DynamicFolder,
                        .StaticPath = storageFolderItem.StaticFolder
                    }
            ' The folder is stored as a text-constant link source in its GetFakePath form, which
            ' LoadData reverses with GetRealPath; the serialized destination becomes the link
            ' destination.
            m_oSetupData.Links.Add(DirectoryUtil.FixLinksPath.GetFakePath(storageFolderItem.FolderPath), KfxLinkSourceType.KFX_REL_TEXTCONSTANT, DestinationSerializer.Serialize(storageDestination))
        Else
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Xml Custom Storage", "False")
            Dim storageFolderItem = DirectCast(Backend.DefaultStorageFolder.Tag, StorageFolderItem)
            Dim storageDestination As New StorageXmlOutputDestination() With {
                        .DynamicPath = storageFolderItem.DynamicFolder,
                        .StaticPath = storageFolderItem.StaticFolder
                    }
            m_oSetupData.Links.Add(DirectoryUtil.FixLinksPath.GetFakePath(storageFolderItem.FolderPath), KfxLinkSourceType.KFX_REL_TEXTCONSTANT, DestinationSerializer.Serialize(storageDestination))
        End If

        If Backend.AllowXsltCheckBox.Checked Then
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "CP_XSLT_ENABLED", "True")
            ' Writes XsltData as numbered chunk properties before the extension properties.
            SaveXSLT()

            ' When the custom-extension panel is disabled, the extension is reset to xml even if
            ' its checkbox is checked.
            If m_oBackend.SetupForm.pnlCustomExtension.Enabled Then
                If Backend.CustomExtensionCheckbox.Checked = True Then
                    CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Enable Custom Extension", "True")
                    CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Custom Extension Value", Backend.CustomExtensionTextBox.Text.Trim())
                Else
                    CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Enable Custom Extension", "False")
                    CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Custom Extension Value", "xml")
                End If
            Else
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Enable Custom Extension", "False")
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Custom Extension Value", "xml")
            End If

            If Backend.SupportEmbeddedScriptWithinXSLTCheckbox.Checked = True Then
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "CP_SUPPORT_EMBEDDED_SCRIPTS_XSLT_ENABLED", "True")
            Else
                ' Embedded scripts are stored as False whenever the checkbox is off, and also
                ' whenever XSLT as a whole is off.
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "CP_SUPPORT_EMBEDDED_SCRIPTS_XSLT_ENABLED", "False")
            End If
        Else
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "CP_XSLT_ENABLED", "False")
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "CP_SUPPORT_EMBEDDED_SCRIPTS_XSLT_ENABLED", "False")
        End If

        ' Index 0 or -1 (no selection) counts as UTF-8, and at most one of the three flags is
        ' True. For example, index 1 writes UTF 8 False, UTF 16 True, ASCII False.
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "XML With UTF 8", IIf(m_oBackend.XmlEncoding.SelectedIndex <= 0, "True", "False"))
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "XML With UTF 16", IIf(m_oBackend.XmlEncoding.SelectedIndex = 1, "True", "False"))
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "XML With ASCII", IIf(m_oBackend.XmlEncoding.SelectedIndex = 2, "True", "False"))
        Dim xmlIndent = IIf(m_oBackend.XmlIndent.Checked, "True", "False")
        ' A disabled indent control always stores False, whatever its checked state.
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Enable XML Indent", IIf(m_oBackend.XmlIndent.Enabled, xmlIndent, "False"))

        If Backend.ProduceByteOrderMarkCheckbox.Checked Then
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Produce byte order mark", "True")
        Else
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Produce byte order mark", "False")
        End If

        ' Same condition VerifyData checks, so schema settings are saved only when they were also
        ' verified.
        If Backend.WrapperSchemalPanel.Enabled AndAlso Backend.SchemaCheckbox.Checked Then
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Enable Schema Storage", "True")

            ' If neither schema option is checked, neither schema-type property is written, and
            ' their earlier values stay.
            If Backend.SchemaXSDOption.Checked = True Then
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Xml Schema XSD", "True")
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Xml Schema DTD", "False")
            ElseIf Backend.SchemaDTDOption.Checked = True Then
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Xml Schema XSD", "False")
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Xml Schema DTD", "True")
            End If

            If Backend.SchemaCustomStorageOption.Checked Then
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Schema Custom Storage", "True")
                Dim storageFolderItem = DirectCast(Backend.SchemaStorageFolder.Tag, StorageFolderItem)
                Dim storageDestination As New StorageSchemaOutputDestination() With {
                        .DynamicPath = storageFolderItem.DynamicFolder,
                        .StaticPath = storageFolderItem.StaticFolder
                    }
                ' Stored with the schema destination type, so LoadData's type test picks this link
                ' for the schema folder and not for the XML folder.
                m_oSetupData.Links.Add(DirectoryUtil.FixLinksPath.GetFakePath(storageDestination.Path), KfxLinkSourceType.KFX_REL_TEXTCONSTANT, DestinationSerializer.Serialize(storageDestination))
            Else
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Schema Custom Storage", "False")
                Dim storageFolderItem = DirectCast(Backend.DefaultStorageFolder.Tag, StorageFolderItem)
                Dim storageDestination As New StorageSchemaOutputDestination() With {
                        .DynamicPath = storageFolderItem.DynamicFolder,
                        .StaticPath = storageFolderItem.StaticFolder
                    }
                m_oSetupData.Links.Add(DirectoryUtil.FixLinksPath.GetFakePath(storageDestination.Path), KfxLinkSourceType.KFX_REL_TEXTCONSTANT, DestinationSerializer.Serialize(storageDestination))
            End If
        Else
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Enable Schema Storage", "False")
        End If

        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Enable multi document mode", IIf(Backend.IsEnableMultiDocumentMode, "True", "False"))

        If Backend.IsEnableMultiDocumentMode = True Then
            ' Saves the single filename link only in multi-document mode; with the mode off, no
            ' filename link is written here.
            GeneralUtil.SaveLinkSources(m_oSetupData.Links, m_oBackend.SingleXmlFilenameLink.Source.Text, "Single Xml Filename")
        End If

        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Remove duplicate batch fields", IIf(Backend.IsRemoveDuplicateBatchFields = True, "True", "False"))
    End Sub

    ''' <summary>
    ''' Passes straight through to the backend's stored previous encoding index; the class keeps no
    ''' copy of its own.
    ''' </summary>
    Public Property EncodingPreviousIndex() As Integer
        Get
            Return m_oBackend.XmlEncodingPreviousIndex
        End Get
        Set(ByVal value As Integer)
            m_oBackend.XmlEncodingPreviousIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Checks run in order and the first failure throws to the caller, so later settings go
    ''' unchecked; nothing is written to the setup data.
    ''' </summary>
    Public Overrides Sub VerifyData()
        Dim storageFolderItem As StorageFolderItem

        ' Chooses the folder item exactly as Save does, so the length checked is that of the path
        ' Save would store.
        If Backend.XmlCustomStorageOption.Checked Then
            storageFolderItem = DirectCast(Backend.XmlStorageFolder.Tag, StorageFolderItem)
        Else
            storageFolderItem = DirectCast(Backend.DefaultStorageFolder.Tag, StorageFolderItem)
        End If
        Dim storageDestination As New StorageXmlOutputDestination() With {
                        .DynamicPath = storageFolderItem.DynamicFolder,
                        .StaticPath = storageFolderItem.StaticFolder
                    }

        ' The limit applies to the GetFakePath form of the path, the text that goes into the link,
        ' not the displayed folder; 211 characters or more throws.
        If DirectoryUtil.FixLinksPath.GetFakePath(storageDestination.Path).Length > 210 Then
            Throw (New XmlFolderExceedLengthException(My.Resources.FolderLengthExceed))
        End If

        ' Schema folders are checked only under the same panel-enabled and checked condition that
        ' Save uses to store them.
        If Backend.WrapperSchemalPanel.Enabled AndAlso Backend.SchemaCheckbox.Checked Then
            If Backend.SchemaCustomStorageOption.Checked = True Then
                storageFolderItem = DirectCast(Backend.SchemaStorageFolder.Tag, StorageFolderItem)
            Else
                storageFolderItem = DirectCast(Backend.DefaultStorageFolder.Tag, StorageFolderItem)
            End If
            Dim schemaStorageDestination As New StorageSchemaOutputDestination() With {
                        .DynamicPath = storageFolderItem.DynamicFolder,
                        .StaticPath = storageFolderItem.StaticFolder
                    }
            If DirectoryUtil.FixLinksPath.GetFakePath(schemaStorageDestination.Path).Length > 210 Then
                Throw (New SchemaFolderExceedLengthException(My.Resources.FolderLengthExceed))
            End If
        End If

        Backend.VerifyCustomExtension()

        ' XSLT data is passed on even when XSLT is not enabled; how it is judged is up to the
        ' backend.
        Backend.VerifyXSLTData(XsltData)

        If m_oBackend.IsEnableMultiDocumentMode = True Then
            Dim filename As String
            filename = m_oBackend.SingleXmlFilenameLink.Source.Text
            ' A whitespace-only filename counts as empty.
            If (String.IsNullOrEmpty(filename.Trim())) Then
                Throw (New InvalidSingleXmlFileException(My.Resources.FileNameEmpty))
            End If
            ' The ignore-character test runs on Backend.GetText of the link text, not on the raw
            ' text itself.
            If (FileUtil.FileNameHasIgnoreChar(Backend.GetText(filename))) Then
                Throw (New InvalidSingleXmlFileException(My.Resources.InvalidFileName))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Splits XsltData into pieces of at most chunkSize characters, in order, so that concatenating
    ''' them gives back the original text. Text at or under the limit, including an empty string,
    ''' becomes a single piece.
    ''' </summary>
    Private Function SplitFileContent() As List(Of String)
        Dim file As New FileUtil
        Dim fileLength As Integer = XsltData.Length
        Dim lst As New List(Of String)
        If fileLength <= chunkSize Then
            lst.Add(XsltData)
            Return lst
        Else
            ' The loop runs chunks + 1 times. For 70000 characters, chunks = 2, giving pieces
            ' 0–30719 and 30720–61439, and then Substring(61440) gives the last 8560. For an exact
            ' multiple such as 61440, the last pass is Substring(61440), an empty piece.
            Dim chunks As Integer = fileLength \ chunkSize
            For i As Integer = 0 To chunks
                Dim strRs As String = String.Empty
                ' A full chunk is taken only while one still fits before the end; otherwise the
                ' rest of the string is taken.
                If (i + 1) * chunkSize < fileLength Then
                    strRs = XsltData.Substring(i * chunkSize, chunkSize)
                Else
                    strRs = XsltData.Substring(i * chunkSize)
                End If
                lst.Add(strRs)
            Next
        End If
        Return lst
    End Function

    ''' <summary>
    ''' Chunk k is stored as XSLT_REPOSITORY::k starting at 1, the same numbering LoadXSLT reads
    ''' back.
    ''' </summary>
    Private Sub SaveXSLT()
        Dim lst As List(Of String) = SplitFileContent()
        Dim count As Integer = lst.Count
        For i As Integer = 1 To count
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "XSLT_REPOSITORY::" + i.ToString(), lst(i - 1))
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds XsltData from every XSLT_REPOSITORY:: property in the setup data.
    ''' </summary>
    Private Sub LoadXSLT()
        Dim lst = (From item In m_oSetupData.CustomProperties
                     Where item.Name.StartsWith("XSLT_REPOSITORY::")
                     Order By item.Name
                     Select item)
        ' Cleared first, so repeated loads do not append to earlier text.
        XsltData = String.Empty
        ' The query only counts the chunks. Text is then read by numeric key from 1 to that count,
        ' because name order would place ::10 before ::2.
        Dim count As Integer = lst.Count
        For i As Integer = 1 To count
            XsltData += CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "XSLT_REPOSITORY::" + i.ToString())

        Next
    End Sub

End Class
