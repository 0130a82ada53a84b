' Builds a context menu of link sources from release setup data and reports which item the user
' picks. Assigning SetupData builds the menu once, top to bottom: custom leading items and a
' separator, document index fields, folder index fields grouped by folder class, batch fields,
' capture values with batch variables beneath, a text constant item, then a separator and custom
' trailing items. Every item click raises menuItemChosen. A pair of mouse-down and click flags
' decides whether closing the menu also raises menuCancelled. Custom item lists must be set before
' SetupData, or after ClearItems, because the build runs only while no menu is loaded.
Imports System.ComponentModel
Imports System.Linq
Imports System.Windows.Forms

Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib

Public Class LinksContextMenu
    Inherits System.Windows.Forms.ContextMenuStrip

    'global level variables
    Private _releaseSetupData As IReleaseSetupDataNet
    ''' <summary>
    ''' Set when a left-button press or a keyboard pick lands on a tagged item during the current
    ''' opening; it is read and cleared when the menu closes.
    ''' </summary>
    Private _itemClicked As Boolean
    ''' <summary>
    ''' Set by a mouse press on a tagged item so that the following Click is not taken for a
    ''' keyboard pick; each Click and each close clears it.
    ''' </summary>
    Private _itemMouseDown As Boolean

    Private _customMenuCaption() As String

    'Variables for custom menuitems
    Private listPreviousItemName As List(Of String) = New List(Of String)
    Private listPostItemName As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Guards BuildMenu so that a second SetupData assignment does not add duplicate items; only
    ''' ClearItems resets it.
    ''' </summary>
    Private isLoaded As Boolean = False

    ''' <summary>
    ''' Raised for every item click, including category headers that only own a submenu, so handlers
    ''' must tell leaf items apart themselves.
    ''' </summary>
    Public Event menuItemChosen(ByVal menuItem As ToolStripMenuItem)

    ''' <summary>
    ''' Raised on close when no pickable item was chosen with the left button or the keyboard.
    ''' </summary>
    Public Event menuCancelled()

    ''' <summary>
    ''' The menu is added to the given component container, so it is disposed along with it.
    ''' </summary>
    Public Sub New(ByVal container As IContainer)
        MyBase.New(container)
    End Sub

    ''' <summary>
    ''' Holds fields, types and other information.
    ''' </summary>
    ''' <value>Release setup data</value>
    ''' <remarks></remarks>
    Public Property SetupData() As IReleaseSetupDataNet
        Get
            Return _releaseSetupData
        End Get
        Set(ByVal value As IReleaseSetupDataNet)
            _releaseSetupData = value
            ' Assigning Nothing only stores the value; a non-null value builds the menu, but only
            ' when none is loaded yet.
            If _releaseSetupData IsNot Nothing Then
                BuildMenu()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Build the menu.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BuildMenu()
        If isLoaded Then
            Exit Sub
        End If

        ' Layout is suspended so that the items added by the builders below are laid out once, at
        ' ResumeLayout.
        Me.SuspendLayout()
        ' The call order here is the top-to-bottom order of the finished menu.
        BuildPreviousItems()
        BuildDocIndexFieldsMenu()
        BuildFolderIndexFieldsMenu()
        BuildBatchFieldsMenu()
        BuildAscentValuesMenu()
        BuildTextConstantMenu()
        BuildPostItems()

        isLoaded = True
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Build the Ascent values.
    ''' Capture Values
    '''   Batch Variables
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BuildAscentValuesMenu()

        ' Capture Values
        Dim MenuItemParent As ToolStripMenuItem = New ToolStripMenuItem
        Dim name As String = My.Resources.CaptureValues

        ' The capture values header is added even when there are no batch variables. It has no Tag
        ' and no MouseDown handler, so clicking it never counts as a pick.
        MenuItemParent =
            New ToolStripMenuItem _
            (name, Nothing, New EventHandler(AddressOf ContextMenuItem_Click), name)

        Items.Add(MenuItemParent)

        ' Batch Variable
        Dim MenuItem As ToolStripMenuItem
        Dim subItemList As New List(Of ToolStripMenuItem)
        Dim hasChildren As Boolean = False

        ' The loop reuses the local name as its variable, so each batch variable name becomes both
        ' the text and the Name of its item.
        For Each name In _releaseSetupData.BatchVariableNames
            MenuItem = New ToolStripMenuItem _
                (name, Nothing, New EventHandler(AddressOf ContextMenuItem_Click), name)
            AddHandler MenuItem.MouseDown, AddressOf MenuMouseDownHandler
            ' A non-null Tag is what ContextMenuItem_Click treats as a pickable item, and the
            ' MouseDown handler is attached only to such items.
            MenuItem.Tag = KfxLinkSourceType.KFX_REL_VARIABLE
            subItemList.Add(MenuItem)
            hasChildren = True
        Next

        If hasChildren Then
            MenuItemParent.DropDownItems.AddRange(subItemList.ToArray)
        End If
    End Sub

    ''' <summary>
    ''' Document Index Fields
    ''' subfields
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BuildDocIndexFieldsMenu()
        Dim name As String = My.Resources.DocumentIndexFields

        ' The header is skipped entirely when the collection is empty or every index field is a
        ' folder index field.
        If Not HasDocumentIndexFields(_releaseSetupData.IndexFields) Then
            Exit Sub
        End If

        Dim MenuItem As ToolStripMenuItem
        Dim MenuItemParent As ToolStripMenuItem = New ToolStripMenuItem _
                (name, Nothing, New EventHandler(AddressOf ContextMenuItem_Click), name)

        Items.Add(MenuItemParent)

        Dim subItemList As New List(Of ToolStripMenuItem)

        Dim hasChildren As Boolean = False

        With _releaseSetupData.IndexFields
            ' The index field collection is read with one-based indexes, from 1 to Count.
            For i As Integer = 1 To .Count
                If Not GeneralUtil.IsFolderIndexField(.Item(i)) Then
                    MenuItem = New _
                    ToolStripMenuItem _
                    (.Item(i).Name, Nothing, New EventHandler(AddressOf ContextMenuItem_Click), .Item(i).Name)
                    AddHandler MenuItem.MouseDown, AddressOf MenuMouseDownHandler
                    MenuItem.Tag = KfxLinkSourceType.KFX_REL_INDEXFIELD
                    subItemList.Add(MenuItem)
                    hasChildren = True
                End If
            Next
        End With

        If hasChildren Then
            MenuItemParent.DropDownItems.AddRange(subItemList.ToArray)
        End If
    End Sub

    ''' <summary>
    ''' Build Folder Index Fields Menu
    ''' folderindexfields
    '''    subfields
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BuildFolderIndexFieldsMenu()

        Dim MenuItemParent As ToolStripMenuItem = Nothing
        Dim name As String = My.Resources.FolderIndexFields
        ' Maps each folder class name to the items for its fields, so fields of one class end up
        ' under a single submenu whatever order they arrive in.
        Dim folderMenus = New Dictionary(Of String, List(Of ToolStripMenuItem))

        ' Build the menu
        If Not HasFolderIndexFields(_releaseSetupData.IndexFields) Then
            Exit Sub
        End If

        MenuItemParent =
            New ToolStripMenuItem _
                (name, Nothing, New EventHandler(AddressOf ContextMenuItem_Click), name)

        Items.Add(MenuItemParent)

        Dim firstLevelSubItemList As New List(Of ToolStripMenuItem)
        Dim menu As ToolStripMenuItem
        Dim hasChildren As Boolean = False

        ' Add the folder index fields for all folder classes
        Dim key As String
        Dim found() As ToolStripItem

        With _releaseSetupData.IndexFields
            For i As Integer = 1 To .Count
                If GeneralUtil.IsFolderIndexField(.Item(i)) Then

                    ' For fields Num and Date of class Invoice and Id of class Customer, the map
                    ' ends as Invoice -> [Num, Date] and Customer -> [Id].
                    If folderMenus.ContainsKey(.Item(i).FolderClassName) Then
                        firstLevelSubItemList = folderMenus(.Item(i).FolderClassName)
                    Else
                        firstLevelSubItemList = New List(Of ToolStripMenuItem)
                        folderMenus.Add(.Item(i).FolderClassName, firstLevelSubItemList)
                    End If

                    ' The item shows the folder index field name but is named after the full index
                    ' field name, and the item's Name is what a pick reports.
                    menu = New _
                    ToolStripMenuItem _
                    (.Item(i).FolderIndexFieldName, Nothing, New EventHandler(AddressOf ContextMenuItem_Click), .Item(i).Name)
                    AddHandler menu.MouseDown, AddressOf MenuMouseDownHandler
                    menu.Tag = KfxLinkSourceType.KFX_REL_INDEXFIELD
                    firstLevelSubItemList.Add(menu)
                    hasChildren = True
                End If
            Next
        End With

        If hasChildren Then
            Dim firstLevelMenuItem As ToolStripMenuItem = Nothing
            For Each key In folderMenus.Keys
                ' Find searches only the direct children of the header, by item Name, so an
                ' existing class submenu is reused rather than duplicated.
                found = MenuItemParent.DropDownItems.Find(key, False)
                If found.Length = 0 Then
                    firstLevelMenuItem = New ToolStripMenuItem _
                        (key, Nothing, New EventHandler(AddressOf ContextMenuItem_Click), key)
                    MenuItemParent.DropDownItems.Add(firstLevelMenuItem)
                Else
                    firstLevelMenuItem = CType(found(0), ToolStripMenuItem)
                End If
                ' Each class submenu receives its fields in the order they appear in the index
                ' field collection.
                firstLevelMenuItem.DropDownItems.AddRange(folderMenus(key).ToArray)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Build the batch field menu.
    ''' batchfields
    '''    subfields
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BuildBatchFieldsMenu()

        Dim name As String = My.Resources.BatchFields

        ' The batch fields header is added only when at least one batch field exists, so
        ' hasChildren is always true once past this check.
        If _releaseSetupData.IBatchFieldsNet.Count = 0 Then
            Exit Sub
        End If

        Dim MenuItem As ToolStripMenuItem
        Dim MenuItemParent As ToolStripMenuItem = New ToolStripMenuItem _
                (name, Nothing, New EventHandler(AddressOf ContextMenuItem_Click), name)

        Items.Add(MenuItemParent)

        Dim subItemList As New List(Of ToolStripMenuItem)

        Dim hasChildren As Boolean = False

        With _releaseSetupData.IBatchFieldsNet
            For i As Integer = 1 To .Count
                MenuItem = New _
                ToolStripMenuItem _
                (.Item(i).Name, Nothing, New EventHandler(AddressOf ContextMenuItem_Click), .Item(i).Name)
                AddHandler MenuItem.MouseDown, AddressOf MenuMouseDownHandler
                MenuItem.Tag = KfxLinkSourceType.KFX_REL_BATCHFIELD
                subItemList.Add(MenuItem)
                hasChildren = True
            Next
        End With

        If hasChildren Then
            MenuItemParent.DropDownItems.AddRange(subItemList.ToArray)
        End If
    End Sub

    ''' <summary>
    ''' Build the text constant menu item.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BuildTextConstantMenu()

        Dim MenuItemParent As ToolStripMenuItem = New ToolStripMenuItem
        Dim name As String = My.Resources.TextConstants

        MenuItemParent =
            New ToolStripMenuItem _
            (name, Nothing, New EventHandler(AddressOf ContextMenuItem_Click), name)
        ' Unlike the category headers, the text constant item is pickable itself: it is tagged, it
        ' listens for mouse presses, and as a top-level item it has no owner item.
        AddHandler MenuItemParent.MouseDown, AddressOf MenuMouseDownHandler
        MenuItemParent.Tag = KfxLinkSourceType.KFX_REL_TEXTCONSTANT
        Items.Add(MenuItemParent)
    End Sub

    ''' <summary>
    ''' Try to find a folder index field in the collection.
    ''' </summary>
    ''' <param name="fields">The collection.</param>
    ''' <returns>True if found.</returns>
    ''' <remarks></remarks>
    Private Function HasFolderIndexFields(ByVal fields As IndexFieldsAdapter) As Boolean
        ' Any enumerates the adapter, and an empty collection yields False, so no folder header is
        ' built.
        Return fields.Any(Function(f) GeneralUtil.IsFolderIndexField(f))
    End Function

    ''' <summary>
    ''' Try to find a document index field in the collection.
    ''' </summary>
    ''' <param name="fields">The collection.</param>
    ''' <returns>True if found.</returns>
    ''' <remarks></remarks>
    Private Function HasDocumentIndexFields(ByVal fields As IndexFieldsAdapter) As Boolean
        Return fields.Any(Function(f) Not GeneralUtil.IsFolderIndexField(f))
    End Function

    ''' <summary>
    ''' Handle the menu item click event.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContextMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Every item built in this class routes its Click here, so sender is always a
        ' ToolStripMenuItem.
        Dim menuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

        ' A click with no mouse press on a pickable item comes from the keyboard. Mono closes the
        ' menu before it raises Click, so a click after the close is not kept for the next opening.
        If menuItem.Tag IsNot Nothing AndAlso Not _itemMouseDown AndAlso Me.Visible Then
            _itemClicked = True
        End If
        ' Clearing the press flag lets a later keyboard pick in the same opening be recognised.
        _itemMouseDown = False

        ' The event is also raised for headers and untagged items; only the flags above decide
        ' whether the close counts as cancelled.
        RaiseEvent menuItemChosen(menuItem)
    End Sub

    ''' <summary>
    ''' Handle the menu item mouse down event.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MenuMouseDownHandler(ByVal sender As Object, ByVal e As MouseEventArgs)
        _itemMouseDown = True
        ' A right-button press sets only the press flag. If a Click follows, it still raises
        ' menuItemChosen, but it does not mark a pick, so the close then raises menuCancelled.
        If e.Button = MouseButtons.Left Then
            _itemClicked = True
        End If
    End Sub

    ''' <summary>
    ''' Handle the menu item closed event.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TAPLinksContextMenu_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles Me.Closed
        ' menuCancelled fires when the menu closes without a left-button press or keyboard pick on a
        ' pickable item. The flags are reset so each opening starts fresh.
        If Not _itemClicked Then
            RaiseEvent menuCancelled()
        End If
        _itemClicked = False
        _itemMouseDown = False
    End Sub

    ' Build Custom Previous Items
    Private Sub BuildPreviousItems()
        Dim MenuItemParentList As List(Of ToolStripMenuItem) = New List(Of ToolStripMenuItem)
        Dim hasChildren As Boolean = False
        ' Each custom name becomes a top-level item whose text and Name are the same string,
        ' tagged as an undefined link so that choosing it counts as a pick.
        For Each itemname As String In listPreviousItemName
            Dim MenuItemParent As New ToolStripMenuItem
            Dim name As String = itemname
            MenuItemParent =
                 New ToolStripMenuItem _
                 (name, Nothing, New EventHandler(AddressOf ContextMenuItem_Click), name)
            AddHandler MenuItemParent.MouseDown, AddressOf MenuMouseDownHandler
            MenuItemParent.Tag = KfxLinkSourceType.KFX_REL_UNDEFINED_LINK
            hasChildren = True
            MenuItemParentList.Add(MenuItemParent)
        Next

        ' The separator follows the custom leading items only when there is at least one.
        If hasChildren Then

            Me.Items.AddRange(MenuItemParentList.ToArray)
            Dim ToolStripSeparator As New ToolStripSeparator
            Me.Items.Add(ToolStripSeparator)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the caller's list itself, and it takes effect only at the next build, that is, the
    ''' next SetupData assignment while no menu is loaded.
    ''' </summary>
    Public Sub SetPreviousItems(listItemName As List(Of String))
        listPreviousItemName = listItemName
    End Sub


    ' Build Custom Post Items
    Private Sub BuildPostItems()
        Dim MenuItemParentList As List(Of ToolStripMenuItem) = New List(Of ToolStripMenuItem)
        Dim hasChildren As Boolean = False
        ' Here the separator comes before the trailing items, again only when the list is not
        ' empty.
        If listPostItemName.Count > 0 Then
            Dim ToolStripSeparator As New ToolStripSeparator
            Me.Items.Add(ToolStripSeparator)
        End If
        For Each itemname As String In listPostItemName
            Dim MenuItemParent As New ToolStripMenuItem
            Dim name As String = itemname
            MenuItemParent =
                 New ToolStripMenuItem _
                 (name, Nothing, New EventHandler(AddressOf ContextMenuItem_Click), name)
            AddHandler MenuItemParent.MouseDown, AddressOf MenuMouseDownHandler
            MenuItemParent.Tag = KfxLinkSourceType.KFX_REL_UNDEFINED_LINK
            MenuItemParentList.Add(MenuItemParent)
            hasChildren = True
        Next
        If hasChildren Then
            Me.Items.AddRange(MenuItemParentList.ToArray)
        End If
    End Sub

    ''' <summary>
    ''' Same rules as SetPreviousItems: the list is kept by reference and read at the next build.
    ''' </summary>
    Public Sub SetPostItems(listItemName As List(Of String))
        listPostItemName = listItemName

    End Sub

    ''' <summary>
    ''' Empties the menu and both custom lists and allows the next SetupData assignment to rebuild;
    ''' the custom lists must be set again after this call.
    ''' </summary>
    Public Sub ClearItems()
        Me.Items.Clear()
        ' Because the lists are held by reference, these calls also empty the very lists the
        ' caller passed to SetPreviousItems and SetPostItems.
        listPreviousItemName.Clear()
        listPostItemName.Clear()
        isLoaded = False
    End Sub

End Class
