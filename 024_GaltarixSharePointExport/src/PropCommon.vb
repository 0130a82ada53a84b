' Drives a document tab where the user picks a backend content type in a combo box and maps each
' of that type's fields to a source in a TAPLinks grid, storing the result in the release setup
' data. Saving writes the chosen type's Id and Name as custom properties. It also stores each
' field's serialized backend definition under its destination ID and adds one link per row.
' Loading refills the combo, reselects the stored type, rebuilds the rows from its fields and
' reattaches saved sources by destination ID. A remembered combo index lets a type change be
' confirmed, or reverted, when the grid reports linked rows. The exception classes below only
' forward their constructor arguments to TAPLibException, and LoginException also keeps a failure
' type.
Imports System.IO
Imports System.Xml
Imports Galtarix.TAPCommon

Public Class DocumentSetup
    ''' <summary>
    ''' Grid of destination rows, assigned through documentTAPLinks. It must be set before any Init,
    ''' Load, Save or Verify call, because they all dereference it.
    ''' </summary>
    Private _docTAPLinks As Galtarix.TAPCommon.TAPControls.TAPLinks
    ''' <summary>
    ''' Combo of BackendContentType items, assigned through ContentTypeComboBox. It must be set
    ''' before anything fills or reads it.
    ''' </summary>
    Private _contentTypeComboBox As ComboBox
    Private _folderSetup As FolderSetup
    Private _connector As ConnectorInterface.IConnector
    Private _setupData As TAPLib.IReleaseSetupDataNet
    ''' <summary>
    ''' When True, a stored content type that is no longer offered does not raise
    ''' ContentTypeNotFoundException on load. LoadDocumentTab resets it afterwards, so it covers a
    ''' single load.
    ''' </summary>
    Private _contentTypeRemovedOnLoad As Boolean = False
    ''' <summary>
    ''' Last combo index the user accepted or the code selected. The change handlers compare against
    ''' it to detect a real change and restore it when the user cancels.
    ''' </summary>
    Private _previousDocumentContentTypeIndex As Integer = 0

    Public Sub New(ByVal connector As Galtarix.SharePoint.ConnectorInterface.IConnector, _
                    ByVal setupData As TAPLib.IReleaseSetupDataNet, _
                    ByVal folderSetup As FolderSetup)
        _connector = connector
        _setupData = setupData
        _folderSetup = folderSetup
    End Sub

    ''' <summary>
    ''' Setting the grid also initializes it with the setup data, so the setup data must already
    ''' have been passed to the constructor.
    ''' </summary>
    Public WriteOnly Property documentTAPLinks() As TAPCommon.TAPControls.TAPLinks
        Set(ByVal value As TAPCommon.TAPControls.TAPLinks)
            _docTAPLinks = value
            _docTAPLinks.Init(_setupData)
        End Set
    End Property

    Public WriteOnly Property ContentTypeComboBox() As ComboBox
        Set(ByVal value As ComboBox)
            _contentTypeComboBox = value
        End Set
    End Property
#Region "Load and Save My Screen"

    ''' <summary>
    ''' Writes the content type first, then one custom property and one link for each grid row.
    ''' </summary>
    Friend Sub SaveDocumentTab()
        SaveContentType()
        SaveTAPLinksFields()
    End Sub

    Private Sub SaveContentType()
        Dim contentType As ConnectorInterface.BackendContentType
        ' A selected item is required here. FillContentTypeCombo always selects index 0, so after
        ' any fill the combo has a selection.
        contentType = CType(_contentTypeComboBox.SelectedItem, ConnectorInterface.BackendContentType)

        TAPLib.CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, "Content_Type", contentType.Id)
        TAPLib.CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, "Content_Type_Name", contentType.Name)
    End Sub

    ''' <summary>
    ''' Prepares the tab for a setup with nothing stored. It selects the first content type and
    ''' builds rows from its fields without reading any custom properties.
    ''' </summary>
    Friend Sub InitDocumentTab()
        FillContentTypeCombo()
        InitDocumentTAPLinks()
    End Sub

    ''' <summary>
    ''' The order matters. The combo must be filled before the stored Id can be matched, and a type
    ''' must be selected before InitDocumentTAPLinks builds rows. Rows must exist before
    ''' LoadTAPLinksFields can attach sources to them.
    ''' </summary>
    Friend Sub LoadDocumentTab()
        Dim contentTypeId As String
        Dim contentTypeInList As Boolean

        FillContentTypeCombo()

        contentTypeId = TAPLib.CustomPropsUtil.ReadCustomProperty(_setupData.CustomProperties, "Content_Type")

        ' False only when a non-empty stored Id matches no item in the combo. In that case index 0
        ' has already been selected.
        contentTypeInList = LoadContentType(contentTypeId)

        InitDocumentTAPLinks()
        ' Example: the stored type has been removed from the backend. The combo then shows the
        ' first type, rows are built from that type's fields, and no saved sources are restored.
        ' The exception is raised unless the removal flag was set.
        If contentTypeInList = True Then
            LoadTAPLinksFields()
        ElseIf _contentTypeRemovedOnLoad = False Then
            Throw New ContentTypeNotFoundException(My.Resources.DocumentContentTypeNotFound)
        End If
        _contentTypeRemovedOnLoad = False
    End Sub
    ''' <summary>
    ''' Restores each row's source from the saved links. The links are read in both the
    ''' DocumentDestination and DocumentDestination2 destination formats, and the destination Id is
    ''' matched to a grid row.
    ''' </summary>
    Private Sub LoadTAPLinksFields()

        Dim bMissingLinkedAttribute As Boolean = False

        ' Links in the DocumentDestination format carry an Order value and are sorted by it. Links
        ' in the DocumentDestination2 format below keep the order in which Links yields them.
        Dim OLinkData As IEnumerable(Of Tuple(Of String, ReleaseLib.KfxLinkSourceType, String, String)) = (From link In _
                                _setupData.Links _
                                Let o = DestinationSerializer.Deserialize(link.Destination) _
                                Where TypeOf o Is DocumentDestination _
                                Let _docDestination = CType(o, DocumentDestination) _
                                Order By _docDestination.Order Ascending _
                                Select New Tuple(Of String, ReleaseLib.KfxLinkSourceType, String, String)( _
                                _docDestination.Id, link.SourceType, link.Source, link.Destination))
        Dim OLinkData2 = (From link In _setupData.Links _
                    Let o = DestinationSerializer.Deserialize(link.Destination) _
                    Where TypeOf o Is DocumentDestination2 _
                    Let _docDestination = CType(o, DocumentDestination2) _
                    Let fc = New With {.ilink = link, .odestinto = o, .destinto = _docDestination} _
                    Select New Tuple(Of String, ReleaseLib.KfxLinkSourceType, String, String)( _
                                _docDestination.Id, fc.ilink.SourceType, fc.ilink.Source, fc.ilink.Destination))
        Dim OLinkData3 As IEnumerable(Of Tuple(Of String, ReleaseLib.KfxLinkSourceType, String, String))
        ' Union drops tuples that are equal item by item. ToList runs both deferred queries now,
        ' so removing entries from _setupData.Links inside the loop does not disturb an
        ' enumeration that is still in progress.
        OLinkData3 = OLinkData.Union(OLinkData2).ToList()
        For Each OLinkDat In OLinkData3
            ' The first row whose destination ID equals the link's destination Id receives the
            ' source. Links with no matching row fall through to the branches below.
            Dim OTAPLinksRow = _docTAPLinks.Rows.FirstOrDefault(Function(r) r.Destination.ID = OLinkDat.Item1)
            If OTAPLinksRow IsNot Nothing Then
                OTAPLinksRow.Source = New TAPControls.Source() With {.SourceName = OLinkDat.Item3}
            ElseIf String.Compare(OLinkDat.Item3, String.Empty) = 0 Then
                _setupData.Links.Remove(OLinkDat.Item4)
            Else
                bMissingLinkedAttribute = True
            End If
        Next OLinkDat
        ' Raised only after the loop, so every matching row has its source and every empty orphan
        ' link has been removed before the caller sees the error.
        If bMissingLinkedAttribute = True Then
            Throw New TAPControls.LinkedAttributeDeletedException("Linked attribute not found")
        End If
    End Sub

    ''' <summary>
    ''' For each row, stores the full backend field as DataContractSerializer XML in a custom
    ''' property keyed by the destination ID. It then adds a link whose destination carries only
    ''' that ID.
    ''' </summary>
    Private Sub SaveTAPLinksFields()
        Dim sElementText As String
        For Each tapLinksRow As TAPCommon.TAPControls.TAPLinksRow In _docTAPLinks.Rows
            ' The cast requires every row destination to be an SPDestination.
            ' AddAttributesToTAPLinks creates every row it adds that way.
            Dim documentDestination As SPDestination = CType(tapLinksRow.Destination, SPDestination)
            Dim serializer As New Runtime.Serialization.DataContractSerializer(GetType(Galtarix.SharePoint.Connector.BackendField))
            Dim sb As New StringWriter
            Dim writer As New XmlTextWriter(sb)
            serializer.WriteObject(writer, documentDestination.BackendField)
            TAPLib.CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, documentDestination.ID, sb.ToString())

            ' Only the ID goes into the link destination. The bulky field description lives in the
            ' custom property written above and is found again through this ID.
            Dim ODocumentDestination2 As New DocumentDestination2
            ODocumentDestination2.ID = documentDestination.ID
            sElementText = DestinationSerializer.Serialize(ODocumentDestination2)
            ' Serialized destinations longer than 254 characters are rejected. Rows processed
            ' earlier in the loop have already been added to Links when this throws.
            If sElementText.Length > 254 Then
                Throw New ArgumentOutOfRangeException( _
                  String.Format(My.Resources.FieldTooLongCantFix, documentDestination.DisplayName))
            End If
            ' The row's source text is saved as a text-constant link pointing at the serialized
            ' destination.
            _setupData.Links.Add(tapLinksRow.Source.Text, _
                                 ReleaseLib.KfxLinkSourceType.KFX_REL_TEXTCONSTANT, _
                                 sElementText)
            writer.Close()
        Next tapLinksRow
    End Sub

    ''' <summary>
    ''' Selects the combo item whose Id matches, and records it as the accepted index. Example: Id
    ''' "B" with items A, B, C selects index 1 and returns True. Id "X" selects index 0 and returns
    ''' False. An empty Id selects index 0 and returns True.
    ''' </summary>
    Private Function LoadContentType(ByVal contentTypeId As String) As Boolean
        Dim contentType As ConnectorInterface.BackendContentType
        Dim index As Integer

        ' An empty Id means no type was ever stored, so the first type is accepted without
        ' reporting a mismatch.
        If contentTypeId <> "" Then
            For index = 0 To _contentTypeComboBox.Items.Count - 1
                contentType = CType(_contentTypeComboBox.Items(index), ConnectorInterface.BackendContentType)
                If contentType.Id = contentTypeId Then
                    _contentTypeComboBox.SelectedIndex = index
                    _previousDocumentContentTypeIndex = index
                    Return True
                End If
            Next

            _contentTypeComboBox.SelectedIndex = 0
            _previousDocumentContentTypeIndex = 0
            Return False
        End If

        _contentTypeComboBox.SelectedIndex = 0
        _previousDocumentContentTypeIndex = 0
        Return True
    End Function


    ''' <summary>
    ''' Verification of the mappings is left entirely to the grid.
    ''' </summary>
    Friend Sub VerifyDocumentTab()
        _docTAPLinks.Verify()
    End Sub

#End Region

#Region "Maintain Screen with Backend Contant Types"
    ''' <summary>
    ''' Rebuilds the combo from the folder setup's document content types and selects the first one.
    ''' Setting SelectedIndex to 0 on an empty ComboBox throws ArgumentOutOfRangeException, so at
    ''' least one type is required. The grid rows are not rebuilt here.
    ''' </summary>
    Friend Sub FillContentTypeCombo()
        'Add content types for the Document Content Types.
        _contentTypeComboBox.DisplayMember = "Name"
        _contentTypeComboBox.ValueMember = "Id"
        _contentTypeComboBox.Items.Clear()

        Dim contentType As ConnectorInterface.BackendContentType
        For Each contentType In _folderSetup.DocumentContentTypes
            _contentTypeComboBox.Items.Add(contentType)
        Next
        _contentTypeComboBox.SelectedIndex = 0
        _previousDocumentContentTypeIndex = 0
    End Sub
    ''' <summary>
    ''' Refills the combo while trying to keep the user's choice. Rows are kept if the same Id is
    ''' still offered. Otherwise they are rebuilt from the first type, which the refill selected.
    ''' </summary>
    Friend Sub RefreshContentTypeCombo()
        ' Remember the selected Content Type and attempt to re-select.
        Dim contentType As ConnectorInterface.BackendContentType = TryCast(_contentTypeComboBox.SelectedItem, ConnectorInterface.BackendContentType)
        Dim contentTypeId As String = String.Empty
        If Not contentType Is Nothing Then
            contentTypeId = contentType.Id
        End If

        FillContentTypeCombo()

        Dim Selected As Boolean = False
        ' Matches by Id rather than by object, so a refilled list still finds the former choice.
        ' If nothing was selected before, the empty Id only matches a type whose Id is empty.
        For Each oContent As ConnectorInterface.BackendContentType In _contentTypeComboBox.Items
            If contentTypeId = oContent.Id Then
                _contentTypeComboBox.SelectedItem = oContent
                _previousDocumentContentTypeIndex = _contentTypeComboBox.SelectedIndex
                Selected = True
                Exit For
            End If
        Next oContent

        ' If we were unable to select the formerly-selected item, initialize the TAP Links.
        If Selected = False Then
            InitDocumentTAPLinks()
        End If
    End Sub
    ''' <summary>
    ''' Replaces all rows with the fields of the selected type. With no selection the existing rows
    ''' are left as they are.
    ''' </summary>
    Private Sub InitDocumentTAPLinks()
        Dim contentType As ConnectorInterface.BackendContentType = _
          CType(_contentTypeComboBox.SelectedItem, ConnectorInterface.BackendContentType)
        If contentType IsNot Nothing Then
            AddAttributesToTAPLinks(contentType)
        End If
    End Sub

    ''' <summary>
    ''' Asks only when the grid reports linked rows, because rebuilding would discard them. An empty
    ''' mapping is replaced without asking.
    ''' </summary>
    Private Function ConfirmContentTypeChange() As Boolean
        If _docTAPLinks.HasLinkedRows = True Then
            Dim result As DialogResult = MessageBox.Show(My.Resources.ChangeContentType, _
                                                My.Resources.ReleaseScriptName, MessageBoxButtons.OKCancel, _
                                                MessageBoxIcon.Warning)
            If result = Windows.Forms.DialogResult.OK Then
                Return True
            Else
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Example: the accepted index is 1 and the user picks 3 while rows are linked. OK records 3
    ''' and rebuilds the rows from type 3. Cancel sets the combo back to 1, and a re-entry caused by
    ''' that change finds 1 equal to 1 and does nothing.
    ''' </summary>
    Friend Sub HandleContentTypeUserChange()
        If _previousDocumentContentTypeIndex <> _contentTypeComboBox.SelectedIndex Then
            If ConfirmContentTypeChange() = True Then
                _previousDocumentContentTypeIndex = _contentTypeComboBox.SelectedIndex
                InitDocumentTAPLinks()
                ' Let this routine check  the current state again, just in case
                ' something happens while trying to execute this method.
                If _previousDocumentContentTypeIndex <> _contentTypeComboBox.SelectedIndex Then
                    ' Handles a selection that moved again while the rows were being rebuilt, so
                    ' the recorded index ends up matching the combo.
                    HandleContentTypeUserChange()
                End If
            Else
                _contentTypeComboBox.SelectedIndex = _previousDocumentContentTypeIndex
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the rows from the current selection without asking for confirmation and without
    ''' updating the accepted index.
    ''' </summary>
    Friend Sub ChangeDocumentTabLinks()
        InitDocumentTAPLinks()
    End Sub
    ''' <summary>
    ''' Used when the folder change has already altered the content type. It always asks if rows are
    ''' linked and returns whether the change was accepted; on refusal it restores the previously
    ''' accepted index.
    ''' </summary>
    Friend Function HandleContentTypeFolderChange() As Boolean
        If ConfirmContentTypeChange() = True Then
            _previousDocumentContentTypeIndex = _contentTypeComboBox.SelectedIndex
            InitDocumentTAPLinks()
            ' Let this routine check  the current state again, just in case
            ' something happens while trying to execute this method.
            If _previousDocumentContentTypeIndex <> _contentTypeComboBox.SelectedIndex Then
                HandleContentTypeUserChange()
            End If
            Return True
        Else
            _contentTypeComboBox.SelectedIndex = _previousDocumentContentTypeIndex
            Return False
        End If
    End Function
    Friend Function GetComboBoxSeletectedIndex() As Integer
        Return _contentTypeComboBox.SelectedIndex
    End Function
    ''' <summary>
    ''' Does not update _previousDocumentContentTypeIndex. The next HandleContentTypeUserChange will
    ''' therefore treat a different index as a change and may prompt.
    ''' </summary>
    Friend Sub SetComboBoxSeletectedIndex(ByVal index As Integer)
        _contentTypeComboBox.SelectedIndex = index
    End Sub
    ''' <summary>
    ''' Clears the grid and adds one row per field of the given type, each wrapped in an
    ''' SPDestination and given an empty source. Any previous mappings are lost.
    ''' </summary>
    Private Sub AddAttributesToTAPLinks(ByVal contentType As ConnectorInterface.BackendContentType)
        Debug.Assert(contentType IsNot Nothing)

        _docTAPLinks.RemoveAllRows()
        For Each field As ConnectorInterface.IBackendField In contentType.Fields
            _docTAPLinks.AddRow(New SPDestination(field), String.Empty)
        Next
    End Sub

#End Region
End Class

''' <summary>
''' Raised by LoadDocumentTab when the stored content type Id matches no offered type. The
''' SerializationInfo constructor here and in the classes below lets the exception be rebuilt by
''' serialization.
''' </summary>
<Serializable()> _
Class ContentTypeNotFoundException
    Inherits TAPLib.TAPLibException
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

End Class
<Serializable()> _
Class NoContentTypeToLoadException
    Inherits TAPLib.TAPLibException
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

End Class
<Serializable()> _
Class NoValidContentTypesInRootDestinationException
    Inherits TAPLib.TAPLibException
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

End Class
''' <summary>
''' Unlike its neighbours, this class takes the inner exception after the item name and Id. Its
''' name-only overload passes Nothing as the item Id.
''' </summary>
<Serializable()> _
Friend Class InvalidRootDestinationException
    Inherits TAPLib.TAPLibException
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException, offendingItemName, Nothing)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
<Serializable()> _
Friend Class MissingLibraryPathException
    Inherits TAPLib.TAPLibException
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
<Serializable()> _
Friend Class ReleaseWorkingFolderInvalidException
    Inherits TAPLib.TAPLibException
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
<Serializable()> _
Friend Class MissingImageTypeException
    Inherits TAPLib.TAPLibException
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
''' <summary>
''' Carries a LoginFailureType in addition to the usual TAPLibException data. Only the constructors
''' that take a failure argument set it.
''' </summary>
<Serializable()> _
    Class LoginException
    Inherits TAPLib.TAPLibException
    Private _failureType As Constants.LoginFailureType
    ''' <summary>
    ''' The constructors without a failure argument leave FailureType at the enum's default value.
    ''' </summary>
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Stores the failure kind for handlers that read FailureType to tell login failures apart.
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal failure As Constants.LoginFailureType)
        MyBase.New(message)
        Me._failureType = failure
    End Sub

    Public Sub New(ByVal message As String, ByVal failure As Constants.LoginFailureType, ByVal innerException As Exception)
        MyBase.New(message, innerException)
        Me._failureType = failure
    End Sub

    Public Sub New(ByVal message As String, ByVal failure As Constants.LoginFailureType, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(message, offendingItemName, offendingItemID)
        Me._failureType = failure
    End Sub

    ''' <summary>
    ''' Returns the failure kind given at construction, or the enum default if none was given.
    ''' </summary>
    Public ReadOnly Property FailureType() As Constants.LoginFailureType
        Get
            Return _failureType
        End Get
    End Property
End Class
<Serializable()> _
Friend Class DocumentNameNotFoundException
    Inherits TAPLib.TAPLibException
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
<Serializable()> _
Friend Class FolderNameNotFoundException
    Inherits TAPLib.TAPLibException
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class

''' <summary>
''' Same constructor set as the other TAPLibException subclasses; it adds no data of its own.
''' </summary>
<Serializable()> _
Class NothingToReleaseException
    Inherits TAPLib.TAPLibException
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
