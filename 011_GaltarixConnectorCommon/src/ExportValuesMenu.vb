' Builds a context menu for choosing an export value source and turns each click into a typed
' event for the hosting form. Init fills the submenus once from the release setup data: document
' index fields, folder index fields grouped by folder class, batch fields, capture batch
' variables, and two fixed export locations. It then sets the ShowXXX flags. Each time the menu
' opens, Opening rebuilds the top-level item list from those flags. Every click handler passes the
' clicked item on as sender, and for most sub-items its Tag holds the value to insert.
Imports System.ComponentModel

Public Class ExportValuesMenu
    Inherits ContextMenuStrip

    ''' <summary>
    ''' The two FOLDER constants are stored in Tag values for the handler, and the other two are the
    ''' captions the user sees; see BuildExportLocationMenu.
    ''' </summary>
    Public Const c_strExportLocationGaltarixPdfFolder As String = "GALTARIX PDF FOLDER"
    Public Const c_strExportLocationOcrFolder As String = "GALTARIX OCR FOLDER"
    Public Const c_strExportLocationOcrFullText As String = "OCR Full Text"
    Public Const c_strExportLocationGaltarixPdf As String = "Galtarix PDF"

    ' Declare Events
    Public Event DeleteMenuItemClicked(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' For the submenu events, sender is the clicked sub-item, not the parent menu item, so
    ''' handlers should read sender.Tag (or Text for capture values) to learn the choice.
    ''' </summary>
    Public Event DocumentIndexFieldsMenuItemClicked(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event FolderIndexFieldsMenuItemClicked(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event BatchFieldsMenuItemClicked(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event GaltarixCaptureValuesMenuItemClicked(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ExportLocationMenuItemClicked(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event TextConstantMenuItemClicked(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' If oSetupData is Nothing, nothing is built and every ShowXXX flag keeps its default False,
    ''' so Opening adds no items. A second call leaves already-filled submenus unchanged, because
    ''' each builder skips a submenu that has items.
    ''' </summary>
    Public Sub Init(ByVal oSetupData As Galtarix.ReleaseLib.ReleaseSetupData)
        If oSetupData Is Nothing Then Return
        BuildDocIndexFieldsMenu(oSetupData)
        BuildFolderIndexFieldsMenu(oSetupData)
        BuildBatchFieldsMenu(oSetupData)
        BuildGaltarixCaptureValuesMenu(oSetupData)
        BuildExportLocationMenu()

        ' Setup the default params for the menu.  This allows the menu to toggle which items
        ' are displayed before the menu is displayed to the user.
        ' This can all be modified on the ExportValueMenu Instance when used.
        Me.ShowDeleteMenuItem = False
        ' These setters must run after the builders: they read DropDownItems.Count at assignment
        ' time. For example, if every index field has a folder class, the document submenu is
        ' empty, and assigning True here stores False.
        Me.ShowDocumentIndexFieldsMenuItem = True
        Me.ShowFolderIndexFieldsMenuItem = True
        Me.ShowBatchFieldsMenuItem = True
        Me.ShowGaltarixCaptureValuesMenuItem = True
        Me.ShowExportLocationMenuItem = True
        Me.ShowTextConstantMenuItem = True

    End Sub

    ''' <summary>
    ''' A document-level index field is one whose FolderClassName is empty; VB Len returns 0 for
    ''' Nothing too. The item caption and Tag are both the field Name.
    ''' </summary>
    Private Sub BuildDocIndexFieldsMenu(ByRef oSetupData As Galtarix.ReleaseLib.ReleaseSetupData)
        If oSetupData Is Nothing Then Return

        ' Build Document Index Fields SubMenu
        If (DocumentIndexFieldsMenuItem.DropDownItems.Count = 0) Then
            ' The Using blocks end the lifetime of the collection and enumerator wrappers when the
            ' loop finishes, including when it throws.
            Using oIndexFields As Galtarix.TAPCommon.TAPLib.ComDisposer = New Galtarix.TAPCommon.TAPLib.ComDisposer(oSetupData.IndexFields)
                Using oField As Galtarix.TAPCommon.TAPLib.ComEnumerator = New Galtarix.TAPCommon.TAPLib.ComEnumerator(oSetupData.IndexFields.GetEnumerator())
                    Dim oSetupField As Galtarix.ReleaseLib.IndexField
                    Do While oField.MoveNext()
                        oSetupField = CType(oField.Current, Galtarix.ReleaseLib.IndexField)
                        If Len(oSetupField.FolderClassName) = 0 Then
                            DocumentIndexFieldsMenuItem.DropDownItems.Add(oSetupField.Name, Nothing, AddressOf DocumentIndexFieldsMenuItem_Click).Tag = oSetupField.Name
                        End If
                    Loop
                End Using
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Folder fields are grouped by comparing each FolderClassName with the previous one only.
    ''' Same-class fields must therefore arrive consecutively: the sequence A, A, B, A yields three
    ''' class submenus A, B, A.
    ''' </summary>
    Private Sub BuildFolderIndexFieldsMenu(ByRef oSetupData As Galtarix.ReleaseLib.ReleaseSetupData)
        If oSetupData Is Nothing Then Return

        ' oFolderMenuItem stays Nothing until the first field with a folder class. That field
        ' always creates a submenu, because strFolderClass starts empty and the field's class name
        ' has Len > 0.
        Dim oFolderMenuItem As System.Windows.Forms.ToolStripMenuItem = Nothing
        Dim strFolderClass As String = String.Empty

        If (FolderIndexFieldsMenuItem.DropDownItems.Count = 0) Then
            Using oIndexFields As Galtarix.TAPCommon.TAPLib.ComDisposer = New Galtarix.TAPCommon.TAPLib.ComDisposer(oSetupData.IndexFields)
                Using oField As Galtarix.TAPCommon.TAPLib.ComEnumerator = New Galtarix.TAPCommon.TAPLib.ComEnumerator(oSetupData.IndexFields.GetEnumerator())
                    Dim oSetupField As Galtarix.ReleaseLib.IndexField
                    Do While oField.MoveNext()
                        oSetupField = CType(oField.Current, Galtarix.ReleaseLib.IndexField)
                        If Len(oSetupField.FolderClassName) > 0 Then
                            If strFolderClass <> oSetupField.FolderClassName Then
                                oFolderMenuItem = New System.Windows.Forms.ToolStripMenuItem(oSetupField.FolderClassName)
                                FolderIndexFieldsMenuItem.DropDownItems.Add(oFolderMenuItem)
                                strFolderClass = oSetupField.FolderClassName
                            End If
                            ' The caption is the short FolderIndexFieldName, but the Tag is the
                            ' full index field Name that the handler receives.
                            oFolderMenuItem.DropDownItems.Add(oSetupField.FolderIndexFieldName, Nothing, AddressOf FolderIndexFieldsMenuItem_Click).Tag = oSetupField.Name
                        End If
                    Loop
                End Using
            End Using
        End If

    End Sub

    Private Sub BuildBatchFieldsMenu(ByVal oSetupData As Galtarix.ReleaseLib.ReleaseSetupData)
        If oSetupData Is Nothing Then Return

        ' Build Batch Fields SubMenu
        If (BatchFieldsMenuItem.DropDownItems.Count = 0) Then
            Using oBatchFields As Galtarix.TAPCommon.TAPLib.ComDisposer = New Galtarix.TAPCommon.TAPLib.ComDisposer(oSetupData.BatchFields)
                ' The collection is cast to IBatchFields to reach GetEnumerator. Each BatchField
                ' is also wrapped so it is disposed once its Name has been copied into the menu.
                Using oField As Galtarix.TAPCommon.TAPLib.ComEnumerator = New Galtarix.TAPCommon.TAPLib.ComEnumerator(CType(oSetupData.BatchFields, Galtarix.ReleaseLib.IBatchFields).GetEnumerator())
                    Dim oSetupField As Galtarix.ReleaseLib.BatchField
                    Do While oField.MoveNext()
                        oSetupField = CType(oField.Current, Galtarix.ReleaseLib.BatchField)
                        Using New Galtarix.TAPCommon.TAPLib.ComDisposer(oSetupField)
                            BatchFieldsMenuItem.DropDownItems.Add(oSetupField.Name, Nothing, AddressOf BatchFieldsMenuItem_Click).Tag = oSetupField.Name
                        End Using
                    Loop
                End Using
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Capture value items are given no Tag. The FolderIndexFieldsMenuItemClicked handler's
    ''' counterpart here must take the variable name from the sender's Text.
    ''' </summary>
    Private Sub BuildGaltarixCaptureValuesMenu(ByVal oSetupData As Galtarix.ReleaseLib.IReleaseSetupData)
        If oSetupData Is Nothing Then Return

        ' Build Galtarix Capture Values SubMenu
        GaltarixCaptureValuesMenuItem.Text = GeneralUtils.RebrandName(GaltarixCaptureValuesMenuItem.Text)
        Dim strName As String
        If (GaltarixCaptureValuesMenuItem.DropDownItems.Count = 0) Then
            For Each strName In oSetupData.BatchVariableNames
                GaltarixCaptureValuesMenuItem.DropDownItems.Add(strName, Nothing, AddressOf GaltarixCaptureValuesMenuItem_Click)
            Next
        End If

    End Sub

    ''' <summary>
    ''' The two export location items do not depend on setup data.
    ''' </summary>
    Private Sub BuildExportLocationMenu()
        If (ExportLocationMenuItem.DropDownItems.Count = 0) Then
            ' The caption and Tag differ: "Galtarix PDF" is shown, while "GALTARIX PDF FOLDER" is what
            ' the handler receives in Tag.
            ExportLocationMenuItem.DropDownItems.Add(c_strExportLocationGaltarixPdf, Nothing, AddressOf ExportLocationMenuItem_Click).Tag = c_strExportLocationGaltarixPdfFolder
            ' The caption "OCR Full Text" maps to the OCR folder constant in Tag.
            ExportLocationMenuItem.DropDownItems.Add(c_strExportLocationOcrFullText, Nothing, AddressOf ExportLocationMenuItem_Click).Tag = c_strExportLocationOcrFolder
        End If
    End Sub

    ' Delete
    Private m_bShowDeleteMenuItem As Boolean
    ''' <summary>
    ''' The Delete flag has no submenu to check, so it stores the value as given; Init resets it to
    ''' False.
    ''' </summary>
    Public Property ShowDeleteMenuItem() As Boolean
        Get
            Return m_bShowDeleteMenuItem
        End Get
        Set(ByVal value As Boolean)
            m_bShowDeleteMenuItem = value
        End Set
    End Property

    ' Document Index Fields
    Private m_bShowDocumentIndexFieldsMenuItem As Boolean
    ''' <summary>
    ''' Because the item count is checked only when the setter runs, items added to the submenu
    ''' later will not turn this flag on unless it is assigned again.
    ''' </summary>
    Public Property ShowDocumentIndexFieldsMenuItem() As Boolean
        Get
            Return m_bShowDocumentIndexFieldsMenuItem
        End Get
        Set(ByVal value As Boolean)
            ' DocumentIndexFieldsMenuItem is show based on the passed value and
            ' if there is at least 1 item in the list
            m_bShowDocumentIndexFieldsMenuItem = value And Me.DocumentIndexFieldsMenuItem.DropDownItems.Count > 0
        End Set
    End Property

    ' Folder Index Fields
    Private m_bShowFolderIndexFieldsMenuItem As Boolean
    ''' <summary>
    ''' The same count rule applies here; the count covers folder-class submenus, so one class with
    ''' one field is enough.
    ''' </summary>
    Public Property ShowFolderIndexFieldsMenuItem() As Boolean
        Get
            Return m_bShowFolderIndexFieldsMenuItem
        End Get
        Set(ByVal value As Boolean)
            ' FolderIndexFieldsMenuItem is show based on the passed value and
            ' if there is at least 1 item in the list
            m_bShowFolderIndexFieldsMenuItem = value And Me.FolderIndexFieldsMenuItem.DropDownItems.Count > 0
        End Set
    End Property

    ' Batch Fields
    Private m_bShowBatchFieldsMenuItem As Boolean
    Public Property ShowBatchFieldsMenuItem() As Boolean
        Get
            Return m_bShowBatchFieldsMenuItem
        End Get
        Set(ByVal value As Boolean)
            ' BatchFieldsMenuItem is show based on the passed value and
            ' if there is at least 1 item in the list
            m_bShowBatchFieldsMenuItem = value And Me.BatchFieldsMenuItem.DropDownItems.Count > 0
        End Set
    End Property

    ' Galtarix Capture Values
    Private m_bShowGaltarixCaptureValuesMenuItem As Boolean
    Public Property ShowGaltarixCaptureValuesMenuItem() As Boolean
        Get
            Return m_bShowGaltarixCaptureValuesMenuItem
        End Get
        Set(ByVal value As Boolean)
            ' GaltarixCaptureValuesMenuItem is show based on the passed value and
            ' if there is at least 1 item in the list
            m_bShowGaltarixCaptureValuesMenuItem = value And Me.GaltarixCaptureValuesMenuItem.DropDownItems.Count > 0
        End Set
    End Property

    ' Export Location
    Private m_bShowExportLocationMenuItem As Boolean
    ''' <summary>
    ''' After BuildExportLocationMenu this submenu always holds two items, so True is kept.
    ''' </summary>
    Public Property ShowExportLocationMenuItem() As Boolean
        Get
            Return m_bShowExportLocationMenuItem
        End Get
        Set(ByVal value As Boolean)
            ' ExportLocationMenuItem is show based on the passed value and
            ' if there is at least 1 item in the list
            m_bShowExportLocationMenuItem = value And Me.ExportLocationMenuItem.DropDownItems.Count > 0
        End Set
    End Property

    ' Text Constant
    Private m_bShowTextConstantMenuItem As Boolean
    ''' <summary>
    ''' The Text Constant item has no submenu, so it is shown whenever the flag is True.
    ''' </summary>
    Public Property ShowTextConstantMenuItem() As Boolean
        Get
            Return m_bShowTextConstantMenuItem
        End Get
        Set(ByVal value As Boolean)
            m_bShowTextConstantMenuItem = value
        End Set
    End Property

    ''' <summary>
    ''' Clearing and re-adding the same item instances in a fixed order lets callers change any
    ''' ShowXXX flag between openings. The separator is added only together with Delete, so it never
    ''' appears alone.
    ''' </summary>
    Private Sub ExportValuesMenu_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Opening
        ' Reload the menu items based on the ShowXXX variable.

        Me.Items.Clear()
        If Me.ShowDeleteMenuItem Then
            Me.Items.Add(Me.DeleteMenuItem)
            Me.Items.Add(Me.ToolStripSeparator)
        End If
        If Me.ShowDocumentIndexFieldsMenuItem Then Me.Items.Add(Me.DocumentIndexFieldsMenuItem)
        If Me.ShowFolderIndexFieldsMenuItem Then Me.Items.Add(Me.FolderIndexFieldsMenuItem)
        If Me.ShowBatchFieldsMenuItem Then Me.Items.Add(Me.BatchFieldsMenuItem)
        If Me.ShowGaltarixCaptureValuesMenuItem Then Me.Items.Add(Me.GaltarixCaptureValuesMenuItem)
        If Me.ShowExportLocationMenuItem Then Me.Items.Add(Me.ExportLocationMenuItem)
        If Me.ShowTextConstantMenuItem Then Me.Items.Add(Me.TextConstantMenuItem)

    End Sub


    '********************
    ' Click Events

    ' Delete
    Public Sub DeleteMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteMenuItem.Click
        ' DeleteMenuItem is wired with Handles, so the top-level item itself is the sender.
        RaiseEvent DeleteMenuItemClicked(sender, e)
    End Sub

    ' Document Index Fields
    Public Sub DocumentIndexFieldsMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Wired per sub-item with AddressOf in BuildDocIndexFieldsMenu; sender.Tag is the index
        ' field Name.
        RaiseEvent DocumentIndexFieldsMenuItemClicked(sender, e)
    End Sub

    ' Folder Index Fields
    Public Sub FolderIndexFieldsMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' sender.Tag is the full index field Name, not the folder field caption shown.
        RaiseEvent FolderIndexFieldsMenuItemClicked(sender, e)
    End Sub

    ' Batch Fields
    Public Sub BatchFieldsMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' sender.Tag is the batch field Name.
        RaiseEvent BatchFieldsMenuItemClicked(sender, e)
    End Sub

    ' Galtarix Capture Values
    Public Sub GaltarixCaptureValuesMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' sender.Tag is Nothing here; the batch variable name is in sender.Text.
        RaiseEvent GaltarixCaptureValuesMenuItemClicked(sender, e)
    End Sub

    ' Export Location
    Public Sub ExportLocationMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' sender.Tag is one of the two FOLDER constants, not the caption shown.
        RaiseEvent ExportLocationMenuItemClicked(sender, e)
    End Sub

    ' Text Constant
    Public Sub TextConstantMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextConstantMenuItem.Click
        ' Wired with Handles on the top-level item; it has no submenu, so no value is carried in
        ' Tag.
        RaiseEvent TextConstantMenuItemClicked(sender, e)
    End Sub

End Class
