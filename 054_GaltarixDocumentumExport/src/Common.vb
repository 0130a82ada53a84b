Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.ReleaseLib
Imports System.Text.RegularExpressions
Imports Galtarix.Documentum.ConnectorInterface
Imports Galtarix.Documentum.Connector

#Region "Delegates"
''' <summary>
''' Context Menu to display the list of index fields, batch fields and capture values.
''' </summary>
''' <remarks></remarks>
Public Class LinksContextMenu
    Inherits ContextMenuStrip

#Region "Events"
    ''' <summary>
    ''' MenuItemChosen event handler delegate.
    ''' </summary>
    ''' <param name="menuItem">The selected ToolStripMenuItem</param>
    ''' <remarks></remarks>
    Public Delegate Sub menuItemChosenEventHandler(ByVal menuItem As ToolStripMenuItem)

    ''' <summary>
    ''' MenuCancelled event handler delegate.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub menuCancelledEventHandler()

    ''' <summary>
    ''' Indicates that a menu item has been chosen by the user.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event menuItemChosen As menuItemChosenEventHandler

    ''' <summary>
    ''' Indicates that the user cancelled the context menu display, such as by 
    ''' pressing the escape key, or clicking on something other than a menu item.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event menuCancelled As menuCancelledEventHandler

#End Region

#Region "Private Data"
    Private _releaseSetupData As IReleaseSetupDataNet
    ''' <summary>
    ''' Set by a left MouseDown or a keyboard pick on a leaf item. It is read and cleared in the
    ''' Closed handler, so it only describes the latest open of the menu.
    ''' </summary>
    Private _itemClicked As Boolean
    Private _itemMouseDown As Boolean
    Private _customMenuCaption As String()
#End Region

#Region "Properties"
    ''' <summary>
    ''' Gets/Sets the SetupData object. Setting it builds the menu.
    ''' </summary>
    ''' <value>The setup data object.</value>
    ''' <remarks></remarks>
    Public Property SetupData() As IReleaseSetupDataNet
        Get
            Return Me._releaseSetupData
        End Get
        Set(ByVal Value As IReleaseSetupDataNet)
            ' A value of Nothing is stored but builds nothing. Existing Items are kept either way.
            Me._releaseSetupData = Value
            If Not Me._releaseSetupData Is Nothing Then
                Me.buildMenu()
            End If
        End Set
    End Property
#End Region

#Region "Constructors"
    Public Sub New(container As System.ComponentModel.IContainer)
        MyBase.New(container)
    End Sub
#End Region

#Region "Private Methods"

    '''-------------------------------------------------------------------------------- 
    ''' <summary>
    ''' Builds the menu.
    ''' </summary> 
    ''' <remarks></remarks>
    '''-------------------------------------------------------------------------------- 
    Private Sub buildMenu()
        ' This call order sets the top-level order: document fields, folder fields, batch fields,
        ' then capture values.
        Me.buildDocIndexFieldsMenu()
        Me.buildFolderIndexFieldsMenu()
        Me.buildBatchFieldsMenu()
        Me.buildAscentValuesMenu()
    End Sub
    ''' <summary>
    ''' Unlike the other builders, this one has no early return. The capture values node is always
    ''' added, even with no batch variables, and then it has an empty submenu.
    ''' </summary>
    Private Sub buildAscentValuesMenu()

        Dim ascentMenuItem As New ToolStripMenuItem
        
        Dim captureNode As ToolStripMenuItem
        Dim submenuItem As ToolStripMenuItem
        Dim menuItemText As String
        
        menuItemText = My.Resources.Resources.CONTEXT_MENU_CAPTURE_VALUES
        ' Category nodes get the click handler but no MouseDown handler and no Tag. A
        ' menuItemChosen subscriber can tell a category from a field by its Tag being Nothing.
        captureNode = New ToolStripMenuItem(menuItemText, Nothing, AddressOf ContextMenuItem_Click, menuItemText)
        Me.Items.Add(captureNode)
        
        For Each varName As String In Me._releaseSetupData.BatchVariableNames
            menuItemText = varName
            submenuItem = New ToolStripMenuItem(menuItemText, Nothing, AddressOf ContextMenuItem_Click, menuItemText)
            ' A left press here sets _itemClicked, so the Closed handler does not report a cancel.
            AddHandler submenuItem.MouseDown, AddressOf Me.MenuMouseDownHandler
            ' The Tag carries the link source type and the item Name carries the source name.
            ' Together they identify what to link.
            submenuItem.Tag = KfxLinkSourceType.KFX_REL_VARIABLE
            captureNode.DropDownItems.Add(submenuItem)
        Next
        
    End Sub

    '''-------------------------------------------------------------------------------- 
    ''' <summary>
    ''' Builds the Document Index Fields menu.
    ''' </summary> 
    ''' <remarks></remarks>
    '''-------------------------------------------------------------------------------- 
    Private Sub buildDocIndexFieldsMenu()
        Dim fields As IndexFieldsAdapter
        Dim index As Integer
        Dim docIndexFieldsNode As System.Windows.Forms.ToolStripMenuItem
        Dim indexFieldNode As System.Windows.Forms.ToolStripMenuItem
        Dim menuItemText As String

        ' Add the document index fields node with the submenu.
        menuItemText = My.Resources.Resources.CONTEXT_MENU_DOCUMENT_FIELDS
        ' Returning before the node is added keeps the menu free of an empty Document Fields
        ' entry.
        If (Not Me.HasDocumentIndexFields(Me._releaseSetupData.IndexFields)) Then Return
        docIndexFieldsNode = New ToolStripMenuItem(menuItemText, Nothing, AddressOf ContextMenuItem_Click, menuItemText)
        Me.Items.Add(docIndexFieldsNode)
        fields = Me._releaseSetupData.IndexFields
        ' The adapter is indexed from 1 to Count.
        For index = 1 To fields.Count
            ' If the index field is contained in a folder, then it is a folder index field.
            If (Galtarix.TAPCommon.TAPLib.GeneralUtil.IsFolderIndexField(fields(index))) Then Continue For
            indexFieldNode = New ToolStripMenuItem(fields(index).Name, Nothing, AddressOf ContextMenuItem_Click, fields(index).Name)
            AddHandler indexFieldNode.MouseDown, AddressOf Me.MenuMouseDownHandler
            indexFieldNode.Tag = KfxLinkSourceType.KFX_REL_INDEXFIELD

            docIndexFieldsNode.DropDownItems.Add(indexFieldNode)
        Next index
    End Sub

    '''-------------------------------------------------------------------------------- 
    ''' <summary>
    ''' Builds the Folder Index Fields menu.
    ''' </summary> 
    ''' <remarks></remarks>
    '''-------------------------------------------------------------------------------- 
    Private Sub buildFolderIndexFieldsMenu()
        Dim fields As IndexFieldsAdapter
        Dim index As Integer
        Dim folderNode As System.Windows.Forms.ToolStripMenuItem
        Dim indexFieldNode As System.Windows.Forms.ToolStripMenuItem
        Dim folderIndexFieldsNode As System.Windows.Forms.ToolStripMenuItem
        Dim menuItemText As String
        Dim menuItemCollection As System.Windows.Forms.ToolStripItem()

        menuItemText = My.Resources.Resources.CONTEXT_MENU_FOLDER_FIELDS
        ' With no folder fields the whole folder branch is left out.
        If (Not Me.HasFolderIndexFields(Me._releaseSetupData.IndexFields)) Then Return
        folderIndexFieldsNode = New ToolStripMenuItem(menuItemText, Nothing, AddressOf ContextMenuItem_Click, menuItemText)
        Me.Items.Add(folderIndexFieldsNode)

        fields = Me._releaseSetupData.IndexFields
        For index = 1 To fields.Count
            ' If the index field is contained in a folder, then it is a folder index field.
            If Not (Galtarix.TAPCommon.TAPLib.GeneralUtil.IsFolderIndexField(fields(index))) Then Continue For

            ' Folder nodes are keyed by FolderClassName and only direct children are searched.
            ' Fields of the same folder class therefore share one folder node.
            menuItemCollection = folderIndexFieldsNode.DropDownItems.Find(fields(index).FolderClassName, False)
            ' Each folder node is added at most once, so the search finds zero or one match.
            System.Diagnostics.Debug.Assert((menuItemCollection.Length = 0) Or (menuItemCollection.Length = 1))
            
            If (menuItemCollection.Length = 0) Then
                ' Create a menu item for the folder.
                folderNode = New ToolStripMenuItem(fields(index).FolderClassName, Nothing, AddressOf ContextMenuItem_Click, fields(index).FolderClassName)
                folderIndexFieldsNode.DropDownItems.Add(folderNode)
            Else
                folderNode = CType(menuItemCollection(0), Windows.Forms.ToolStripMenuItem)
            End If

            ' Create a menu item for the index field in the folder.
            indexFieldNode = New ToolStripMenuItem(fields(index).FolderIndexFieldName, Nothing, AddressOf ContextMenuItem_Click, fields(index).Name)
            AddHandler indexFieldNode.MouseDown, AddressOf Me.MenuMouseDownHandler
            ' Uses the same Tag as document index fields. Only the Name tells them apart.
            indexFieldNode.Tag = KfxLinkSourceType.KFX_REL_INDEXFIELD
            folderNode.DropDownItems.Add(indexFieldNode)
        Next index
    End Sub

    '''-------------------------------------------------------------------------------- 
    ''' <summary>
    ''' Builds the Batch Fields menu.
    ''' </summary> 
    ''' <remarks></remarks>
    '''-------------------------------------------------------------------------------- 
    Private Sub buildBatchFieldsMenu()
        Dim batchFields As BatchFieldsAdapter
        Dim index As Integer
        Dim batchFieldsNode As System.Windows.Forms.ToolStripMenuItem
        Dim batchFieldNode As System.Windows.Forms.ToolStripMenuItem
        Dim menuItemText As String

        ' Add the batch fields node with a submenu.
        menuItemText = My.Resources.Resources.CONTEXT_MENU_BATCH_FIELDS
        ' With no batch fields the batch fields node is left out.
        If (Me._releaseSetupData.IBatchFieldsNet.Count = 0) Then Return

        batchFieldsNode = New ToolStripMenuItem(menuItemText, Nothing, AddressOf ContextMenuItem_Click, menuItemText)

        Me.Items.Add(batchFieldsNode)

        batchFields = Me._releaseSetupData.IBatchFieldsNet
        ' Also indexed from 1 to Count.
        For index = 1 To batchFields.Count
            ' Add each batch field to the submenu.
            batchFieldNode = New ToolStripMenuItem(batchFields(index).Name, Nothing, AddressOf ContextMenuItem_Click, batchFields(index).Name)
            AddHandler batchFieldNode.MouseDown, AddressOf Me.MenuMouseDownHandler
            batchFieldNode.Tag = KfxLinkSourceType.KFX_REL_BATCHFIELD
            batchFieldsNode.DropDownItems.Add(batchFieldNode)
        Next
    End Sub

    ''' <summary>
    ''' Returns whether any of the index fields is in a folder.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function HasFolderIndexFields(ByVal fields As IndexFieldsAdapter) As Boolean 
        ' Any stops at the first folder field. An empty collection gives False, so no folder node
        ' is built.
        Return fields.Cast(Of Galtarix.ReleaseLib.IIndexField).Any(Function(f) GeneralUtil.IsFolderIndexField(f))
    End Function
    ''' <summary>
    ''' Returns whether any of the index fields is not in a folder.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function HasDocumentIndexFields (ByVal fields As IndexFieldsAdapter) As Boolean 
        ' An empty collection gives False, so no document fields node is built.
        Return fields.Cast(Of Galtarix.ReleaseLib.IIndexField).Any(Function(f) Not GeneralUtil.IsFolderIndexField(f))
    End Function

    '''-------------------------------------------------------------------------------- 
    ''' <summary>
    ''' Purpose: Handles ToolStripMenuItem Click events and raises menuItemChosen
    ''' with the clicked item.
    ''' </summary>
    ''' <param name="sender">The object triggering the event.</param>
    ''' <param name="e">System.EventArgs provided by event.</param>
    ''' <remarks></remarks>
    '''-------------------------------------------------------------------------------- 
    Private Sub ContextMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim menuItem As ToolStripMenuItem

        ' Only ToolStripMenuItems are wired to this handler. Any other sender would throw an
        ' InvalidCastException here.
        menuItem = CType(sender, ToolStripMenuItem)
        ' A click with no mouse press on a leaf item comes from the keyboard. Mono closes the
        ' menu before it raises Click, so a click after the close is not kept for the next opening.
        If menuItem.Tag IsNot Nothing AndAlso Not _itemMouseDown AndAlso Me.Visible Then _itemClicked = True
        _itemMouseDown = False
        RaiseEvent menuItemChosen(menuItem)

    End Sub

    '''-------------------------------------------------------------------------------- 
    ''' <summary>
    ''' Purpose: Records that a menu item was clicked with the left mouse button.
    ''' </summary>
    ''' <param name="sender">The object triggering the event.</param>
    ''' <param name="e">System.Windows.Forms.MouseEventArgs provided by event.</param>
    ''' <remarks></remarks>
    '''-------------------------------------------------------------------------------- 
    Private Sub MenuMouseDownHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        _itemMouseDown = True
        ' Only the left button counts as a mouse pick.
        If e.Button = Windows.Forms.MouseButtons.Left Then _itemClicked = True
    End Sub

    '''-------------------------------------------------------------------------------- 
    ''' <summary>
    ''' Purpose: Handles the context menu's Closed event.
    ''' </summary>
    ''' <param name="sender">The object triggering the event.</param>
    ''' <param name="e">System.Windows.Forms.ToolStripDropDownClosedEventArgs provided by event.</param>
    ''' <remarks></remarks>
    '''-------------------------------------------------------------------------------- 
    Private Sub TAPLinksContextMenu_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles MyBase.Closed
        ' With no left press or keyboard pick recorded since the last close, the close counts as a cancel.
        If Not Me._itemClicked Then
            ' Menu closed due to cancellation
            RaiseEvent menuCancelled()
        End If

        ' Cleared after every close so the next opening starts unmarked.
        Me._itemClicked = False
        Me._itemMouseDown = False

    End Sub

#End Region
End Class
#End Region

#Region "Exception Classes"

'''-------------------------------------------------------------------------------- 
''' <summary>
''' Purpose: Exception for login failures. Extends TAPLibException, but adds a 
''' LoginFailureType member to indicate the cause of the failure.
''' </summary> 
''' <remarks></remarks>
'''-------------------------------------------------------------------------------- 
<Serializable()> _
Friend Class LoginException
    Inherits TAPLibException

    ''' <summary>
    ''' Only the two constructors that take a failure type set this. All the others leave the enum's
    ''' default value.
    ''' </summary>
    Private _failureType As Constants.LoginFailureType
#Region "Constructors"

    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub 'New
    ''' <summary>
    ''' The offending item name and ID are passed on unchanged to TAPLibException.
    ''' </summary>
    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub 'New
    Public Sub New(ByVal strMessage As String, ByVal innerException As System.Exception)
        MyBase.New(strMessage, innerException)
    End Sub 'New
    Public Sub New(ByVal strMessage As String, ByVal innerException As System.Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub 'New

    ''' <summary>
    ''' Used with serialization.
    ''' </summary>
    ''' <param name="info"></param>
    ''' <param name="context"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' Required so the Serializable exception can be rebuilt on deserialization.
        MyBase.New(info, context)
    End Sub

    Public Sub New(ByVal message As String, ByVal failure As Constants.LoginFailureType)
        MyBase.New(message)

        Me._failureType = failure
    End Sub

    Public Sub New(ByVal message As String, ByVal failure As Constants.LoginFailureType, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(message, offendingItemName, offendingItemID)

        Me._failureType = failure
    End Sub
#End Region

#Region "Properties, public"
    ''' <summary>
    ''' Has no access modifier, so it is Public by the language default. It is read-only, so the
    ''' failure type is fixed at construction.
    ''' </summary>
    ReadOnly Property FailureType() As Constants.LoginFailureType
        Get
            Return Me._failureType
        End Get
    End Property
#End Region

End Class

''' <summary>
''' Class to represent a failed attempt to find a document name in Documentum.
''' </summary> 
<Serializable()> _
Friend Class DocumentNameNotFoundException
    Inherits TAPLibException

#Region "Constructors"

    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub 'New
    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub 'New
    Public Sub New(ByVal strMessage As String, ByVal innerException As System.Exception)
        MyBase.New(strMessage, innerException)
    End Sub 'New
    Public Sub New(ByVal strMessage As String, ByVal innerException As System.Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub 'New

    ''' <summary>
    ''' Used with serialization.
    ''' </summary>
    ''' <param name="info"></param>
    ''' <param name="context"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

#End Region


End Class
''' <summary>
''' Class to represent a failed attempt to find a folder name in Documentum.
''' </summary> 
<Serializable()> _
Friend Class FolderNameNotFoundException
    Inherits TAPLibException

#Region "Constructors"

    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub 'New
    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub 'New
    Public Sub New(ByVal strMessage As String, ByVal innerException As System.Exception)
        MyBase.New(strMessage, innerException)
    End Sub 'New
    Public Sub New(ByVal strMessage As String, ByVal innerException As System.Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub 'New

    ''' <summary>
    ''' Used with serialization.
    ''' </summary>
    ''' <param name="info"></param>
    ''' <param name="context"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

#End Region


End Class

''' <summary>
''' Has the same constructor set as the other export exceptions and adds no members.
''' </summary>
<Serializable()> _
Friend Class NothingToReleaseException
    Inherits TAPLibException
#Region "Constructors"

    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub 'New
    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub 'New
    Public Sub New(ByVal strMessage As String, ByVal innerException As System.Exception)
        MyBase.New(strMessage, innerException)
    End Sub 'New
    Public Sub New(ByVal strMessage As String, ByVal innerException As System.Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
#End Region

End Class

''' <summary>
''' Is Public, unlike the Friend exceptions above, so code outside this assembly can catch it by
''' type.
''' </summary>
Public Class WorkFlowException
    Inherits TAPLibException

    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub 'New

    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub 'New

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException)
    End Sub 'New

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub 'New

    ''' <summary>
    ''' Only TAPLibException's state is restored here. This class has no fields of its own.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub 'New

End Class ' WorkFlowException

#End Region
