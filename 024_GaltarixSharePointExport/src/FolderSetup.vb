' Backs the folder tab of the setup form: it holds the chosen export destination (site, subsite,
' library, root folder, fixed or dynamic) and the chain of subfolder definitions shown in the
' form's tree. Changing LibraryID loads the folder and document content types from the connector,
' at site level for dynamic destinations and at library level for fixed ones, and filters them for
' upload. SaveFolderTab writes everything into the setup data's custom properties and links, and
' LoadFolderTab reads it back, checks the destination and rebuilds the tree. The SetupForm
' property must be assigned before the load, save, library and tree methods run, because they use
' the form's controls directly.
Imports System.IO
Imports System.ServiceModel
Imports Galtarix.ReleaseLib
Imports Galtarix.SharePoint.Connector
Imports Galtarix.SharePoint.ConnectorInterface
Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.TAPCommon.TAPLib
Imports System.Runtime.Serialization
Imports System.Xml

''' <summary>
''' Stores the root destination in one DestinationData instance and keeps the filtered content-type
''' lists in fields, which the form binds to and which the tree-building code indexes.
''' </summary>
Public Class FolderSetup

#Region "Setup Form Controller"

  Private _setupForm As SetupForm
  ''' <summary>
  ''' Setup data that is read in LoadFolderTab and written in SaveFolderTab through its
  ''' CustomProperties and Links collections.
  ''' </summary>
  Private _setupData As IReleaseSetupDataNet

  ''' <summary>
  ''' Only the site URL is taken from the connector here; subsite, library and folder are filled in
  ''' later by the form or by LoadFolderTab.
  ''' </summary>
  Public Sub New(ByVal connector As IConnector, ByVal setupData As IReleaseSetupDataNet)
    _connector = connector
    _setupData = setupData
    _destinationData.SiteUrl = _connector.SiteURL
  End Sub
  ''' <summary>
  ''' Assigning the form also initialises its folder attribute control with the setup data and
  ''' creates the attributes controller, so FolderAttributesController stays Nothing until this
  ''' setter has run.
  ''' </summary>
  Friend WriteOnly Property SetupForm() As SetupForm
    Set(ByVal value As SetupForm)
      _setupForm = value
      _setupForm.folderAttributes.Init(_setupData)
      _folderAttributesController = New FolderAttributesController(_setupForm)
    End Set
  End Property

#End Region

#Region "Generic Folder Tab Setup Support Routines"

#End Region

#Region "Root folder location info form implementation"

  ''' <summary>
  ''' Set by VerifyRootDestination when the stored library name differs from the library's current
  ''' name; LoadFolderTab then adopts _newLibName and returns False.
  ''' </summary>
  Private _libNameChanged As Boolean
  Private _newLibName As String
  Private _connector As IConnector

  Friend Property SubsiteURL() As String
    Get
      Return _destinationData.Subsite
    End Get
    Set(ByVal value As String)
      _destinationData.Subsite = value
    End Set
  End Property

  Friend Property LibraryDisplayName() As String
    Get
      Return _destinationData.LibraryDisplayName
    End Get
    Set(ByVal value As String)
      _destinationData.LibraryDisplayName = value
    End Set
  End Property
  ''' <summary>
  ''' Single holder of the destination; the properties below read and write it directly, and derived
  ''' values such as LibraryIdUrl and LibraryUrl are read from it.
  ''' </summary>
  Private _destinationData As New DestinationData

  Friend Property IsDestinationDynamic() As Boolean
    Get
      Return _destinationData.IsDestinationDynamic
    End Get
    Set(ByVal value As Boolean)
      _destinationData.IsDestinationDynamic = value
    End Set
  End Property

  Friend Property LibraryID() As String
    Get
      Return _destinationData.LibraryId
    End Get
    Set(ByVal value As String)
      ' The reload runs when the ID changes and also whenever it is empty, so LoadFolderTab always
      ' refreshes content types even when the stored ID was blank or contained ";;".
      If value <> _destinationData.LibraryId Or value = String.Empty Then
        ' Dynamic destinations cannot be resolved to a single library at setup time, so both
        ' content-type lists come from the site instead of the library.
        If Me.IsDestinationDynamic = True Then
          _destinationData.LibraryId = value
          _folderContentTypes = _connector.GetSiteFolderContentTypes(_destinationData.SiteUrl)
          InitializeContentTypesAndColumns(_folderContentTypes)
          _setupForm.contentTypeBindingSource.DataSource = _folderContentTypes
          _documentContentTypes = _connector.GetSiteDocumentContentTypes(_destinationData.SiteUrl)
          InitializeContentTypesAndColumns(_documentContentTypes)
        Else
          ' The ID is stored first because the library lookup and the content-type calls below
          ' take the destination's LibraryIdUrl.
          _destinationData.LibraryId = value

          ' For a fixed destination the library must exist and be a document library;
          ' VerifyDocumentLibrary throws before any content types are loaded otherwise.
          Dim destinationLibrary As IBackendLibrary = _connector.GetLibrary(_destinationData.LibraryIdUrl)
          VerifyDocumentLibrary(destinationLibrary)

          _folderContentTypes = _connector.GetFolderContentTypes(_destinationData.LibraryIdUrl)
          InitializeContentTypesAndColumns(_folderContentTypes)
          _setupForm.contentTypeBindingSource.DataSource = _folderContentTypes
          _documentContentTypes = _connector.GetDocumentContentTypes(_destinationData.LibraryIdUrl)
          InitializeContentTypesAndColumns(_documentContentTypes)
        End If
      End If
    End Set
  End Property

#Region "Library validation"

  ''' <summary>
  ''' Only a BackendLibrary exposes BaseType; any other IBackendLibrary implementation passes
  ''' without a check.
  ''' </summary>
  Private Sub VerifyDocumentLibrary(ByVal library As IBackendLibrary)
    Dim documentLibrary As BackendLibrary = TryCast(library, BackendLibrary)
    If (documentLibrary IsNot Nothing) AndAlso (documentLibrary.BaseType <> BackendLibrary.LibraryBaseType.DocumentLibrary) Then
      Throw New InvalidRootDestinationException(My.Resources.InvalidRootDestination)
    End If
  End Sub

#End Region

#End Region

  ''' <summary>
  ''' Reloads the document content types for the folder level passed in (a FolderDefinitionData,
  ''' usually the leaf node's Tag). A document-set folder limits documents to the types that set
  ''' allows, while Nothing or an ordinary folder gets the full list for the site or library; the
  ''' result is then filtered like the other lists.
  ''' </summary>
  Public Sub SetContentType(ByVal data As Object)
    If data IsNot Nothing Then
      Dim definitionData As FolderDefinitionData = DirectCast(data, FolderDefinitionData)

      If (definitionData.ContentType.IsDocumentSet() = True) Then
        If _destinationData.IsDestinationDynamic Then
          _documentContentTypes = _connector.GetSiteAllowedDocumentContentTypes(_destinationData.SiteUrl, definitionData.ContentType)
        Else
          _documentContentTypes = _connector.GetAllowedDocumentContentTypes(_destinationData.LibraryUrl, definitionData.ContentType)
        End If
      Else
        If _destinationData.IsDestinationDynamic Then
          _documentContentTypes = _connector.GetSiteDocumentContentTypes(_destinationData.SiteUrl)
        Else
          _documentContentTypes = _connector.GetDocumentContentTypes(_destinationData.LibraryIdUrl)
        End If
      End If


    Else
      If _destinationData.IsDestinationDynamic Then
        _documentContentTypes = _connector.GetSiteDocumentContentTypes(_destinationData.SiteUrl)
      Else
        _documentContentTypes = _connector.GetDocumentContentTypes(_destinationData.LibraryIdUrl)
      End If
    End If

    InitializeContentTypesAndColumns(_documentContentTypes)
  End Sub
  ' -----------------------------------------------------------------------------------------
  ' Keep only valid content types and cleans up columns
  ' -----------------------------------------------------------------------------------------
  Public Sub InitializeContentTypesAndColumns(ByVal contentTypes As List(Of BackendContentType))
    ' Fields are requested per content type from the site or the library according to the
    ' destination kind; the return values are not used, and the filters below read each content
    ' type's Fields afterwards.
    If IsDestinationDynamic Then
      For Each contentType In contentTypes
        _connector.GetSiteContentTypeFields(_destinationData.SiteUrl, contentType)
      Next
    Else
      For Each contentType In contentTypes
        _connector.GetContentTypeFields(_destinationData.LibraryIdUrl, contentType)
      Next
    End If

    ' Content types are removed whole when any required field cannot be uploaded, since such a
    ' type could never receive a complete upload. This runs before the field pruning below, which
    ' would otherwise delete that field and hide the problem.
    contentTypes.RemoveAll(Function(ct As BackendContentType) ct.Fields.Exists(Function(f As IBackendField) f.IsRequired AndAlso Not f.IsSupportedForUpload))
    ' The empty-field check also runs before pruning, so a type whose only fields are hidden
    ' passes here and is left with zero fields after the next loop. For example, a type with one
    ' visible field stays with one field, while a type with two hidden fields stays with none.
    contentTypes.RemoveAll(Function(ct As BackendContentType) ct.Fields.Count = 0)

    ' Only fields the user can actually map remain, and FolderDefinitionData links are
    ' index-aligned with these fields from here on.
    For Each contentType In contentTypes
      contentType.Fields.RemoveAll(Function(f As IBackendField) f.IsHidden OrElse f.IsReadOnly OrElse Not f.IsSupportedForUpload)
    Next
  End Sub

#Region "Folder definitions"

  ''' <summary>
  ''' Filtered folder content types bound to the form's content-type combo box; index 0 is used as
  ''' the default type for new or unresolved tree nodes.
  ''' </summary>
  Private _folderContentTypes As List(Of BackendContentType)
  Friend ReadOnly Property FolderContentTypes() As List(Of BackendContentType)
    Get
      Return _folderContentTypes
    End Get
  End Property

  ''' <summary>
  ''' Filtered document content types; LoadFolderTab treats an empty list as an invalid destination.
  ''' </summary>
  Private _documentContentTypes As List(Of BackendContentType)
  Friend ReadOnly Property DocumentContentTypes() As List(Of BackendContentType)
    Get
      Return _documentContentTypes
    End Get
  End Property

  Friend Property FolderPath() As String
    Get
      Return _destinationData.Folder
    End Get
    Set(ByVal value As String)
      _destinationData.Folder = value
    End Set
  End Property

  ''' <summary>
  ''' Appends a folder level that uses the first folder content type, so FolderContentTypes must
  ''' contain at least one entry. Because zero-field types were dropped before pruning, names(0)
  ''' exists whenever that type kept a field.
  ''' </summary>
  Friend Sub AddNodeToFolderDefinition()

    Dim defaultContentType As BackendContentType
    Dim ctID = FolderContentTypes(0).Id
    Dim level = _setupForm.folderTreeView.Subfolders.Nodes.Count
    defaultContentType = FolderContentTypes(0)
    ' One empty link value per field; the user fills these in later and VerifyFolderDefinition
    ' checks the required ones.
    Dim names As List(Of String) = defaultContentType.Fields.Select(Function(t As IBackendField) String.Empty).ToList()
    Dim data As FolderDefinitionData = New FolderDefinitionData(defaultContentType, names)
    Dim [ctype] As Integer
    ' Document-set content types mark the node as an auto-set folder and all others get no image
    ' level, matching the choice made in LoadFolderDefinitions.
    If defaultContentType.IsDocumentSet() = True Then
      [ctype] = Global.Galtarix.SharePoint.Export.SetupForm.ESEDBFolderDocImageLevel.ESEDBAutoSetFolder
    Else
      [ctype] = Global.Galtarix.SharePoint.Export.SetupForm.ESEDBFolderDocImageLevel.ESEDBNone
    End If
    ' The node text is names(0), which is always empty here because every entry of names was just
    ' set to String.Empty.
    _setupForm.folderTreeView.AddNewNode(names(0), data, [ctype], -1)
  End Sub

  ''' <summary>
  ''' After a deletion the selection moves to the new leaf. When the tree becomes empty, the
  ''' attributes view is cleared and the content-type combo is disabled, so nothing can edit a
  ''' definition that no longer exists.
  ''' </summary>
  Friend Sub DeleteNodeFromFolderDefinition()
    If _setupForm.folderTreeView.Subfolders.SelectedNode IsNot Nothing Then
      _setupForm.folderTreeView.DeleteNode(_setupForm.folderTreeView.Subfolders.SelectedNode)
    End If
    If _setupForm.folderTreeView.Subfolders.Nodes.Count = 0 Then
      _folderAttributesController.FolderDefinitionData = Nothing
      _setupForm.folderContentTypeComboBox.Enabled = False
    Else
      _setupForm.folderTreeView.Subfolders.SelectedNode = _setupForm.folderTreeView.GetLeafNode()
    End If
  End Sub

#End Region


  ''' <summary>
  ''' These two flags are set only by LoadFolderDefinitions and are reported through the read-only
  ''' properties near the end of the class.
  ''' </summary>
  Private bFolderContentTypeDeleted As Boolean = False
  Private bFolderLinkedContentMismatch As Boolean = False

#Region "Save & Load Settings"

  Friend Sub SaveFolderTab()
    ' The dynamic flag and library ID go to custom properties, and LoadFolderTab reads them under
    ' these same keys.
    CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, "Is_Dynamic_Destination", CStr(IsDestinationDynamic))
    CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, "Library_ID", LibraryID)

    ' Root values are saved as text-constant links named RootFolderLink, RootLibraryLink and
    ' RootSubsiteLink; LoadFolderTab looks them up by these names first and uses the older custom
    ' properties only when a lookup throws.
    _setupData.Links.Add(FolderPath, KfxLinkSourceType.KFX_REL_TEXTCONSTANT, "RootFolderLink")
    _setupData.Links.Add(LibraryDisplayName, KfxLinkSourceType.KFX_REL_TEXTCONSTANT, "RootLibraryLink")
    _setupData.Links.Add(SubsiteURL, KfxLinkSourceType.KFX_REL_TEXTCONSTANT, "RootSubsiteLink")

    SaveFolderDefinitions()
  End Sub

  ''' <summary>
  ''' With no nodes, the leaf-level property is deleted, and LoadFolderDefinitions then finds no
  ''' content-type entries and builds no tree.
  ''' </summary>
  Private Sub SaveFolderDefinitions()
    Dim leaf = _setupForm.folderTreeView.GetLeafNode()
    If leaf Is Nothing Then
      CustomPropsUtil.DeleteCustomProperty(_setupData.CustomProperties, "Subfolder_Leaf_Level")
      Return
    End If
    ' The leaf level fixes how many levels the load recreates: a value of 2 means levels 0, 1 and
    ' 2, that is three nodes.
    CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, "Subfolder_Leaf_Level", leaf.Level.ToString())
    ' The tree is a single chain, with each level holding at most one child, so following Nodes(0)
    ' from the root visits every level in order.
    Dim node = _setupForm.folderTreeView.Subfolders.Nodes(0)
    SaveFolderDefinition(node)
    While node.Nodes.Count > 0
      node = node.Nodes(0)
      SaveFolderDefinition(node)
    End While
  End Sub

  ''' <summary>
  ''' Writes one level: a link that carries only the serialized content-type reference, then one
  ''' link per mapped field whose Source is the user's value and whose destination encodes the level
  ''' and field Id.
  ''' </summary>
  Private Sub SaveFolderDefinition(ByVal node As TreeNode)
    Dim definitionData As FolderDefinitionData = DirectCast(node.Tag, FolderDefinitionData)
    Dim ctd As FolderContentTypeDestination = New FolderContentTypeDestination() With _
         {.Id = definitionData.ContentType.Id, _
          .Name = definitionData.ContentType.Name, .Level = node.Level}
    ' This link has an empty source and an undefined link type; it exists only so
    ' LoadFolderDefinitions can recover the content type of each level from the deserialized
    ' destination.
    _setupData.Links.Add(String.Empty, KfxLinkSourceType.KFX_REL_UNDEFINED_LINK, DestinationSerializer.Serialize(ctd))
    For ix = 0 To definitionData.Links.Count - 1
      ' Links and Fields share indexes, so entry ix of Links is the value for field ix of the
      ' content type.
      Dim destination As FolderDestination2 = New FolderDestination2() With {.Level = node.Level, .Id = definitionData.ContentType.Fields(ix).Id}
      '++ SPO-20
      'sFix :
      ' ** Serialize the complete definition of Library fields in a Custom Properties in order to search
      ' the actual value corresponding to the linked attributes. At runtime, library column name can be modified
      ' by the administrator and hence needs to be stored in the Custom Properties. Only SharePoint Display
      ' Name of the attribute field was getting stored, which was not sufficient.
      ' ++
      Dim ser = New DataContractSerializer(GetType(BackendField))
      ' The full field is stored as DataContract XML because the link keeps only the field Id; on
      ' load, the field's Name is read back from this XML to match it against the current columns.
      Dim sw As New StringWriter()
      Dim writer = New XmlTextWriter(sw)
      ser.WriteObject(writer, definitionData.ContentType.Fields(ix))

      ' The custom property is keyed by the field Id, which is the same Id that goes into the link
      ' destination, so the load can find the XML from the link alone.
      CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, destination.Id, sw.ToString())
      Dim encoded = DestinationSerializer.Serialize(destination)
      ' Encoded destinations of 254 characters or more are rejected, and the error message names
      ' the field whose entry is too long.
      If encoded.Length >= 254 Then
        Throw New ArgumentOutOfRangeException(String.Format(My.Resources.FieldTooLongCantFix,
                                                            definitionData.ContentType.Fields(ix).DisplayName))
      End If
      ' Each field mapping becomes a text-constant link from the user's value to the encoded level
      ' and field Id.
      _setupData.Links.Add(definitionData.Links(ix), KfxLinkSourceType.KFX_REL_TEXTCONSTANT, encoded)
    Next
  End Sub


#End Region

  ''' <summary>
  ''' Removing the root node drops the whole chain, since every other level hangs beneath it.
  ''' </summary>
  Friend Sub ClearSubfolderDefinitions()
    If (_setupForm.folderTreeView.Subfolders.Nodes.Count > 0) Then _setupForm.folderTreeView.Subfolders.Nodes(0).Remove()
    _folderAttributesController.FolderDefinitionData = Nothing
  End Sub

#Region "Load & Save Tab Data"

  ''' <summary>
  ''' The content-type combo stays disabled until a folder definition exists to edit.
  ''' </summary>
  Friend Sub InitFolderTab()
    _setupForm.folderContentTypeComboBox.Enabled = False
  End Sub

  ''' <summary>
  ''' Returns True when the destination loads unchanged and False when the library has been renamed,
  ''' after adopting the new name and telling the user. Any exception resets the destination to an
  ''' empty fixed one, updates the form inputs and is rethrown.
  ''' </summary>
  Friend Function LoadFolderTab() As Boolean
    Try
      Try
        ' A missing link makes the lookup throw, and the catch then falls back to the older
        ' custom-property key.
        _destinationData.Folder = _setupData.Links("RootFolderLink").Source
      Catch ex As Exception
        _destinationData.Folder = CustomPropsUtil.ReadCustomProperty(_setupData.CustomProperties, "Folder_Destination")
      End Try

      Try
        _destinationData.Subsite = _setupData.Links("RootSubsiteLink").Source
      Catch ex As Exception
        _destinationData.Subsite = CustomPropsUtil.ReadCustomProperty(_setupData.CustomProperties, "Subsite_URL")
      End Try

      Try
        _destinationData.LibraryDisplayName = _setupData.Links("RootLibraryLink").Source
      Catch ex As Exception
        _destinationData.LibraryDisplayName = CustomPropsUtil.ReadCustomProperty(_setupData.CustomProperties, "Library_Name")
      End Try

      'DLib:335960 get the destination type from custom properties
      Dim destinationString As String = CustomPropsUtil.ReadCustomProperty(_setupData.CustomProperties, "Is_Dynamic_Destination")
      ' Without a stored flag, the destination counts as dynamic when any of subsite, library name
      ' or folder contains "{". For example, a folder of "Invoices/{Batch}" makes it dynamic,
      ' while "Invoices/2023" does not.
      If String.IsNullOrEmpty(destinationString) Then
        'Determine whether Dynamic or Fixed destination
        _destinationData.IsDestinationDynamic = CType(IIf(((_destinationData.Subsite.IndexOf("{") >= 0) OrElse _
                                                          (_destinationData.LibraryDisplayName.IndexOf("{") >= 0) OrElse
                                                          (_destinationData.Folder.IndexOf("{") >= 0)), True, False), Boolean)
      Else
        ' The stored text is converted to Boolean; this branch runs only for a non-empty string.
        _destinationData.IsDestinationDynamic = CType(IIf(String.IsNullOrEmpty(destinationString), False, destinationString), Boolean)
      End If

      Try
        Dim libID As String
        ' A stored ID containing ";;" is replaced by String.Empty, and the LibraryID setter still
        ' reloads content types for an empty value.
        libID = CustomPropsUtil.ReadCustomProperty(_setupData.CustomProperties, "Library_ID")
        'Check if value contains the separater ";;" and return string.empty
        LibraryID = CType(IIf(libID.Contains(";;"), String.Empty, libID), String)

        ' The setter has just filled _documentContentTypes; if filtering left nothing, the
        ' destination cannot take documents and is rejected.
        If _documentContentTypes.Count = 0 Then
          Throw New InvalidRootDestinationException(My.Resources.NoValidContentTypes)
        End If

      Catch ex As ConnectionTargetException
        ' Connection failures while loading content types are reported as an invalid root
        ' destination and include the library URL.
        Throw New InvalidRootDestinationException(My.Resources.InvalidRootDestination, _destinationData.LibraryUrl.ToString(), ex)
      End Try

      ' Verification comes before the tree is rebuilt, so a missing library or folder stops the
      ' load before any nodes are added.
      VerifyRootDestination()
      LoadFolderDefinitions()
      ' With a form, the document types follow the leaf node's content type, which may be a
      ' document set; without one, the full list is used.
      If _setupForm IsNot Nothing Then
        Dim leaf = _setupForm.folderTreeView.GetLeafNode
        If leaf Is Nothing Then
          SetContentType(Nothing)
        Else
          SetContentType(leaf.Tag)
        End If
      Else
        SetContentType(Nothing)
      End If
      ' The document list is filtered once more after SetContentType has replaced it.
      InitializeContentTypesAndColumns(_documentContentTypes)

      ' The renamed library is reported only after the tree is rebuilt, so the caller gets a
      ' complete tab along with the False result.
      If _libNameChanged Then
        _destinationData.LibraryDisplayName = _newLibName
        MessageBox.Show(My.Resources.LibraryNameChanged, _
                        My.Resources.ReleaseScriptName, _
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return False
      End If
      Return True
    Catch
      ' The destination is reset to an empty fixed one and the radio button is switched to match,
      ' before the form re-enables its inputs.
      _destinationData.Folder = String.Empty
      _destinationData.Subsite = String.Empty
      _destinationData.LibraryDisplayName = String.Empty
      _destinationData.LibraryId = String.Empty
      _setupForm.fixedDestRadioButton.Checked = True
      _destinationData.IsDestinationDynamic = False
      _setupForm.EnableDisableDestinationsInput()
      Throw
    End Try
  End Function

  ''' <summary>
  ''' Rebuilds the subfolder chain one level at a time from the saved links. For each level it
  ''' resolves the content type by stored Id and matches each current field by name to a saved link
  ''' source; it flags content types that no longer exist and mappings that no longer match the
  ''' columns.
  ''' </summary>
  Private Sub LoadFolderDefinitions()

    ' Every link destination is deserialized and only the FolderContentTypeDestination entries
    ' written by SaveFolderDefinition are kept, one per saved level.
    Dim folderDefinitions = From l As ILink In _setupData.Links _
                            Let o = DestinationSerializer.Deserialize(l.Destination) _
                            Where TypeOf o Is FolderContentTypeDestination _
                            Select CType(o, FolderContentTypeDestination)

    ' No stored content-type entry means no subfolders were saved, and the whole rebuild is
    ' skipped.
    Dim rootdef = folderDefinitions.FirstOrDefault()
    If rootdef IsNot Nothing Then
      _setupForm.folderContentTypeComboBox.SelectedValue = rootdef.Id
      ' the leaf level is stored in custom properties
      Dim leaf = CustomPropsUtil.ReadCustomProperty(_setupData.CustomProperties, "Subfolder_Leaf_Level")
      ' The leaf level must parse as an integer whenever a content-type entry exists;
      ' SaveFolderDefinitions writes both together.
      Dim levels = Integer.Parse(leaf)
      ' The loop bound is inclusive, so a leaf level of 1 rebuilds levels 0 and 1.
      For ix = 0 To levels
        Dim level = ix
        ' First throws if no entry exists for this level; when the stored Id is not among the
        ' current folder content types, the result is Nothing and the level is treated as deleted.
        Dim [ctype] = (From ct As BackendContentType In _folderContentTypes _
                       Where ct.Id = folderDefinitions.First(Function(t As FolderContentTypeDestination) t.Level = level).Id _
                       Select ct).FirstOrDefault()
        'Get the dynamic destinations
        Dim folderDestinations = From l As ILink In _setupData.Links _
                                 Let o = DestinationSerializer.Deserialize(l.Destination) _
                                 Where TypeOf o Is FolderDestination _
                                 Let f = CType(o, FolderDestination) _
                                 Where f.Level = level _
                                 Order By f.Order _
                                 Select f.Name, l.Source

        '++ SPO-20
        'sFix :
        ' ** For every content type selected, deserialize the complete definition of Library fields from the Master Database.
        ' Match it with the corresponding stored library attribute to get the actual value corresponding to the linked attributes.
        ' ++

        Dim serializer As New DataContractSerializer(GetType(BackendField))

        ' For each FolderDestination2 at this level, the field XML is read from the custom
        ' property keyed by its Id and deserialized to recover the field Name, which is paired
        ' with the link's Source. DTDs are prohibited on this reader, so stored XML containing a
        ' DTD makes the read throw.
        Dim fieldDestinations = (From l As ILink In _setupData.Links _
                                 Let o = DestinationSerializer.Deserialize(l.Destination) _
                                 Where TypeOf o Is FolderDestination2 _
                                 Let fd = CType(o, FolderDestination2) _
                                 Where fd.Level = level) _
                                .Select(Function(d) New With {d, .sf = CustomPropsUtil.ReadCustomProperty(_setupData.CustomProperties, d.fd.Id)}) _
                                .Select(Function(d) New With {d, .f = DirectCast(serializer.ReadObject(New XmlTextReader(New StringReader(d.sf)) With {.DtdProcessing = DtdProcessing.Prohibit}), IBackendField)}) _
                                .Select(Function(d) New With {.Name = d.f.Name, .Source = d.d.d.l.Source})

        ' Both forms of saved mapping, by field name and by field Id, are merged into one list of
        ' name and source pairs for this level.
        Dim definitions = folderDestinations.Union(fieldDestinations).ToList()

        ' The mapping for the FileLeafRef column becomes the node text; SingleOrDefault gives
        ' Nothing when it is absent and throws when two pairs carry that name.
        Dim dynamicDestFromCustomProperties As String = (From x In definitions Where x.Name = "FileLeafRef" Select x.Source).SingleOrDefault()

        Dim names As List(Of String)
        If ([ctype] IsNot Nothing) Then
          '++ SPO-20
          ' ** Identify whether the attributes are mismatched : Deleted or Changed or Added.
          ' ++
          If [ctype].Fields.Count < definitions.Count Then
            ' More saved mappings than current fields means at least one mapped column has gone.
            bFolderLinkedContentMismatch = True
          End If

          ' Names are rebuilt in the current field order, so links stay index-aligned with Fields
          ' even if the library's columns were reordered.
          names = [ctype].Fields.Select(Function(t As IBackendField) String.Empty).ToList()
          For ndx = 0 To [ctype].Fields.Count - 1
            Dim selName = [ctype].Fields.Item(ndx).Name
            '++ SPO-20
            ' ** Search for the Library Field Name, Select the corresponding linked attribute and attach it with the field name.
            ' ++
            Dim val = definitions.FirstOrDefault(Function(f) f.Name = selName)
            ' Each matched pair is removed so it is not used again, and whatever remains
            ' afterwards had no matching column.
            If val IsNot Nothing Then
              names(ndx) = val.Source
              definitions.Remove(val)
            End If
          Next

          ' Leftovers show that mapped columns were renamed or deleted; for example, three fields
          ' and four saved pairs with three matches leave one, which sets the flag.
          If definitions.Count > 0 Then
            bFolderLinkedContentMismatch = True
          End If
        Else
          ' The saved content type is gone, so this level falls back to the first folder content
          ' type with all values empty, and the user is warned after the loop.
          bFolderContentTypeDeleted = True
          [ctype] = FolderContentTypes(0)
          names = [ctype].Fields.Select(Function(t As IBackendField) String.Empty).ToList()
          ' FolderContentTypes(0) keeps at least one field after filtering whenever its fields
          ' survive pruning, and names(0) is then cleared explicitly.
          names(0) = String.Empty
        End If

        ' for each content type, build tree node
        Dim data As FolderDefinitionData = New FolderDefinitionData([ctype], names)

        ' Same image-level choice as AddNodeToFolderDefinition: document sets are auto-set
        ' folders.
        Dim ctype2 As Integer
        If [ctype].IsDocumentSet() = True Then
          ctype2 = Global.Galtarix.SharePoint.Export.SetupForm.ESEDBFolderDocImageLevel.ESEDBAutoSetFolder
        Else
          ctype2 = Global.Galtarix.SharePoint.Export.SetupForm.ESEDBFolderDocImageLevel.ESEDBNone
        End If

        ' Each call appends the next level beneath the current leaf, matching the chain that
        ' SaveFolderDefinitions walks.
        _setupForm.folderTreeView.AddNewNode(dynamicDestFromCustomProperties, data, ctype2, -1)
      Next

      ' Warnings are shown once after all levels are built rather than once per level.
      If bFolderContentTypeDeleted Then
        MessageBox.Show(My.Resources.FolderContentTypeNotFound, _
                           My.Resources.ReleaseScriptName, _
                           MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End If

      If bFolderLinkedContentMismatch Then
        MessageBox.Show(My.Resources.DeletedLinkedAttribute, _
                           My.Resources.ReleaseScriptName, _
                           MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End If


      ' Selecting the root and expanding all levels shows the whole chain with the first level
      ' ready to edit.
      Dim node = _setupForm.folderTreeView.Subfolders.Nodes(0)
      _setupForm.folderTreeView.Subfolders.SelectedNode = node
      _setupForm.folderTreeView.Subfolders.ExpandAll()
    End If
  End Sub

  ''' <summary>
  ''' Checks only fixed destinations: the library must exist, be a library container and be a
  ''' document library, and a configured root folder must exist within it. A library whose name
  ''' differs only in case counts as unchanged; any other difference records the new name for
  ''' LoadFolderTab.
  ''' </summary>
  Friend Sub VerifyRootDestination()
    If Me.IsDestinationDynamic = False Then
      Try
        'Ensure the document library name matches
        Dim destinationLibrary As IBackendLibrary = _connector.GetLibrary(_destinationData.LibraryIdUrl)
        Dim destinationContainer As IBackendContainer = destinationLibrary
        ' A container of any type other than a library is rejected before the document-library
        ' check.
        If destinationContainer.ContainerType <> IBackendContainer.TypeEnum.LIB Then
          Throw New InvalidRootDestinationException(My.Resources.InvalidRootDestination)
        End If
        VerifyDocumentLibrary(destinationLibrary)

        ' Comparison uses the current culture and ignores case, so "Invoices" and "INVOICES" are
        ' the same library.
        If _destinationData.LibraryDisplayName.Equals(destinationContainer.Name, StringComparison.CurrentCultureIgnoreCase) = False Then
          _newLibName = destinationContainer.Name
          _libNameChanged = True
        Else
          _libNameChanged = False
        End If
      Catch ex As ConnectionTargetException
        Throw New InvalidRootDestinationException(My.Resources.InvalidRootDestination, _destinationData.LibraryUrl.ToString(), ex)
      Catch ex As ContainerNotFoundException
        Throw New InvalidRootDestinationException(My.Resources.InvalidRootDestination, _destinationData.LibraryUrl.ToString(), ex)
      End Try

      ' An empty folder means the library root, which needs no lookup.
      If _destinationData.Folder.Length > 0 Then
        Try 'find and set target folder
          ' The returned folder is not used; the call is made so that a missing folder raises
          ' ContainerNotFoundException, which is reported with the library URL plus the folder
          ' path.
          Dim targetFolder As IBackendContainer = _connector.GetFolder(_destinationData.SubsiteUrl, _destinationData.LibraryId, _destinationData.Folder)
        Catch ex As ContainerNotFoundException
          Throw New InvalidRootDestinationException(My.Resources.InvalidRootDestination, _
                                                    _destinationData.LibraryUrl.Append(_destinationData.Folder).ToString(), ex)
        End Try
      End If
    End If
  End Sub

  Friend ReadOnly Property FolderContentTypeDeleted() As Boolean
    Get
      Return bFolderContentTypeDeleted
    End Get
  End Property


  Friend ReadOnly Property FolderLinkedContentMismatch() As Boolean
    Get
      Return bFolderLinkedContentMismatch
    End Get
  End Property

  ''' <summary>
  ''' Walks the single chain from root to leaf, checking each level; an empty tree passes.
  ''' </summary>
  Private Sub VerifyFolderDefinitions()
    If _setupForm.folderTreeView.Subfolders.Nodes.Count = 0 Then
      Return 'uunecessary validation
    End If
    Dim node = _setupForm.folderTreeView.Subfolders.Nodes(0)
    VerifyFolderDefinition(node)
    While node.Nodes.Count > 0
      node = node.Nodes(0)
      VerifyFolderDefinition(node)
    End While
  End Sub

  ''' <summary>
  ''' Stops at the first required field whose link value is empty and selects that node so the user
  ''' sees which level is incomplete.
  ''' </summary>
  Private Sub VerifyFolderDefinition(ByVal node As TreeNode)
    Dim definitionData As FolderDefinitionData = DirectCast(node.Tag, FolderDefinitionData)
    ' Links and Fields share indexes, so link linkIndex holds the value for field linkIndex.
    For linkIndex = 0 To definitionData.Links.Count - 1
      Dim field As IBackendField = definitionData.ContentType.Fields(linkIndex)
      If field.IsRequired AndAlso String.IsNullOrEmpty(definitionData.Links(linkIndex)) Then
        _setupForm.folderTreeView.Subfolders.SelectedNode = node
        Throw New RequiredAttributeMissingException("Required attribute not supplied.", field.Name, field.Id)
      End If
    Next
  End Sub

  ''' <summary>
  ''' A library name is mandatory only for fixed destinations; dynamic ones may resolve it from link
  ''' values, so the check is skipped for them.
  ''' </summary>
  Friend Sub VerifyFolderTab()
    If _destinationData.LibraryDisplayName.Length = 0 And Not _destinationData.IsDestinationDynamic Then
      Throw New MissingLibraryPathException(My.Resources.MissingLibraryPath)
    End If
    VerifyFolderDefinitions()
  End Sub

#End Region

  ''' <summary>
  ''' Created in the SetupForm setter and cleared of its definition data whenever the tree is
  ''' emptied.
  ''' </summary>
  Private _folderAttributesController As FolderAttributesController
  Friend ReadOnly Property FolderAttributesController() As FolderAttributesController
    Get
      Return _folderAttributesController
    End Get
  End Property

End Class
