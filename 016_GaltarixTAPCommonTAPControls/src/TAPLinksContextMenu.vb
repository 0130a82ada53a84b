' A context menu that lists the sources a link can be filled from: document, table and folder
' index fields, batch fields, batch variables, a text constant and caller-supplied custom entries.
' Init must be called first with the TAPLinks object, because every Build and Load method reads
' its setup data. LoadFullMenu then creates the top-level category entries and fills their
' submenus once. Each selectable leaf carries a KfxLinkSourceType in its Tag and shares one click
' handler and one mouse-down handler, while category headers have no Tag. Clicks raise
' menuItemChosen, and the Closed handler reads the two flags set by those handlers to decide
' whether to raise menuCancelled.
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.ReleaseLib
Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>
''' The class that implements the user interface that provides access to what will
''' be put into the custom field/formfield link/label.
''' </summary>
Public Class TAPLinksContextMenu
    Inherits System.Windows.Forms.ContextMenuStrip

    ''' <summary>
    ''' Holds the setup data and custom item list. Init sets it and every Build and Load method
    ''' reads it, so it must be set before LoadFullMenu runs.
    ''' </summary>
    Private _tapLinks As TAPLinks
    ''' <summary>
    ''' True once a selectable entry has been picked during the current opening. The Closed handler
    ''' reads it to decide whether the close counts as a cancel.
    ''' </summary>
    Private _itemClicked As Boolean
    ''' <summary>
    ''' Set by a mouse press on a leaf entry so the click handler can tell a mouse pick from a
    ''' keyboard pick. It is cleared after each click and on close.
    ''' </summary>
    Private _itemMouseDown As Boolean
    ''' <summary>
    ''' Raised for every clicked entry, including category headers whose Tag is Nothing, so
    ''' listeners receive the item and can read its Tag and Name.
    ''' </summary>
    Event menuItemChosen(ByVal menuItem As System.Windows.Forms.ToolStripMenuItem)
    Event menuCancelled()
    ''' <summary>
    ''' Guards LoadFullMenu so the menu is built only once. Without it, a second call would add a
    ''' second set of top-level entries.
    ''' </summary>
    Private bLoaded As Boolean = False
    ''' <summary>
    ''' Top-level category entries used as parents by the Load methods. Each stays Nothing when its
    ''' Build method finds nothing to show for that category.
    ''' </summary>
    Dim customMenuItem As ToolStripMenuItem
    Dim ascentMenuItem As ToolStripMenuItem = Nothing
    Dim docMenuItem As ToolStripMenuItem = Nothing
    Dim tabMenuItem As ToolStripMenuItem
    Dim folderMenuItem As ToolStripMenuItem = Nothing
    Dim batchMenuItem As ToolStripMenuItem = Nothing

    ''' <summary>
    ''' Instantiate the control.
    ''' </summary>
    ''' <param name="container"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal container As IContainer)
        MyBase.New(container)
    End Sub


    ''' <summary>
    ''' Instantiate the control.  Normally, the control are created by the designer.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New
    End Sub


    ''' <summary>
    ''' Initializes the Menu.
    ''' </summary>
    ''' <param name="tapLinks"></param>
    ''' <remarks></remarks>
    Sub Init(ByVal tapLinks As TAPLinks)
        _tapLinks = tapLinks
    End Sub


    ''' <summary>
    ''' Builds and loads the complete menu at once.
    ''' </summary>
    ''' <remarks>This is used when a full menu is needed as it may not be able to load each submenu on-the-fly.</remarks>
    Private Sub BuildMenu()
        ' Layout is suspended while items are added so the strip lays out once. The call order
        ' here fixes the top-level order: document, table, folder, batch, capture values, text
        ' constant, custom.
        Me.SuspendLayout()
        BuildDocIndexFieldsMenu()
        BuildTableIndexFieldsMenu()
        BuildFolderIndexFieldsMenu()
        BuildBatchFieldsMenu()
        BuildAscentValuesMenu()
        BuildTextConstantMenu()
        BuildCustomMenu()
        Me.ResumeLayout()
    End Sub

    Public Sub LoadFullMenu()
        If bLoaded Then Exit Sub
        ' Headers must exist before the Load methods run, because those methods add submenus to
        ' the headers and skip categories whose header is Nothing.
        BuildMenu()
        Me.SuspendLayout()
        LoadDocIndexFieldsMenu()
        LoadTableIndexFieldsMenu()
        LoadFolderIndexFieldsMenu()
        LoadBatchFieldsMenu()
        LoadAscentValuesMenu()
        LoadCustomMenu()
        bLoaded = True
        Me.ResumeLayout()
    End Sub

    Private Sub BuildTextConstantMenu()
        'Allow adding a customized text constant for link
        Dim newMenuItemText As String
        Dim newMenuItem As New ToolStripMenuItem
        newMenuItemText = My.Resources.TextConstants
        ' The last argument sets the item's Name to its caption, which is what DropDownItems.Find
        ' matches. This entry has no submenu; it is a leaf tagged as a constant in its own right.
        newMenuItem = New ToolStripMenuItem(newMenuItemText, Nothing, AddressOf ContextMenuItem_Click, newMenuItemText)
        AddHandler newMenuItem.MouseDown, AddressOf MenuMouseDownHandler
        newMenuItem.Tag = KfxLinkSourceType.KFX_LNSRC_CONSTANT
        Me.Items.Add(newMenuItem)
    End Sub

    Private Sub BuildCustomMenu()
        ' No header is added when the custom list is missing or empty, so LoadCustomMenu later
        ' exits on the Nothing check.
        If _tapLinks.CustomMenuItems Is Nothing Then Exit Sub
        If _tapLinks.CustomMenuItems.Length = 0 Then Exit Sub
        Dim newMenuItem As New ToolStripMenuItem
        Dim newMenuText As String = _tapLinks.CustomMenuCaption
        ' The header gets no Tag and no mouse-down handler, so clicking it never marks the menu as
        ' chosen.
        customMenuItem = New ToolStripMenuItem(newMenuText, Nothing, AddressOf ContextMenuItem_Click, newMenuText)
        Me.Items.Add(customMenuItem)
    End Sub
    Public Sub LoadCustomMenu()
        If customMenuItem Is Nothing Then Exit Sub
        Dim L_strCustom As String
        Dim newMenuItem As ToolStripMenuItem
        Dim menuList As New List(Of ToolStripMenuItem)
        Dim hasItem As Boolean = False
        ' Each custom string becomes a leaf whose text and Name are the string itself. It is
        ' tagged as a constant, the same as the text constant entry.
        For Each L_strCustom In _tapLinks.CustomMenuItems
            newMenuItem = New ToolStripMenuItem(L_strCustom, Nothing, AddressOf ContextMenuItem_Click, L_strCustom)
            AddHandler newMenuItem.MouseDown, AddressOf MenuMouseDownHandler
            newMenuItem.Tag = KfxLinkSourceType.KFX_LNSRC_CONSTANT
            menuList.Add(newMenuItem)
            hasItem = True
        Next
        If hasItem Then
            ' The items are collected first and then added with one AddRange call, rather than one
            ' Add call per item.
            customMenuItem.DropDownItems.AddRange(menuList.ToArray())
        End If
    End Sub
    ''' <summary>
    ''' Build the TAP/Ascent variables portion of the menu.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BuildAscentValuesMenu()
        Dim newMenuText As String = My.Resources.CaptureValues
        ascentMenuItem = New ToolStripMenuItem(newMenuText, Nothing, AddressOf ContextMenuItem_Click, newMenuText)
        Me.Items.Add(ascentMenuItem)
    End Sub

    Private Sub LoadAscentValuesMenu()
        If ascentMenuItem Is Nothing Then Exit Sub

        Dim hasItem As Boolean
        Dim menuList As New List(Of ToolStripMenuItem)
        hasItem = False
        Dim newMenuItem As ToolStripMenuItem
        Dim strMenuItem As String
        ' Each batch variable name from the setup data becomes a leaf tagged BATCHVARIABLE, using
        ' the name as both caption and Name.
        For Each strMenuItem In _tapLinks.ReleaseSetupData.BatchVariableNames
            newMenuItem = New ToolStripMenuItem(strMenuItem, Nothing, AddressOf ContextMenuItem_Click, strMenuItem)
            AddHandler newMenuItem.MouseDown, AddressOf MenuMouseDownHandler
            newMenuItem.Tag = KfxLinkSourceType.KFX_LNSRC_BATCHVARIABLE
            menuList.Add(newMenuItem)
            hasItem = True
        Next
        If hasItem Then
            ascentMenuItem.DropDownItems.AddRange(menuList.ToArray())
        End If
    End Sub

    ''' <summary>
    ''' Build the Document Index Fields portion of the menu.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BuildDocIndexFieldsMenu()
        Dim menuText As String = My.Resources.DocumentIndexFields
        ' The header is added only when at least one field is neither a folder field nor part of a
        ' table. The test matches the filter in LoadDocIndexFieldsMenu.
        If Not HasDocumentIndexFields(_tapLinks.ReleaseSetupData.IndexFields) Then Return
        docMenuItem = New ToolStripMenuItem(menuText, Nothing, AddressOf ContextMenuItem_Click, menuText)
        Me.Items.Add(docMenuItem)
    End Sub

    Private Sub LoadDocIndexFieldsMenu()
        Dim hasItem As Boolean
        Dim i As Integer
        Dim newMenuItem As ToolStripMenuItem
        Dim menuList As New List(Of ToolStripMenuItem)
        hasItem = False
        With _tapLinks.ReleaseSetupData.IndexFields
            ' IndexFields is indexed from 1 to Count. A Count of 0 runs no iterations and leaves
            ' hasItem False.
            For i = 1 To .Count
                ' A document-level field is any field that is not a folder field and has a null or
                ' empty TableName. This is the same test HasDocumentIndexFields applies.
                If (Not GeneralUtil.IsFolderIndexField(.Item(i))) AndAlso String.IsNullOrEmpty(.Item(i).TableName) Then
                    newMenuItem = New ToolStripMenuItem(.Item(i).Name, Nothing, AddressOf ContextMenuItem_Click, .Item(i).Name)
                    AddHandler newMenuItem.MouseDown, AddressOf MenuMouseDownHandler
                    newMenuItem.Tag = KfxLinkSourceType.KFX_LNSRC_DOC_LEVEL_INDEX_FIELD
                    menuList.Add(newMenuItem)
                    hasItem = True
                End If
            Next
        End With
        If hasItem Then
            docMenuItem.DropDownItems.AddRange(menuList.ToArray())
        End If
    End Sub

    ''' <summary>
    ''' Build the Table Index Fields portion of the menu.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BuildTableIndexFieldsMenu()
        Dim menuText As String = My.Resources.TableIndexFields
        If Not HasTableIndexFields(_tapLinks.ReleaseSetupData.IndexFields) Then Return
        tabMenuItem = New ToolStripMenuItem(menuText, Nothing, AddressOf ContextMenuItem_Click, menuText)
        Me.Items.Add(tabMenuItem)

    End Sub

    Private Sub LoadTableIndexFieldsMenu()
        If tabMenuItem Is Nothing Then Exit Sub
        Dim hasItem As Boolean
        Dim i As Integer
        Dim newMenuItem As ToolStripMenuItem
        Dim menuList As List(Of ToolStripMenuItem)
        Dim tableList As Dictionary(Of String, List(Of ToolStripMenuItem))
        Dim tableMenuItem As ToolStripMenuItem = Nothing
        tableList = New Dictionary(Of String, List(Of ToolStripMenuItem))
        menuList = New List(Of ToolStripMenuItem)
        hasItem = False
        With _tapLinks.ReleaseSetupData.IndexFields
            ' Groups table fields by TableName. For example, fields A and B in table Lines and
            ' field C in table Totals give Lines → [A, B] and Totals → [C]. Each key becomes one
            ' submenu.
            For i = 1 To .Count
                If Not GeneralUtil.IsFolderIndexField(.Item(i)) Then
                    Dim L_tableName As String = .Item(i).TableName
                    If Not String.IsNullOrEmpty(L_tableName) Then
                        ' Reuses the list already stored for a table, so fields of the same table
                        ' collect under one key whatever their order in IndexFields.
                        If tableList.ContainsKey(L_tableName) Then
                            menuList = tableList.Item(L_tableName)
                        Else
                            menuList = New List(Of ToolStripMenuItem)
                            tableList.Add(L_tableName, menuList)
                        End If
                        newMenuItem = New ToolStripMenuItem(.Item(i).Name, Nothing, AddressOf ContextMenuItem_Click, .Item(i).Name)
                        AddHandler newMenuItem.MouseDown, AddressOf MenuMouseDownHandler
                        ' Table fields carry the same DOC_LEVEL_INDEX_FIELD tag as document
                        ' fields. Only their place under a table submenu differs.
                        newMenuItem.Tag = KfxLinkSourceType.KFX_LNSRC_DOC_LEVEL_INDEX_FIELD
                        menuList.Add(newMenuItem)
                        hasItem = True
                    End If
                End If
            Next
        End With
        If hasItem Then
            For Each tableName As String In tableList.Keys
                ' Find with searchAllChildren False looks only at direct children whose Name
                ' equals the table name. When one already exists, its submenu receives the items
                ' instead of a second entry with the same caption.
                Dim existingMenu As ToolStripItem() = tabMenuItem.DropDownItems.Find(tableName, False)
                If existingMenu.Length = 0 Then
                    newMenuItem = New ToolStripMenuItem(tableName, Nothing, AddressOf ContextMenuItem_Click, tableName)
                    tabMenuItem.DropDownItems.Add(newMenuItem)
                Else
                    newMenuItem = CType(existingMenu(0), ToolStripMenuItem)
                End If
                newMenuItem.DropDownItems.AddRange(tableList.Item(tableName).ToArray())
            Next
        End If
    End Sub

    ''' <summary>
    ''' Build the Folder Index Fields portion of the menu.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BuildFolderIndexFieldsMenu()
        Dim menuText As String = My.Resources.FolderIndexFields
        If Not HasFolderIndexFields(_tapLinks.ReleaseSetupData.IndexFields) Then Return
        folderMenuItem = New ToolStripMenuItem(menuText, Nothing, AddressOf ContextMenuItem_Click, menuText)
        Me.Items.Add(folderMenuItem)
    End Sub

    Private Sub LoadFolderIndexFieldsMenu()
        If folderMenuItem Is Nothing Then Exit Sub
        Dim hasItem As Boolean
        Dim folderClassesList As Dictionary(Of String, List(Of ToolStripMenuItem))
        Dim i As Integer
        Dim folderClassSubMenu As ToolStripMenuItem = Nothing
        hasItem = False
        folderClassesList = New Dictionary(Of String, List(Of ToolStripMenuItem))
        With _tapLinks.ReleaseSetupData.IndexFields
            For i = 1 To .Count
                If GeneralUtil.IsFolderIndexField(.Item(i)) Then
                    Dim folderMenuList As List(Of ToolStripMenuItem)
                    ' Groups folder fields by FolderClassName in the same way that table fields
                    ' are grouped by table.
                    If folderClassesList.ContainsKey(.Item(i).FolderClassName) Then
                        folderMenuList = folderClassesList.Item(.Item(i).FolderClassName)
                    Else
                        folderMenuList = New List(Of ToolStripMenuItem)
                        folderClassesList.Add(.Item(i).FolderClassName, folderMenuList)
                    End If
                    ' The caption is FolderIndexFieldName, but the Name is the field's full Name.
                    ' A listener that reads Name therefore gets the full index field name, not the
                    ' shorter caption.
                    Dim newMenuItem As ToolStripMenuItem = New ToolStripMenuItem(.Item(i).FolderIndexFieldName, Nothing, AddressOf ContextMenuItem_Click, .Item(i).Name)
                    AddHandler newMenuItem.MouseDown, AddressOf MenuMouseDownHandler
                    ' Folder fields also use the DOC_LEVEL_INDEX_FIELD tag.
                    newMenuItem.Tag = KfxLinkSourceType.KFX_LNSRC_DOC_LEVEL_INDEX_FIELD
                    folderMenuList.Add(newMenuItem)
                    hasItem = True
                End If
            Next
        End With
        If hasItem Then
            For Each folderClass As String In folderClassesList.Keys
                ' Matches an existing folder class submenu by Name, exactly as the table loop
                ' does, before creating a new one.
                Dim existingMenu As ToolStripItem() = folderMenuItem.DropDownItems.Find(folderClass, False)
                If existingMenu.Length = 0 Then
                    folderClassSubMenu = New ToolStripMenuItem(folderClass, Nothing, AddressOf ContextMenuItem_Click, folderClass)
                    folderMenuItem.DropDownItems.Add(folderClassSubMenu)
                Else
                    folderClassSubMenu = CType(existingMenu(0), ToolStripMenuItem)
                End If
                folderClassSubMenu.DropDownItems.AddRange(folderClassesList.Item(folderClass).ToArray())
            Next
        End If
    End Sub

    ''' <summary>
    ''' Build the Batch Field portion of the menu.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BuildBatchFieldsMenu()
        Dim menuText As String = My.Resources.BatchFields
        ' The header is skipped when there are no batch fields, so LoadBatchFieldsMenu exits on
        ' the Nothing check.
        If _tapLinks.ReleaseSetupData.IBatchFieldsNet.Count = 0 Then Return
        batchMenuItem = New ToolStripMenuItem(menuText, Nothing, AddressOf ContextMenuItem_Click, menuText)
        Me.Items.Add(batchMenuItem)
    End Sub

    Private Sub LoadBatchFieldsMenu()
        If batchMenuItem Is Nothing Then Exit Sub
        Dim hasItem As Boolean
        Dim i As Integer
        Dim newMenuItem As ToolStripMenuItem
        Dim menuList As New List(Of ToolStripMenuItem)
        hasItem = False
        With _tapLinks.ReleaseSetupData.IBatchFieldsNet
            ' Batch fields are indexed from 1, and every field becomes a leaf tagged
            ' DOC_BATCHFIELD without any filtering.
            For i = 1 To .Count
                newMenuItem = New ToolStripMenuItem(.Item(i).Name, Nothing, AddressOf ContextMenuItem_Click, .Item(i).Name)
                AddHandler newMenuItem.MouseDown, AddressOf MenuMouseDownHandler
                newMenuItem.Tag = KfxLinkSourceType.KFX_LNSRC_DOC_BATCHFIELD
                menuList.Add(newMenuItem)
                hasItem = True
            Next
        End With
        ' Added without a hasItem check. AddRange of an empty array adds nothing.
        batchMenuItem.DropDownItems.AddRange(menuList.ToArray())
    End Sub

    Private Function HasFolderIndexFields(ByVal fields As IndexFieldsAdapter) As Boolean
        Dim i As Integer
        ' Returns True at the first folder field and False when Count is 0 or none match.
        For i = 1 To fields.Count
            If GeneralUtil.IsFolderIndexField(fields.Item(i)) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Determines whether a release has Document Index Fields.
    ''' </summary>
    ''' <param name="fields">The index fields adapter to test.</param>
    ''' <returns>Whether there are Document Index Fields present.</returns>
    ''' <remarks>Document Index Fields are any and all index fields not in a table or folder class.</remarks>
    Private Function HasDocumentIndexFields(ByVal fields As IndexFieldsAdapter) As Boolean
        Dim i As Integer
        For i = 1 To fields.Count
            If (Not GeneralUtil.IsFolderIndexField(fields.Item(i))) AndAlso
            String.IsNullOrEmpty(fields.Item(i).TableName) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Determines whether a release has Table Index Fields.
    ''' </summary>
    ''' <param name="fields">The index field adapter to test.</param>
    ''' <returns>Whether there are Table Index Fields present.</returns>
    ''' <remarks>Table Index Fields are index fields contained in a table.</remarks>
    Private Function HasTableIndexFields(ByVal fields As IndexFieldsAdapter) As Boolean
        Dim i As Integer
        For i = 1 To fields.Count
            ' Not binds tighter than AndAlso, so this reads as (not a folder field) AndAlso (has a
            ' table name). It is the complement of the table-name half of the document-field test.
            If Not GeneralUtil.IsFolderIndexField(fields.Item(i)) AndAlso
            Not (String.IsNullOrEmpty(fields.Item(i).TableName)) Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub ContextMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The click handler is registered only on ToolStripMenuItem instances, so the cast holds
        ' for every sender.
        Dim MenuItem As System.Windows.Forms.ToolStripMenuItem = CType(sender, System.Windows.Forms.ToolStripMenuItem)
        ' A click with no mouse press on a selectable entry comes from the keyboard. Mono closes the
        ' menu before it raises Click, so a click after the close is not kept for the next opening.
        If MenuItem.Tag IsNot Nothing AndAlso Not _itemMouseDown AndAlso Me.Visible Then
            _itemClicked = True
        End If
        ' Cleared so the next click starts with no mouse press recorded.
        _itemMouseDown = False
        ' Raised for every click, whether or not the click was counted as a pick.
        RaiseEvent menuItemChosen(MenuItem)
    End Sub


    ''' <summary>
    ''' Attached only to leaf entries. Any button sets _itemMouseDown, so a following Click is not
    ''' treated as a keyboard pick. Only the left button sets _itemClicked, so a right press alone
    ''' leaves the close counted as a cancel.
    ''' </summary>
    Private Sub MenuMouseDownHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        _itemMouseDown = True
        If e.Button = MouseButtons.Left Then
            _itemClicked = True
        End If
    End Sub


    ''' <summary>
    ''' Runs on every close. A close counts as a cancel unless a left button press or a keyboard
    ''' pick landed on a selectable entry first. The flags are then cleared so the next opening
    ''' starts as not chosen.
    ''' </summary>
    Private Sub TAPLinksContextMenu_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles MyBase.Closed
        If Not _itemClicked Then
            RaiseEvent menuCancelled()
        End If
        _itemClicked = False
        _itemMouseDown = False
    End Sub


End Class
