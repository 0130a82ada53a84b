Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.ReleaseLib

''' <summary>
''' Context menu of link sources: document index fields, folder index fields grouped by folder
''' class, batch fields and capture values (batch variables). It raises menuItemChosen for a clicked
''' item, or menuCancelled when the menu closes without a left-click or keyboard pick on a leaf item.
''' </summary>
Public Class LinksContextMenu : Inherits ContextMenuStrip

  Private _releaseSetupData As IReleaseSetupDataNet
  Private _itemClicked As Boolean
  Private _itemMouseDown As Boolean
  Private _customMenuCaption() As String

  Public Delegate Sub menuItemChosenEventHandler(ByVal menuItem As ToolStripMenuItem)
  Public Event menuItemChosen As menuItemChosenEventHandler
  Public Delegate Sub menuCancelledEventHandler()
  Public Event menuCancelled As menuCancelledEventHandler

  Public Sub New(ByVal container As ComponentModel.IContainer)
    MyBase.new(container)
  End Sub


  Public Property SetupData() As IReleaseSetupDataNet
    Get
      Return _releaseSetupData
    End Get
    Set(ByVal Value As IReleaseSetupDataNet)
      _releaseSetupData = Value
      ' Assigning Nothing leaves the current items in place. BuildMenu adds to Items without
      ' clearing them first, so they are cleared here.
      If Not _releaseSetupData Is Nothing Then
        Me.Items.Clear()
        BuildMenu()
      End If
    End Set
  End Property

  ''' <summary>
  ''' The groups appear in this order. The document, folder and batch groups are skipped when empty,
  ''' but the capture values group is always added.
  ''' </summary>
  Private Sub BuildMenu()

    BuildDocIndexFieldsMenu()
    BuildFolderIndexFieldsMenu()
    BuildBatchFieldsMenu()
    BuildAscentValuesMenu()

  End Sub

  ''' <summary>
  ''' The root item is added even when BatchVariableNames is empty, so this group can have no
  ''' children.
  ''' </summary>
  Private Sub BuildAscentValuesMenu()

    Dim rootMenuItem As New ToolStripMenuItem()
    Dim itemCaption, itemName As String
    itemCaption = My.Resources.CaptureValues
    ' The name of the generic root menu item is identical to its caption
    itemName = itemCaption
    rootMenuItem = New ToolStripMenuItem(itemCaption, Nothing, AddressOf Me.ContextMenuItem_Click, itemName)
    Me.Items.Add(rootMenuItem)

    For Each name As String In _releaseSetupData.BatchVariableNames()
      itemCaption = name
      itemName = itemCaption
      Dim newMenuItem As New ToolStripMenuItem(itemCaption, Nothing, AddressOf Me.ContextMenuItem_Click, itemName)
      ' Only leaf items get the MouseDown handler. A left press on one sets _itemClicked before
      ' Closed runs, which keeps menuCancelled from being raised.
      AddHandler newMenuItem.MouseDown, AddressOf Me.MenuMouseDownHandler
      ' Tag holds the link source type and Name holds the source name. Root and folder class items
      ' have no Tag, which lets listeners tell them apart.
      newMenuItem.Tag = KfxLinkSourceType.KFX_REL_VARIABLE
      rootMenuItem.DropDownItems.Add(newMenuItem)
    Next name

  End Sub

  'Builds the Document Index FIelds menu
  Private Sub BuildDocIndexFieldsMenu()

    Dim itemCaption, itemName As String

    itemCaption = My.Resources.DocumentIndexFields

    'Exit if there are no document index fields
    If Not HasDocumentIndexFields(_releaseSetupData.IndexFields) Then
      Exit Sub
    End If

    Dim rootMenuItem As New ToolStripMenuItem()

    ' The name of the generic root menu item is identical to its caption
    itemName = itemCaption
    rootMenuItem = New ToolStripMenuItem(itemCaption, Nothing, AddressOf Me.ContextMenuItem_Click, itemName)
    Me.Items.Add(rootMenuItem)

    'For each index field, filter out non-document index fields and add to dropdown menus under document root menu item
    With _releaseSetupData.IndexFields
      ' IndexFields is indexed from 1.
      For i As Integer = 1 To .Count
        If Not GeneralUtil.IsFolderIndexField(.Item(i)) Then
          itemCaption = .Item(i).Name
          ' The name of the generic index menu item is identical to its caption
          itemName = itemCaption
          Dim newMenuItem As New ToolStripMenuItem(itemCaption, Nothing, AddressOf Me.ContextMenuItem_Click, itemName)
          AddHandler newMenuItem.MouseDown, AddressOf Me.MenuMouseDownHandler
          newMenuItem.Tag = KfxLinkSourceType.KFX_REL_INDEXFIELD
          rootMenuItem.DropDownItems.Add(newMenuItem)
        End If
      Next
    End With

  End Sub

  'Builds the Folder Index Fields menu
  Private Sub BuildFolderIndexFieldsMenu()

    Dim itemCaption, itemName As String
    itemCaption = My.Resources.FolderIndexFields

    'Exit if there are no folder index fields
    If Not HasFolderIndexFields(_releaseSetupData.IndexFields) Then
      Exit Sub
    End If

    Dim rootMenuItem As New ToolStripMenuItem()
    ' The name of the generic root menu item is identical to its caption
    itemName = itemCaption
    rootMenuItem = New ToolStripMenuItem(itemCaption, Nothing, AddressOf Me.ContextMenuItem_Click, itemName)
    Me.Items.Add(rootMenuItem)

    Dim existingSubMenuItems As ToolStripItem()

    With _releaseSetupData.IndexFields
      'For each index field, filter out non-folder index fields and then
      'add to dropdown menus under folder root menu item
      For i As Integer = 1 To .Count

        If GeneralUtil.IsFolderIndexField(.Item(i)) Then
          'For folder index fields, there's an extra level of indirection for each
          'folder class. So, first, build a list of all items under the "Folder Index Fields" menu item
          'and see if this folder class item has been added yet. If it has, just hook on to that sub-menu.
          'If it hasn't, create it first and hook it up.
          Dim newSubMenuItem As ToolStripMenuItem

          ' Find matches by Name among the root's direct children only. Each folder class item is
          ' therefore created once and reused, so fields A.x, A.y and B.z give class items A (x,
          ' y) and B (z).
          existingSubMenuItems = rootMenuItem.DropDownItems.Find(.Item(i).FolderClassName, False)
          If existingSubMenuItems.Length = 0 Then
            newSubMenuItem = New ToolStripMenuItem(.Item(i).FolderClassName, Nothing, AddressOf Me.ContextMenuItem_Click, .Item(i).FolderClassName)
            rootMenuItem.DropDownItems.Add(newSubMenuItem)
          Else
            newSubMenuItem = CType(existingSubMenuItems(0), ToolStripMenuItem)
          End If

          itemCaption = .Item(i).FolderIndexFieldName
          ' The name of the generic index menu item is identical to its caption
          itemName = itemCaption
          ' The Name is the full index field Name, not the caption. Listeners reading Name get the
          ' full field name.
          Dim newMenuItem As New ToolStripMenuItem(itemCaption, Nothing, AddressOf Me.ContextMenuItem_Click, .Item(i).Name)
          AddHandler newMenuItem.MouseDown, AddressOf Me.MenuMouseDownHandler
          newMenuItem.Tag = KfxLinkSourceType.KFX_REL_INDEXFIELD
          newSubMenuItem.DropDownItems.Add(newMenuItem)
        End If

      Next
    End With

  End Sub

  'Builds the Batch FIelds menu
  Private Sub BuildBatchFieldsMenu()

    Dim itemCaption, itemName As String
    itemCaption = My.Resources.BatchFields

    'Exit if no batch fields are present
    If _releaseSetupData.IBatchFieldsNet.Count = 0 Then
      Exit Sub
    End If

    Dim rootMenuItem As New ToolStripMenuItem()

    ' The name of the generic root menu item is identical to its caption
    itemName = itemCaption
    rootMenuItem = New ToolStripMenuItem(itemCaption, Nothing, AddressOf Me.ContextMenuItem_Click, itemName)
    Me.Items.Add(rootMenuItem)

    'For each batch field, add to dropdown menus under batch field root menu item
    With _releaseSetupData.IBatchFieldsNet
      ' IBatchFieldsNet is indexed from 1.
      For i As Integer = 1 To .Count
        itemCaption = .Item(i).Name
        ' The name of the generic index menu item is identical to its caption
        itemName = itemCaption
        Dim newMenuItem As New ToolStripMenuItem(itemCaption, Nothing, AddressOf Me.ContextMenuItem_Click, itemName)
        AddHandler newMenuItem.MouseDown, AddressOf Me.MenuMouseDownHandler
        newMenuItem.Tag = KfxLinkSourceType.KFX_REL_BATCHFIELD
        rootMenuItem.DropDownItems.Add(newMenuItem)
      Next
    End With

  End Sub

  Private Function HasFolderIndexFields(ByVal fields As Galtarix.TAPCommon.TAPLib.IndexFieldsAdapter) As Boolean
    Return fields.Any(Function(f) GeneralUtil.IsFolderIndexField(f))
  End Function

  Private Function HasDocumentIndexFields(ByVal fields As Galtarix.TAPCommon.TAPLib.IndexFieldsAdapter) As Boolean
    Return fields.Any(Function(f) Not GeneralUtil.IsFolderIndexField(f))
  End Function

  Private Sub ContextMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Dim clickedItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

    ' A click with no mouse press on a pickable item comes from the keyboard. Mono closes the
    ' menu before it raises Click, so a click after the close is not kept for the next opening.
    If clickedItem.Tag IsNot Nothing AndAlso Not _itemMouseDown AndAlso Me.Visible Then
      _itemClicked = True
    End If
    _itemMouseDown = False

    ' Root and folder class items also use this handler, so the event can carry an item with no
    ' Tag.
    RaiseEvent menuItemChosen(clickedItem)
  End Sub

  Private Sub MenuMouseDownHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    _itemMouseDown = True
    ' Only the left button sets the flag.
    If e.Button = System.Windows.Forms.MouseButtons.Left Then
      ' This is a left-click. Set the flag saying the item was clicked.
      ' This helps avoid the situation of having both a clicked and a cancelled event.
      _itemClicked = True
    End If
  End Sub

  ''' <summary>
  ''' Closed runs after MouseDown. The flag is cleared here so the next opening starts unset.
  ''' </summary>
  Private Sub TAPLinksContextMenu_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles MyBase.Closed
    ' This function handles the closed event of the context menu. If the menu is being closed, then either an item has been clicked
    ' (handled elsewhere) or there is no selection.
    If _itemClicked = False Then
      ' No menu item was clicked. Raise the menuCancelled event.
      RaiseEvent menuCancelled()
    End If
    ' Regardless, make sure the flags are set correctly
    _itemClicked = False
    _itemMouseDown = False
  End Sub

End Class
