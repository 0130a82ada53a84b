Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.ReleaseLib

''' <summary>
''' Text box with a menu button that links it to a field or a typed constant. Init must run before
''' the menu is used, since the menu handlers rely on the setup data and Source it prepares.
''' </summary>
Public Class TAPLinksBox
#Region "State Variables"
    Private _setupData As IReleaseSetupDataNet
    Private _customProperties As CustomPropertiesAdapter
    Private _source As ISource

    Private _isCustomIndex As Boolean = False
    ''' <summary>
    ''' True only while code writes the text box, so ValueBox_TextChanged can tell code writes from
    ''' user typing and skip sourceUserTextChanged for them.
    ''' </summary>
    Private _programaticTextChange As Boolean = False
#End Region

#Region "Events"

    Public Event ValueChanged(ByVal sender As TAPLinksBox)

    Public Event sourceTextChanged(ByVal sender As TAPLinksBox)

    Public Event sourceUserTextChanged(ByVal sender As TAPLinksBox)

    Public Event sourceChanged(ByVal sender As TAPLinksBox)

    Public Event sourceBeforeChange(ByVal sender As TAPLinksBox)

    Public Event sourceAfterChange(ByVal sender As TAPLinksBox)

    Public Event sourceCancelChange(ByVal sender As TAPLinksBox)

    Public Event menuCancelled()
#End Region

#Region "Properties"
    Private _isSingleType As Boolean

    Public ReadOnly Property IsSingleType() As Boolean
        Get
            Return _isSingleType
        End Get
    End Property

    Public ReadOnly Property Source() As ISource
        Get
            Return _source
        End Get

    End Property

#End Region

    Private _isEditMode As Boolean
    Public Sub New()

        _isEditMode = False

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        LinkButton.Image = My.Resources.LinksMenuArrow.ToBitmap

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Initialize the control to let it show the context menu based on setup data.
    ''' </summary>
    ''' <param name="setupData">The setupData provide necessary informaiton on which to base the menu</param>
    ''' <param name="customMenuCaption">Caption of the custom menu</param>
    ''' <param name="customMenuItem">The custom menu items.</param>
    ''' <param name="isCustomIndex"></param>
    ''' <param name="MaxCustomMenuItem"></param>
    ''' <param name="singleType"></param>
    ''' <remarks></remarks>
    Public Sub Init(ByVal setupData As IReleaseSetupDataNet, _
                    Optional ByVal customMenuCaption As String = "Custom", Optional ByVal customMenuItem As String() = Nothing, _
                    Optional ByVal isCustomIndex As Boolean = False, Optional ByVal MaxCustomMenuItem As Integer = 30, _
                    Optional ByVal singleType As Boolean = False)
        _setupData = setupData
        _customProperties = _setupData.CustomProperties

        Me._isCustomIndex = isCustomIndex
        _isSingleType = singleType

        ' Initialize the _contextMenu with setupData
        linkContextMenu.Init(setupData, customMenuCaption, customMenuItem, MaxCustomMenuItem, _isSingleType)

        ' Then build the menu with the specified items.
        linkContextMenu.BuildAndLoadMenus()

        ' An existing Source is kept, so calling Init again resets its text and data type but
        ' leaves its LinkSourceType unchanged.
        If _source Is Nothing Then
            _source = New Source
        End If

        With _source
            .Text = customMenuCaption
            .AscentDataType = KfxIndexFieldType.kfxIFT_Default
        End With

        _isSingleType = singleType
        ' Single-type boxes are read-only because their value comes from the menu; only the
        ' text-constant item turns editing on. A read-only TextBox shows the Control colour, so
        ' Window is set back while the box is enabled.
        If _isSingleType Then
            ValueBox.ReadOnly = True
            ValueBox.Cursor = Cursors.Arrow

            If ValueBox.Enabled Then
                ValueBox.BackColor = SystemColors.Window
            Else
                ValueBox.BackColor = SystemColors.Control
            End If
        End If
    End Sub

    '  The following property is a passthrough methods Property to Expose ValueBox.text
    ''' <summary>
    ''' Manipulate the valueBox Text via this property.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ValueBoxText() As String
        Get
            Return ValueBox.Text
        End Get
        Set(ByVal value As String)
            ' Marks the write below as programmatic and is cleared right after it, so later typing
            ' is still reported.
            _programaticTextChange = True

            'Update the Source
            If _source Is Nothing Then
                _source = New Source
            End If

            ' Source is updated before the text box so that sourceTextChanged listeners already
            ' see the new Source text.
            _source.Text = value
            ValueBox.Text = value

            'clean up _programaticTextChange function
            _programaticTextChange = False

            If _isSingleType Then
                'Update context menu check state
                Dim menuItems() As ToolStripItem
                'check if the menu has unlink action item
                menuItems = linkContextMenu.Items.Find(My.Resources.UnlinkFields, False)
                ' Find with False searches only top-level items, so the unlink item must sit on
                ' the root of the menu.
                If menuItems.Length >= 1 Then
                    'since there is no property change event in the control, the unlink menu enable property might not be updated when text box text changed
                    'so to make sure click on unlink menu item can clear links text, we have to update unlink menu enable property here
                    If Not String.IsNullOrEmpty(ValueBoxText) Then
                        menuItems(0).Enabled = True
                    End If
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Goes through ValueBoxText so Source.Text also gets the trimmed value.
    ''' </summary>
    Public Sub TrimSource()
        ValueBoxText = ValueBox.Text.Trim
    End Sub

#Region "Property to expose _isCustomIndex"
    ''' <summary>
    ''' Expose _isCustomIndex 'This property is a passthrough 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CustomIndexEnabled() As Boolean
        Get
            Return _isCustomIndex

        End Get
    End Property

#End Region


#Region "Menu Handlers"
    Private Sub linkContextMenu_menuCancelled() Handles linkContextMenu.menuCancelled
        RaiseEvent menuCancelled()
    End Sub

    Private Sub linkContextMenu_menuItemChosen(ByVal oMenuItem As System.Windows.Forms.ToolStripMenuItem) Handles linkContextMenu.menuItemChosen
        ' These defaults are written to Source at the end whenever the item has no Tag and no
        ' branch below sets a link type.
        Dim linkType As KfxLinkSourceType = KfxLinkSourceType.KFX_REL_UNDEFINED_LINK
        Dim ascentType As KfxIndexFieldType = KfxIndexFieldType.kfxIFT_Default
        Dim bStateChange As Boolean

        Dim menuItems() As ToolStripItem
        menuItems = linkContextMenu.Items.Find(My.Resources.UnlinkFields, False)

        ' In single-type menus the Tag holds a KfxIndexFieldType; otherwise it holds a
        ' KfxLinkSourceType.
        If oMenuItem.Tag IsNot Nothing Then
            If Me.IsSingleType Then
                ascentType = CType(oMenuItem.Tag, KfxIndexFieldType)
            Else
                linkType = CType(oMenuItem.Tag, KfxLinkSourceType)
            End If
        End If


        ' Choosing a submenu header only opens its dropdown and changes nothing.
        If oMenuItem.HasDropDownItems = True Then
            Exit Sub
        End If

        ' bStateChange also decides whether sourceChanged and sourceAfterChange fire at the end,
        ' so both follow sourceBeforeChange.
        If _source.Text <> oMenuItem.Name Then
            bStateChange = True
            RaiseEvent sourceBeforeChange(Me)
        End If

        'Need to check if the menu is custom menu or not
        If oMenuItem.OwnerItem Is Nothing Then ' This is a custom menu

            If _isSingleType = True Then
                Select Case oMenuItem.Name
                    Case My.Resources.UnlinkFields
                        Me.InsertText(String.Empty)
                        ' menuItems(0) assumes the unlink item exists at the top level of a
                        ' single-type menu.
                        menuItems(0).Enabled = False
                        oMenuItem.Enabled = False
                    Case My.Resources.TextConstant
                        ' The current text is kept only if it already is a text constant, so
                        ' switching from a field link starts with an empty box.
                        If _source.LinkSourceType = KfxLinkSourceType.KFX_REL_TEXTCONSTANT Then
                            Me.InsertText(ValueBoxText)
                        Else
                            Me.InsertText(String.Empty)
                        End If
                        menuItems(0).Enabled = True
                        _isEditMode = True
                        linkType = KfxLinkSourceType.KFX_REL_TEXTCONSTANT
                        'Set EditMode for a single type command control
                        ValueBox.Cursor = Cursors.Arrow
                        ' Editing stays on until FinishTextConstantEdit runs, either when the box
                        ' loses focus or when the menu is opened.
                        ValueBox.ReadOnly = Not _isEditMode
                        ValueBox.Focus()
                    Case Else
                End Select
            Else
                Me.InsertText(oMenuItem.Name)
            End If
        Else 'must be a menu item someplace so check parent

            Select Case oMenuItem.OwnerItem.Name
                Case My.Resources.BatchFields
                    ' The braces are doubled because String.Format treats them as literals. For a
                    ' field named Total this inserts {$Total}; capture values give {Total}, index
                    ' fields {@Total} and custom index items {#Total}.
                    Me.InsertText(String.Format("{{${0}}}", oMenuItem.Name))
                    If _isSingleType Then
                        menuItems(0).Enabled = True
                        linkType = KfxLinkSourceType.KFX_REL_BATCHFIELD
                    End If
                Case My.Resources.CaptureValues
                    Me.InsertText(String.Format("{{{0}}}", oMenuItem.Name))
                    If _isSingleType Then
                        menuItems(0).Enabled = True
                        linkType = KfxLinkSourceType.KFX_REL_VARIABLE
                    End If
                Case My.Resources.DocumentIndexFields
                    Me.InsertText(String.Format("{{@{0}}}", oMenuItem.Name))
                    If _isSingleType Then
                        menuItems(0).Enabled = True
                        linkType = KfxLinkSourceType.KFX_REL_INDEXFIELD
                    End If

                Case Else
                    ' Folder index fields sit one menu level deeper, so the grandparent is
                    ' checked; they use the same {@name} form as document index fields.
                    If oMenuItem.OwnerItem.OwnerItem IsNot Nothing AndAlso oMenuItem.OwnerItem.OwnerItem.Name = My.Resources.FolderIndexFields Then

                        Me.InsertText(String.Format("{{@{0}}}", oMenuItem.Name))
                        If Me.IsSingleType Then
                            menuItems(0).Enabled = True
                            linkType = KfxLinkSourceType.KFX_REL_INDEXFIELD
                        End If

                    ElseIf _isCustomIndex = True Then

                        Me.InsertText(String.Format("{{#{0}}}", oMenuItem.Name))
                        If Me.IsSingleType Then
                            menuItems(0).Enabled = True
                            linkType = KfxLinkSourceType.KFX_REL_VARIABLE
                        End If

                    Else
                        ' Without the custom-index option, any other submenu item inserts its
                        ' plain name.
                        Me.InsertText(oMenuItem.Name)
                    End If
            End Select
        End If

        ' Source is copied from the box after the insert, so in multi-type mode it holds the whole
        ' text, including any typed text around the token.
        _source.Text = Me.ValueBoxText
        _source.AscentDataType = ascentType
        _source.LinkSourceType = linkType

        If bStateChange Then
            RaiseEvent sourceChanged(Me)
            RaiseEvent sourceAfterChange(Me)
        End If
    End Sub

    Public Sub EnabledExtention()
        If ValueBox.Enabled Then
            ValueBox.BackColor = SystemColors.Window
        Else
            ValueBox.BackColor = SystemColors.Control
        End If
    End Sub

    ''' <summary>
    ''' Single-type boxes replace their whole text, while others replace the selection or insert at
    ''' the caret. The flag keeps this write from being reported as user typing.
    ''' </summary>
    Private Sub InsertText(ByVal text As String)
        If _isSingleType Then
            ValueBox.SelectAll()
        End If
        _programaticTextChange = True
        ValueBox.SelectedText = text
        _programaticTextChange = False
        If _isSingleType Then
            ValueBox.SelectAll()
        End If
    End Sub

#End Region

#Region "Display Menu UI"
    ''' <summary>
    ''' Handle link button click to show contextMenu
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LinkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkButton.Click
        DisplayLinkMenu()
    End Sub

    ''' <summary>
    ''' Running this first trims the typed constant and stores it in Source before a menu choice can
    ''' replace it.
    ''' </summary>
    Private Sub DisplayLinkMenu()
        'Make sure the current text has been saved.
        FinishTextConstantEdit()

        'Show menu at bottom left of valueBox.
        Dim menuLocation As New Point(0, LinkButton.Height)
        ' Set focus back to the parent and show the menu
        linkContextMenu.Show(LinkButton.PointToScreen(menuLocation))
    End Sub

    ''' <summary>
    ''' When UserControl TAPLinksBox get focus, Set focus to ValueBox.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TAPLinksBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        ' The link button is shown only while the control has focus.
        LinkButton.Visible = True
        ValueBox.Focus()
    End Sub

    ''' <summary>
    ''' When UserControl TAPLinksBox lose focus, save the text in Source.Text
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TAPLinksBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        ' Trims the text and stores it in Source through ValueBoxText.
        LinkButton.Visible = False
        'Assume if the user click to leave of the control than we are done editing the control.

        ValueBoxText = ValueBox.Text.Trim
    End Sub

    ''' <summary>
    ''' If text changed and it is a text constant, fire sourceUserTextChanged and ValueChanged event)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ValueBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ValueBox.TextChanged

        ' Only text constants report text changes here; linked values are reported through the
        ' menu handler's events instead.
        If _source.LinkSourceType <> KfxLinkSourceType.KFX_REL_TEXTCONSTANT Then
            Exit Sub
        End If

        RaiseEvent sourceTextChanged(Me)
        RaiseEvent ValueChanged(Me)
        If Not _programaticTextChange Then
            RaiseEvent sourceUserTextChanged(Me)

        End If
    End Sub

    ''' <summary>
    ''' Called from ValueBox.Leave and before the menu is shown. It trims the text, stores it in
    ''' Source and makes a single-type box read-only again.
    ''' </summary>
    Friend Sub FinishTextConstantEdit()
        _isEditMode = False

        ValueBoxText = ValueBox.Text.Trim

        ValueBox.ReadOnly = _isSingleType AndAlso Not _isEditMode
        ValueBox.Cursor = Cursors.Arrow
    End Sub

    Private Sub ValueBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ValueBox.Leave
        FinishTextConstantEdit()
    End Sub

#End Region

End Class
