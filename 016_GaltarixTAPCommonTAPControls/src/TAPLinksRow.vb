' Shows one link as a row: a destination text box on the left, a source text box on the right, and
' a link button that opens a menu of sources. Picking a menu item rewrites the row's ISource and
' its displayed container text, and a clone is kept to roll back a source whose text is too long.
' Text constants are edited in a second text box laid over the source box, and its text is
' mirrored into the source as it is typed. Three focus flags track which part holds focus, so
' highlighting is cleared only when all three have lost it, and events report source edits and
' changes to listeners.
Imports Galtarix.ReleaseLib

Public Class TAPLinksRow


    Public Event sourceTextChanged(ByVal row As TAPLinksRow)
    ''' <summary>
    ''' sourceTextChanged fires on any change to the source box text; this event fires only while
    ''' _programaticTextChange is False.
    ''' </summary>
    Public Event sourceUserTextChanged(ByVal row As TAPLinksRow)
    Public Event sourceChanged(ByVal row As TAPLinksRow)
    Public Event sourceBeforeChange(ByVal row As TAPLinksRow)
    Public Event sourceAfterChange(ByVal row As TAPLinksRow)
    Public Event sourceCancelChange(ByVal row As TAPLinksRow)
    Public Event menuCancelled()

    Private _spacing As Integer = 3

    Private _sourceBeforeEdit As ISource

    ''' <summary>
    ''' When True, changes to the source box text are treated as made by code. sourceTextBox_Leave
    ''' sets it, and only a successful menu pick clears it again.
    ''' </summary>
    Private _programaticTextChange As Boolean

    Private _disableUnlink As Boolean

    Private _destination As IDestination
    Private _source As ISource
    Private _tapLinks As TAPLinks
    ''' <summary>
    ''' -1 when idle, 0 while a menu pick is processed, and 1 after the source box hands focus to
    ''' the text constant editor, which makes the editor's next Leave skip copying its text back.
    ''' </summary>
    Private indicator As Integer = -1
    ''' <summary>
    ''' These three flags are True when the source box, the link button or the destination box,
    ''' respectively, does not hold focus; highlighting is reset only when the other two are also
    ''' True.
    ''' </summary>
    Private bSourceLost As Boolean = True
    Private bButtonLost As Boolean = True
    Private bTxtLost As Boolean = True
    Public Sub New(ByVal destination As IDestination, ByVal source As ISource, ByVal tapLinks As TAPLinks)
        MyBase.New()
        _tapLinks = tapLinks

        InitializeComponent()

        LinkButton.Image = My.Resources.LinksMenuArrow

        Width = _tapLinks.RowWidth(Nothing)
        _source = source
        _destination = destination
        ' The destination takes the owner's required prefix before its display name is read into
        ' the text box.
        _destination.RequiredAttributePrefix = _tapLinks.RequiredAttributePrefix
        destinationTextBox.Text = _destination.FormattedDisplayName
        destinationTextBox.HideSelection = True
        sourceTextBox.Text = source.ContainerText

        ' The menu is initialised from the owner, which also supplies the spacing and maximum text
        ' length; SetWidths runs last because it needs the new spacing and width.
        linkContextMenu.Init(_tapLinks)
        _spacing = _tapLinks.HorizontalSpacing
        sourceTextBox.MaxLength = _tapLinks.MaxEditTextLength
        SetWidths(_spacing)
    End Sub


    Public Overridable Property Spacing() As Integer
        Get
            Return _spacing
        End Get
        Set(ByVal value As Integer)
            _spacing = value
            ' Changing the spacing lays out the two text boxes again at once.
            SetWidths(_spacing)

        End Set
    End Property

    Public ReadOnly Property SourceText() As String
        Get
            Return sourceTextBox.Text

        End Get
    End Property


    Public Property Source() As ISource
        Get
            Return _source

        End Get

        Set(ByVal value As ISource)
            _source = value
            ' Assigning a source at once replaces the displayed text with its container text, so
            ' the value must not be Nothing.
            sourceTextBox.Text = _source.ContainerText
        End Set
    End Property

    Public Property Destination() As IDestination
        Get
            Return _destination

        End Get

        Set(ByVal value As IDestination)
            _destination = value

        End Set
    End Property

    Public ReadOnly Property IsLinked() As Boolean
        Get

            ' Linked means the displayed text is not empty, not that a source object is set.
            Return Not (SourceText = String.Empty)
        End Get
    End Property

    ''' <summary>
    ''' Declared without Overrides, so it hides the base Focus only when called through a
    ''' TAPLinksRow reference. Text constants open the editor; other sources select the whole source
    ''' text.
    ''' </summary>
    Public Sub Focus()
        If _source.SourceType = KFXLinkSourceType.KfxTextConst Then
            sourceTextBox_Enter(Me, New EventArgs)
        Else
            sourceTextBox.SelectAll()
            sourceTextBox.Focus()
        End If

    End Sub
    Public Shadows Sub RefreshMe()

        ' Lays the editor exactly over the source box and copies its text without moving focus;
        ' other source types leave the controls unchanged.
        If _source.SourceType = KFXLinkSourceType.KfxTextConst Then

            sourceTextBox.Visible = False
            sourceTextEditor.Visible = True
            sourceTextEditor.Enabled = True
            sourceTextEditor.ReadOnly = False
            sourceTextEditor.Size = sourceTextBox.Size
            sourceTextEditor.Top = sourceTextBox.Top
            sourceTextEditor.Left = sourceTextBox.Left
            sourceTextEditor.Enabled = True
            sourceTextEditor.Text = sourceTextBox.Text
            sourceTextEditor.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Restores the unhighlighted colours of all three text boxes without touching the focus flags.
    ''' </summary>
    Friend Sub LeaveMe()
        sourceTextBox.BackColor = SystemColors.Window
        sourceTextBox.ForeColor = SystemColors.ControlText
        sourceTextEditor.BackColor = SystemColors.Window
        sourceTextEditor.ForeColor = SystemColors.ControlText
        destinationTextBox.BackColor = SystemColors.Control
        destinationTextBox.ForeColor = SystemColors.ControlText
    End Sub

    Private Sub SetWidths(ByVal spacing As Integer)
        ' With Width 300 and spacing 3, the destination gets (300 - 3) \ 2 = 148, the source gets
        ' 300 - 148 - 3 = 149, and the source starts 3 pixels right of the destination.
        Dim destWidth As Integer = (Width - spacing) \ 2

        ' A manual destination size overrides the even split, and the source then takes whatever
        ' width remains.
        If _tapLinks.EnabledDestinationSizeManually Then
            destWidth = _tapLinks.DestinationSize

        End If

        Dim sourceWidth As Integer = Width - destWidth - spacing

        destinationTextBox.Width = destWidth
        sourceTextBox.Width = sourceWidth
        sourceTextBox.Left = destinationTextBox.Right + spacing

    End Sub

    Public Function Verify() As Boolean
        _destination.Verify(_source)
    End Function

    Friend Sub FinishTextConstantEdit()

        ' Every call raises sourceChanged and sourceAfterChange, whether or not the text changed.
        ' It runs on Enter, on source box Leave and before the menu opens.
        sourceTextBox.Text = sourceTextBox.Text
        RaiseEvent sourceChanged(Me)
        RaiseEvent sourceAfterChange(Me)

    End Sub

    Public Overrides Sub Refresh()
        destinationTextBox.Text = _destination.FormattedDisplayName
        sourceTextBox.Text = _source.ContainerText
        MyBase.Refresh()
    End Sub

    Friend Sub SetFocusOnSourceText()
        sourceTextBox.Focus()
    End Sub

    Private Sub DisplayLinkMenu(Optional ByVal bIsText As Boolean = False)
        FinishTextConstantEdit()
        ' The menu opens below the left edge of either the source box (keyboard) or the link
        ' button (click), using the link button height as the offset in both cases.
        Dim showPoint As Point = New Point(0, LinkButton.Height)

        If bIsText = True Then
            linkContextMenu.LoadFullMenu()
            linkContextMenu.Show(sourceTextBox.PointToScreen(showPoint))
        Else
            linkContextMenu.LoadFullMenu()
            linkContextMenu.Show(LinkButton.PointToScreen(showPoint))
        End If

    End Sub

    Private Sub linkButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LinkButton.Click
        DisplayLinkMenu()
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Windows.Forms.Message, ByVal keyData As Windows.Forms.Keys) As Boolean
        ' Enter commits a text constant edit but still goes to the base handler, so its default
        ' handling is kept.
        If keyData = Keys.Enter Then
            FinishTextConstantEdit()
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub sourceTextEditor_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles sourceTextEditor.Enter
        bSourceLost = False
        destinationTextBox.BackColor = SystemColors.Highlight
        destinationTextBox.ForeColor = SystemColors.HighlightText

    End Sub

    Private Sub sourceTextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles sourceTextBox.KeyDown, sourceTextEditor.KeyDown, destinationTextBox.KeyDown
        ' Any key pressed with Ctrl held is left to the text box's own handling.
        If e.Control Then
        ElseIf e.KeyCode = Keys.Down Then
            Dim getNextDown As Boolean
            Dim nextControl As Control
            ' Alt+Down opens the link menu under the source box. When the key came from the
            ' editor, the editor is first switched back to the highlighted display box.
            If e.Alt Then
                If CType(sender, TextBox).Name = sourceTextEditor.Name Then
                    sourceTextEditor.Visible = False
                    sourceTextBox.Visible = True
                    sourceTextBox.BackColor = SystemColors.Highlight
                    sourceTextBox.ForeColor = SystemColors.HighlightText
                End If
                DisplayLinkMenu(True)
            Else
                getNextDown = True
                ' Plain Down moves to the next row in the panel's tab order; on the last row
                ' nothing moves, but the key is still marked handled.
                nextControl = _tapLinks.linksPanel.GetNextControl(Me, getNextDown)
                If TypeOf nextControl Is TAPLinksRow Then
                    LeaveMe()
                    Dim row As TAPLinksRow = nextControl
                    row.Focus()
                End If
            End If
            e.Handled = True
        ElseIf e.KeyCode = Keys.Up Then
            Dim getPreviousUp As Boolean
            Dim nextControl As Control
            getPreviousUp = False
            ' Up goes to the previous row; when there is none, only the caret moves, to the start
            ' of the source box.
            nextControl = _tapLinks.linksPanel.GetNextControl(Me, getPreviousUp)
            If TypeOf nextControl Is TAPLinksRow Then
                LeaveMe()
                Dim row As TAPLinksRow = nextControl
                row.Focus()
            Else
                sourceTextBox.Select(0, 0)
            End If
            e.Handled = True
        ElseIf e.KeyCode = Keys.Right Then
            If CType(sender, TextBox).Name = sourceTextEditor.Name Then
                sourceTextEditor.Visible = False
                sourceTextBox.Visible = True
                sourceTextBox.BackColor = SystemColors.Highlight
                sourceTextBox.ForeColor = SystemColors.HighlightText
            End If
            ' Right opens the menu like Alt+Down, but unlike Up and Down it is not marked handled.
            DisplayLinkMenu(True)
        End If

    End Sub

    Private Sub TAPLinksRow_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Enter
        LinkButton.Visible = True
        ' Entering the row always passes focus to the source box, whose Enter handler chooses
        ' between display and edit mode.
        sourceTextBox.Focus()
    End Sub

    Private Sub TAPLinksRow_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Leave
        LinkButton.Visible = False
    End Sub

    Private Sub TAPLinksRow_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize

        ' Both text boxes follow the row height, and the widths are recomputed from the current
        ' spacing.
        destinationTextBox.Height = Height
        sourceTextBox.Height = Height
        SetWidths(_spacing)
    End Sub


    Private Sub sourceTextBox_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles sourceTextBox.Leave
        ' Leaving commits the text constant edit first; the source box then becomes read-only with
        ' the programmatic flag left set.
        FinishTextConstantEdit()
        bSourceLost = True
        If bButtonLost And bTxtLost Then
            LeaveMe()
        End If
        If (Not sourceTextBox.ReadOnly) Then
            _programaticTextChange = True
            sourceTextBox.ReadOnly = True
        End If


    End Sub

    Private Sub sourceTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles sourceTextBox.TextChanged
        RaiseEvent sourceTextChanged(Me)
        If _programaticTextChange = False Then
            RaiseEvent sourceUserTextChanged(Me)
        End If
    End Sub

    Private Sub linkContextMenu_menuCancelled() Handles linkContextMenu.menuCancelled
        RaiseEvent menuCancelled()
    End Sub

    Private Sub linkContextMenu_menuItemChosen(ByVal menuItem As ToolStripMenuItem) Handles linkContextMenu.menuItemChosen

        ' Marks a menu pick as in progress unless another state is already set.
        If indicator = -1 Then
            indicator = 0
        End If

        ' A clone is taken before any change so that an over-long result can be rolled back.
        Dim tempSource As ISource = _source.Clone
        Dim bSourceChanged As Boolean

        ' Items that own a submenu are headers and are ignored, apart from resetting indicator.
        If Not menuItem.HasDropDownItems Then
            ' sourceBeforeChange and the later change events fire only when the picked item's Name
            ' differs from the current source name.
            If _source.SourceName <> menuItem.Name Then
                bSourceChanged = True
                RaiseEvent sourceBeforeChange(Me)
            End If

            ' if the control is not in text editing mode then change it to text mode
            If menuItem.OwnerItem Is Nothing Then

                ' A top-level item, such as the text constant item or a custom item, switches the
                ' row into edit mode with the editor laid over the source box.
                sourceTextBox.Visible = False
                sourceTextEditor.Visible = True
                sourceTextEditor.Enabled = True
                sourceTextEditor.ReadOnly = False
                sourceTextEditor.Size = sourceTextBox.Size
                sourceTextEditor.Top = sourceTextBox.Top
                sourceTextEditor.Left = sourceTextBox.Left
                sourceTextEditor.Enabled = True
                ' Switching from a source that is not text starts an empty text constant; an
                ' existing text constant keeps its text in the editor.
                If _source.SourceType <> KFXLinkSourceType.KfxTextConst Then

                    sourceTextEditor.Text = String.Empty

                    sourceTextBox.Text = String.Empty
                    _source.SourceName = String.Empty
                    _source.SourceType = KFXLinkSourceType.KfxTextConst
                Else
                    sourceTextEditor.Text = sourceTextBox.Text
                End If


                sourceTextEditor.SelectAll()
                sourceTextEditor.Focus()

            Else

                sourceTextEditor.Visible = False
                sourceTextBox.Visible = True
                ' A field pick drops any previous container; only folder and table fields set one
                ' again below.
                _source.ContainerType = FieldContainerType.KfxFCTNone
                _source.ContainerName = String.Empty
                ' The owner item's Name selects the source type; batch fields, capture values and
                ' document index fields map directly.
                Select Case menuItem.OwnerItem.Name
                    Case My.Resources.BatchFields
                        _source.SourceName = menuItem.Name
                        _source.SourceType = KFXLinkSourceType.KfxBatchField
                    Case My.Resources.CaptureValues
                        _source.SourceName = menuItem.Name
                        _source.SourceType = KFXLinkSourceType.KfxCaptureValue
                    Case My.Resources.DocumentIndexFields
                        _source.SourceName = menuItem.Name
                        _source.SourceType = KFXLinkSourceType.KfxDocField
                    Case Else
                        ' this is a little convuluted but we come here only when the menu item we
                        'clicked on had a subheading
                        If Not menuItem.OwnerItem.OwnerItem Is Nothing Then
                            ' A field two levels down under the folder header, such as Num under
                            ' class Invoice, becomes a document field in folder container Invoice;
                            ' the table header works the same way with a table container.
                            If menuItem.OwnerItem.OwnerItem.Name = My.Resources.FolderIndexFields Then
                                _source.SourceName = menuItem.Name
                                _source.SourceType = KFXLinkSourceType.KfxDocField
                                _source.ContainerType = FieldContainerType.KfxFCTFolder
                                _source.ContainerName = menuItem.OwnerItem.Name

                            ElseIf menuItem.OwnerItem.OwnerItem.Name = My.Resources.TableIndexFields Then
                                _source.SourceName = menuItem.Name
                                _source.SourceType = KFXLinkSourceType.KfxDocField
                                _source.ContainerType = FieldContainerType.KfxFCTTable
                                _source.ContainerName = menuItem.OwnerItem.Name

                            End If
                        Else
                            ' An item under an unrecognised header that has no further owner is
                            ' taken as a text constant named after the item.
                            _source.SourceName = menuItem.Name
                            _source.SourceType = KFXLinkSourceType.KfxTextConst
                        End If
                End Select
            End If

            ' On failure only _source is restored; the control visibility changes made above
            ' remain.
            If Not ValidateSource() Then
                _source = tempSource
            Else

                ' The flag keeps this text update from being reported as a user edit.
                _programaticTextChange = True

                sourceTextBox.Text = _source.ContainerText
                _programaticTextChange = False
            End If
            If bSourceChanged = True Then

                RaiseEvent sourceChanged(Me)
                RaiseEvent sourceAfterChange(Me)
            End If
        End If

        ' Reset on every pick, including ignored headers.
        indicator = -1

    End Sub

    Public Function ValidateSource() As Boolean
        ' With a maximum of 10, a folder field shown as {@[Invoice].[Num]} has 18 characters and
        ' is rejected.
        If _source.ContainerText.Length > _tapLinks.MaxEditTextLength Then
            Return False
        End If
        Return True
    End Function

    'this is here to guard against the fact that this is a sign that the fields disappear
    Private Sub sourceTextBox_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles sourceTextBox.Enter
        If indicator = -1 Then
            indicator = 1
        End If

        ' Text constants hand focus to the editor and leave indicator at 1, so the editor's next
        ' Leave skips its write-back; other sources are highlighted in place.
        If _source.SourceType = KFXLinkSourceType.KfxTextConst Then

            sourceTextBox.Visible = False
            sourceTextEditor.Visible = True
            sourceTextEditor.Enabled = True
            sourceTextEditor.ReadOnly = False
            sourceTextEditor.Size = sourceTextBox.Size
            sourceTextEditor.Top = sourceTextBox.Top
            sourceTextEditor.Left = sourceTextBox.Left
            sourceTextEditor.Enabled = True
            sourceTextEditor.Text = sourceTextBox.Text
            sourceTextEditor.SelectAll()
            sourceTextEditor.Focus()
        Else
            bSourceLost = False
            sourceTextBox.BackColor = SystemColors.Highlight
            sourceTextBox.ForeColor = SystemColors.HighlightText
            destinationTextBox.BackColor = SystemColors.Highlight
            destinationTextBox.ForeColor = SystemColors.HighlightText
            indicator = -1
        End If
    End Sub

    'handlers for the link button enter and leave events
    Private Sub LinkButton_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles LinkButton.Enter
        ' Highlights the source and destination boxes while the link button has focus.
        bButtonLost = False
        sourceTextBox.BackColor = SystemColors.Highlight
        sourceTextBox.ForeColor = SystemColors.HighlightText
        destinationTextBox.BackColor = SystemColors.Highlight
        destinationTextBox.ForeColor = SystemColors.HighlightText
    End Sub
    Private Sub LinkButton_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles LinkButton.Leave
        bButtonLost = True
        ' Colours are reset only when neither text box holds focus either.
        If bSourceLost And bTxtLost Then
            sourceTextBox.BackColor = SystemColors.Window
            sourceTextBox.ForeColor = SystemColors.WindowText
            destinationTextBox.BackColor = SystemColors.Control
            destinationTextBox.ForeColor = SystemColors.WindowText
        End If
    End Sub

    Private Sub destinationTextBox_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles destinationTextBox.Leave
        bTxtLost = True
        If bSourceLost And bButtonLost Then
            sourceTextBox.BackColor = SystemColors.Window
            sourceTextBox.ForeColor = SystemColors.WindowText
            destinationTextBox.BackColor = SystemColors.Control
            destinationTextBox.ForeColor = SystemColors.WindowText
            ' The destination box also loses its selection when the whole row gives up focus.
            destinationTextBox.SelectionStart = 0
            destinationTextBox.SelectionLength = 0
        End If

    End Sub
    Private Sub destinationTextBox_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles destinationTextBox.Enter
        bTxtLost = False
        ' Entering the destination box always ends text constant editing by showing the display
        ' box.
        sourceTextEditor.Visible = False
        sourceTextBox.Visible = True
        sourceTextBox.BackColor = SystemColors.Highlight
        sourceTextBox.ForeColor = SystemColors.HighlightText
        destinationTextBox.BackColor = SystemColors.Highlight
        destinationTextBox.ForeColor = SystemColors.HighlightText
    End Sub
    Private Sub sourceTextEditor_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles sourceTextEditor.Leave
        ' Unless the source box has just handed focus over, the editor's text is copied back, the
        ' editor is hidden and the source's container is cleared.
        If (indicator <> 1) And sourceTextEditor.Visible = True Then
            'change it back to display mode
            sourceTextBox.Text = sourceTextEditor.Text
            sourceTextEditor.Visible = False
            sourceTextEditor.Enabled = False
            sourceTextBox.Visible = True
            _source.ContainerType = FieldContainerType.KfxFCTNone
        End If
        ' Colours and indicator are reset on every editor Leave.
        LeaveMe()
        indicator = -1
    End Sub
    Private Sub sourceTextEditor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles sourceTextEditor.TextChanged
        ' Each keystroke in the editor updates the display box and the source and forces the
        ' source to be a text constant; the display box change then raises sourceTextChanged.
        Dim newValue As String = sourceTextEditor.Text
        sourceTextBox.Text = newValue
        _source.SourceName = newValue
        _source.SourceType = KFXLinkSourceType.KfxTextConst
    End Sub
End Class
