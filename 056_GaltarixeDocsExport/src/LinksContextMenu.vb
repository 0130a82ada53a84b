Option Strict On
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib
Imports System.ComponentModel

''' <summary>
''' Provide the context menu to be used by the links textbox to allow
''' the user to choose from a list of elements via the mouse.
''' </summary>
Public Class LinksContextMenu : Inherits Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' Source of every menu entry; the menu is only built when this holds a non-null value.
    ''' </summary>
    Private _releaseSetupData As IReleaseSetupDataNet
    ''' <summary>
    ''' Set by a left mouse down or a keyboard pick on a leaf item and read and reset when the
    ''' menu closes, which separates a pick from a cancel.
    ''' </summary>
    Private _itemClicked As Boolean
    Private _itemMouseDown As Boolean
    Private _customMenuCaption() As String

    ''' <summary>
    ''' Create the Links Textbox ContextMenu object 
    ''' </summary>
    Public Sub New(ByVal container As IContainer)
        MyBase.New(container)
    End Sub

#Region "Public Properties and methods"
    ''' <summary>
    ''' Build the ContextMenu
    ''' </summary>
    ''' <value>IReleaseSetupData</value>
    Public Property SetupData() As IReleaseSetupDataNet
        Set(ByVal value As IReleaseSetupDataNet)
            _releaseSetupData = value
            ' BuildMenu appends to Items without clearing them, so each non-null assignment
            ' adds another full set of categories. Assigning Nothing stores it and builds
            ' nothing.
            If Not _releaseSetupData Is Nothing Then _
                BuildMenu()
        End Set
        Get
            Return _releaseSetupData
        End Get
    End Property
#End Region

#Region "Private functions"
    ''' <summary>
    ''' Loop thru the categories to add to the context menu
    ''' </summary>
    Private Sub BuildMenu()
        ' This call order fixes the top-level order: document fields, folder fields, batch
        ' fields, then values. The values category is always added, even when it has no
        ' entries.
        BuildDocIndexFieldsMenu()
        BuildFolderIndexFieldsMenu()
        BuildBatchFieldsMenu()
        BuildGaltarixValuesMenu()
    End Sub

    ''' <summary>
    ''' Add Galtarix values to the Context menu
    ''' </summary>
    Private Sub BuildGaltarixValuesMenu()
        Dim galtarixValuesMenu As New ToolStripMenuItem
        Dim topLevel As ToolStripMenuItem
        Dim currentMenuCaption As String = "Galtarix Values"
        Dim menuItem As ToolStripMenuItem

        ' Category headers share the click handler but get no MouseDown handler and no Tag. A
        ' subscriber can tell a header from a field by its Tag being Nothing.
        topLevel = New ToolStripMenuItem(currentMenuCaption, Nothing, _
            New System.EventHandler(AddressOf Me.ContextMenuItem_Click), currentMenuCaption)
        Items.Add(topLevel)

        'Build Custom Values
        For Each value As Object In CType(_releaseSetupData.BatchVariableNames, IEnumerable)
            ' Caption and Name are both the variable name, so subscribers can read either.
            currentMenuCaption = CStr(value)
            menuItem = New ToolStripMenuItem(currentMenuCaption, Nothing, _
                New System.EventHandler(AddressOf Me.ContextMenuItem_Click), currentMenuCaption)
            AddHandler menuItem.MouseDown, AddressOf Me.MenuMouseDownHandler
            ' The Tag tells subscribers which kind of link source was picked.
            menuItem.Tag = KfxLinkSourceType.KFX_REL_VARIABLE
            topLevel.DropDownItems.Add(menuItem)
        Next
    End Sub

    ''' <summary>
    ''' Add the document index fields to the context menu
    ''' </summary>
    Private Sub BuildDocIndexFieldsMenu()
        Dim topLevel As ToolStripMenuItem
        Dim menuItem As ToolStripMenuItem
        Dim currentMenuCaption As String = "Document Index Fields"

        'Should we add the menu?
        If Not HasDocumentIndexFields(_releaseSetupData.IndexFields) Then Return


        'Create the Top Level menu 
        topLevel = New ToolStripMenuItem(currentMenuCaption, Nothing, _
            New System.EventHandler(AddressOf Me.ContextMenuItem_Click), currentMenuCaption)
        Items.Add(topLevel)

        'Build the Document Level Index Field Drop Down
        With _releaseSetupData.IndexFields
            ' The collection is 1-based. With a Count of zero the loop does not run.
            For i As Integer = 1 To .Count
                ' This test is the exact inverse of the one in the folder menu, so each field
                ' lands in exactly one of the two menus.
                If Not GeneralUtil.IsFolderIndexField(.Item(i)) Then
                    menuItem = New ToolStripMenuItem(.Item(i).Name, Nothing, _
                        New System.EventHandler(AddressOf Me.ContextMenuItem_Click), .Item(i).Name)
                    AddHandler menuItem.MouseDown, AddressOf Me.MenuMouseDownHandler
                    menuItem.Tag = KfxLinkSourceType.KFX_REL_INDEXFIELD
                    topLevel.DropDownItems.Add(menuItem)
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Add the Folder index fields to the context menu
    ''' </summary>
    Private Sub BuildFolderIndexFieldsMenu()
        Dim topLevel As ToolStripMenuItem
        Dim objectLevel As ToolStripMenuItem
        Dim menuItem As ToolStripMenuItem
        Dim currentMenuCaption As String = "Folder Index Fields"

        'Should we add the menu
        If Not HasFolderIndexFields(_releaseSetupData.IndexFields) Then Return

        'Create the Top Level menu for the Folder Index fields
        topLevel = New ToolStripMenuItem(currentMenuCaption, Nothing, _
            New System.EventHandler(AddressOf Me.ContextMenuItem_Click), currentMenuCaption)
        Items.Add(topLevel)

        'Build the folder level Index Field Drop Down
        With _releaseSetupData.IndexFields
            For i As Integer = 1 To .Count
                'Populate the object type drop down if there is an Folder Index field
                If GeneralUtil.IsFolderIndexField(.Item(i)) Then
                    ' Find matches the Name key, which is set to FolderClassName when the
                    ' submenu is created, and searches direct children only. For example, two
                    ' fields of class "Invoice" end up under one "Invoice" submenu.
                    Dim obj() As ToolStripItem = topLevel.DropDownItems.Find _
                        (.Item(i).FolderClassName, False)
                    ' Debug.Assert is compiled only into Debug builds, so it checks nothing in
                    ' a release build.
                    System.Diagnostics.Debug.Assert(obj.Length = 0 Or obj.Length = 1)
                    If obj.Length = 0 Then
                        'Create the drop down
                        objectLevel = New ToolStripMenuItem(.Item(i).FolderClassName, Nothing, _
                            New System.EventHandler(AddressOf Me.ContextMenuItem_Click), .Item(i).FolderClassName)

                        'Add it to the menu 
                        topLevel.DropDownItems.Add(objectLevel)
                    Else
                        'Use the existing drop down
                        objectLevel = DirectCast(obj(0), ToolStripMenuItem)
                    End If

                    'Append the Folder Index Field item to the existing drop down
                    menuItem = New ToolStripMenuItem(.Item(i).FolderIndexFieldName, Nothing, _
                        New System.EventHandler(AddressOf Me.ContextMenuItem_Click), .Item(i).Name)
                    AddHandler menuItem.MouseDown, AddressOf Me.MenuMouseDownHandler
                    menuItem.Tag = KfxLinkSourceType.KFX_REL_INDEXFIELD
                    ' The item shows FolderIndexFieldName but its Name is the full index field
                    ' Name. Subscribers must read Name, not Text, to identify the field.
                    objectLevel.DropDownItems.Add(menuItem)
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Add the batch fields to the context menu
    ''' </summary>
    Private Sub BuildBatchFieldsMenu()
        Dim topLevel As ToolStripMenuItem
        Dim menuItem As ToolStripMenuItem
        Dim currentMenuCaption As String = "Batch Fields"

        'Should we add the menu?
        If _releaseSetupData.IBatchFieldsNet.Count = 0 Then Return


        'Create the Top Level menu for the Batch Fields
        topLevel = New ToolStripMenuItem(currentMenuCaption, Nothing, _
            New System.EventHandler(AddressOf Me.ContextMenuItem_Click), currentMenuCaption)
        Items.Add(topLevel)


        'Build the Galtarix Batch Fields
        With _releaseSetupData.IBatchFieldsNet
            ' The batch field collection is also 1-based.
            For i As Integer = 1 To .Count
                menuItem = New ToolStripMenuItem(.Item(i).Name, Nothing, _
                    New System.EventHandler(AddressOf Me.ContextMenuItem_Click), .Item(i).Name)
                AddHandler menuItem.MouseDown, AddressOf Me.MenuMouseDownHandler
                menuItem.Tag = KfxLinkSourceType.KFX_REL_BATCHFIELD
                topLevel.DropDownItems.Add(menuItem)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Boolean value indicating the availibility of one or more Folder Index fields.
    ''' </summary>
    Private Function HasFolderIndexFields(ByVal fields As IndexFieldsAdapter) As Boolean
        ' Any stops at the first folder field it finds.
        Return fields.Any(Function(f) GeneralUtil.IsFolderIndexField(f))
    End Function

    ''' <summary>
    ''' Boolean value indicating the availibility of one or more Document Index fields.
    ''' </summary>
    Private Function HasDocumentIndexFields(ByVal fields As IndexFieldsAdapter) As Boolean
        Return fields.Any(Function(f) Not GeneralUtil.IsFolderIndexField(f))
    End Function

    ''' <summary>
    ''' Occurs when a sub menu is clicked.  Raise an event to communicate the
    ''' selected menu item to subscribers.
    ''' </summary>
    '''<param name="sender">Sender who threw event</param>
    '''<param name="e">Return information about the event</param>
    Private Sub ContextMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' DirectCast throws for any other sender type; only ToolStripMenuItems are wired to
        ' this handler.
        Dim menuItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

        ' A click with no mouse press on a leaf item comes from the keyboard. Mono closes the
        ' menu before it raises Click, so a click after the close is not kept for the next opening.
        If menuItem.Tag IsNot Nothing AndAlso Not _itemMouseDown AndAlso Me.Visible Then
            _itemClicked = True
        End If
        _itemMouseDown = False

        RaiseEvent menuItemChosen(menuItem)
    End Sub

    ''' <summary>
    ''' Determine that the left mouse button was clicked indicating an item in the menu
    ''' was selected.
    ''' </summary>
    '''<param name="sender">Sender who threw event</param>
    '''<param name="e">Return information about the event</param>
    Private Sub MenuMouseDownHandler(ByVal sender As System.Object, ByVal e As MouseEventArgs)
        _itemMouseDown = True
        ' A right or middle button press does not count as a selection.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            _itemClicked = True
        End If
    End Sub

    ''' <summary>
    ''' Used to determine whether the context menu should be closed or do something else 
    ''' </summary>
    '''<param name="sender">Sender who threw event</param>
    '''<param name="e">Return information about the event</param>
    Private Sub TAPLinksContextMenu_Closed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles Me.Closed
        ' A left-button or keyboard pick on a field recorded before the close is not reported
        ' as cancelled.
        If Not _itemClicked Then
            RaiseEvent menuCancelled()
        End If

        ' Reset so the next time the menu opens it starts unmarked.
        _itemClicked = False
        _itemMouseDown = False
    End Sub
#End Region

#Region "Events"
    ''' <summary>
    ''' Delegate for the event raised when a menu item is selected 
    ''' </summary>
    Public Delegate Sub menuItemChosenEventHandler(ByVal menuItem As ToolStripMenuItem)

    ''' <summary>
    ''' Event raised when the Context Menu is closed and no item was selected from the list
    ''' </summary>
    Public Delegate Sub menuCancelledEventHandler()
    ''' <summary>
    ''' Event raised when the Context Menu is opened and an item was selected from the list
    ''' </summary>
    Public Event menuItemChosen As menuItemChosenEventHandler

    Public Event menuCancelled As menuCancelledEventHandler
#End Region

End Class
