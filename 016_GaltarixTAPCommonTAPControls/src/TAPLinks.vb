Imports Galtarix.TAPCommon.TAPLib
Imports System.ComponentModel
Imports Galtarix.ReleaseLib
Imports System.Linq

''' <summary>
''' TAPLinks.vb
''' Declarations of public members for the TAPLink control.
''' </summary>
Partial Public Class TAPLinks
    Inherits UserControl

    ''' <summary>
    ''' Gaps in pixels between stacked rows and between the panel and its neighbours. Row tops,
    ''' panel height and scroll steps are all computed with this value.
    ''' </summary>
    Private ReadOnly _VERTICAL_SPACING As Integer = 3
    Private ReadOnly _HORIZONTAL_SPACING As Integer = 3
    ''' <summary>
    ''' Upper bound applied only in the MaxEditTextLength setter. The initial value of
    ''' _maxEditTextLength is stored without this cap.
    ''' </summary>
    Private ReadOnly LARGEST_MAX_LENGTH As Integer = 254
    ''' <summary>
    ''' Page size. At most this many TAPLinksRow controls sit in linksPanel at once. All other rows
    ''' exist only as LogicalLinksRow entries in lstLogicalRows.
    ''' </summary>
    Private ReadOnly _NUMBER_ITEM_IN_PAGE As Integer = 1000
    Private _setupData As IReleaseSetupDataNet
    Private WithEvents _row As TAPLinksRow
    Private _rowTemplate As TAPLinksRow = Nothing
    Private _requiredChar As String = "*"
    Private _maxEditTextLength As Integer = 32767
    Private _rowHeight As Integer = 0
    Private _customMenuTextList As String()
    Private _customMenuCaption As String
    Private _requiredAttributePrefix As String = "*"
    Private _scrolledUp As Boolean
    Private _scrolledDown As Boolean
    Private _selectedRow As TAPLinksRow
    Private _selectedIndex As Integer = -1
    Private _nLastTop As Integer
    Private _destinationSizeManual As Boolean
    Private _iCurrentPage As Integer = 1
    Private _iMaxPage As Integer
    Private _customProperties As CustomPropertiesAdapter
    ''' <summary>
    ''' Every row across all pages, in display order. A row's index here is (page - 1) * 1000 + its
    ''' index in linksPanel.Controls; for example, page 3, panel index 5 is list index 2005.
    ''' </summary>
    Private lstLogicalRows As New List(Of LogicalLinksRow)()
    ''' <summary>
    ''' Largest Top a row may have within one page, set once from the first template row as (height
    ''' + 3) * 999. With a 24 pixel row that is 26973.
    ''' </summary>
    Private MAX_TOP As Integer
    ''' <summary>
    ''' Set while code rebuilds the panel or moves the selection, so
    ''' cboPaging_SelectionChangeCommitted ignores page changes made during that work.
    ''' </summary>
    Private _isLoading As Boolean = False
    ''' <summary>
    ''' Page the paging combo last showed. A committed selection equal to it does not reload the
    ''' panel.
    ''' </summary>
    Private iPreviousSelection As Integer = -1
    Private SelectedLogicalRow As LogicalLinksRow

    Public Sub New()
        Me.InitializeComponent()

        linksPanel.SuspendLayout()
        Me.SuspendLayout()
        pnlController.Enabled = False 'initially hide
        pnlController.Visible = False
        Me.AdjustSize(linksPanel)

        'Note: the TabStop property will be true when at least one row is added
        Me.TabStop = False 'TabStop is turned off until at least one row is added.

        linksPanel.ResumeLayout()
        Me.ResumeLayout()
    End Sub
    ''' <summary>
    ''' Holds the bounds of linksPanel before it is disposed, so the replacement panel can take the
    ''' same Top, Height and Width.
    ''' </summary>
    Private Class PanelInfo
        Dim _Top As Integer
        Dim _Height As Integer
        Dim _Width As Integer
        Property Top() As Integer
            Get
                Return _Top
            End Get
            Set(value As Integer)
                _Top = value
            End Set
        End Property
        Property Height() As Integer
            Get
                Return _Height
            End Get
            Set(value As Integer)
                _Height = value
            End Set
        End Property
        Property Width() As Integer
            Get
                Return _Width
            End Get
            Set(value As Integer)
                _Width = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Initializes the TAPLinks object. This must be called before using the TAPLinks object.
    ''' </summary>
    ''' <param name="setupData">setupData object. This is used to access the CustomProperty file</param>
    Public Sub Init(setupData As IReleaseSetupDataNet)
        ' Until this is set, CheckInit makes AddRow and AddLogicalRow throw
        ' InvalidOperationException.
        _setupData = setupData
        ' A Nothing setupData throws here, so _setupData is already assigned when that happens.
        _customProperties = _setupData.CustomProperties
    End Sub

    ''' <summary>
    ''' Returns the Width of the link panel
    ''' </summary>
    Friend ReadOnly Property RowWidth(Optional thePanel As Panel = Nothing) As Integer
        Get
            If thePanel Is Nothing Then
                thePanel = Me.linksPanel
            End If
            Dim scrollBarWidth As Integer = SystemInformation.VerticalScrollBarWidth
            ' Rows shrink by the system scrollbar width only while the vertical scrollbar is
            ' showing, so they never run under it.
            If thePanel.VerticalScroll.Visible Then
                'returns the width minus the scrollbar width.
                Return thePanel.Width - scrollBarWidth
            End If

            'no scrollbar. Returns the panel's width.
            Return thePanel.Width
        End Get
    End Property

    ''' <summary>
    ''' Returns the horizontal spacing value
    ''' </summary>
    Friend ReadOnly Property HorizontalSpacing As Integer
        Get
            Return _HORIZONTAL_SPACING
        End Get
    End Property

    ''' <summary>
    ''' Returns the IReleaseSetupDataNet object 'manager' object
    ''' </summary>
    Public ReadOnly Property ReleaseSetupData() As IReleaseSetupDataNet
        Get
            Return _setupData
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the text for the heading for the left column.
    ''' This corresponds to the sourceHeadingTextBox.Text property.
    ''' </summary>
    ''' <remarks>Default value is as ascent the Source heading text. This will be localized</remarks>
    <Description("Gets or sets the text for the heading for the left column.")> _
    <Category("Appearance")> _
    Public Property SourceHeadingText() As String
        Get
            ' _sourceHeadingTextBox is the backing field Visual Basic generates for the WithEvents
            ' field sourceHeadingTextBox.
            Return _sourceHeadingTextBox.Text
        End Get
        Set(value As String)
            _sourceHeadingTextBox.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the text for the heading for the right column.
    ''' This corresponds to the destinationHeadingTextBox.Text property
    ''' </summary>
    ''' <remarks>Default value is as ascent the Destination heading text. This will be localized</remarks>
    <Description("Gets or sets the text for the heading for the right column.")> _
    <Category("Appearance")> _
    Public Property DestinationHeadingText() As String
        Get
            Return _destinationHeadingTextBox.Text
        End Get
        Set(value As String)
            _destinationHeadingTextBox.Text = value
        End Set
    End Property

    <Description("Enable or disable manually size for the left column.")> _
    <Category("Appearance")> _
    Public Property EnabledDestinationSizeManually() As Boolean
        Get
            Return _destinationSizeManual
        End Get
        Set(value As Boolean)
            _destinationSizeManual = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the size for the heading for the right column.
    ''' This corresponds to the destinationHeadingTextBox.Width property
    ''' </summary>
    <Category("Appearance")> _
    <Description("Gets or sets the size for the heading for the right column.")> _
    Public Property DestinationSize() As Integer
        Get
            Return _destinationHeadingTextBox.Width
        End Get
        Set(value As Integer)
            _destinationHeadingTextBox.Width = value
            ' Moves and widens the source heading and resizes every row so the source column takes
            ' whatever width the destination column leaves.
            AdjustWidth(linksPanel)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the text prefix to be prepended to required destination attributes
    ''' </summary>
    ''' <value>The prefix string</value>
    ''' <remarks>Default value is "*"</remarks>
    <Category("Appearance")> _
    <Description("Gets or sets the text prefix to be prepended to required destination attributes")> _
    Public Property RequiredAttributePrefix() As String
        Get
            Return _requiredAttributePrefix
        End Get
        Set(value As String)
            _requiredAttributePrefix = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the maximum length for the text entered in a text box.
    ''' This corresponds to the TextBox.MaxLength property.
    ''' </summary>
    ''' <value>
    ''' The integer specifying the maximum length for the text entered in a text box.
    ''' The maximum value is 254.      
    ''' </value>
    <Description("The maximum length for the text entered in a text box. It sets the TextBox.MaxLength property.")> _
    <Category("Behavior")> _
    Public Property MaxEditTextLength() As Integer
        Get
            Return _maxEditTextLength
        End Get
        Set(value As Integer)
            _maxEditTextLength = value
            ' Values above 254 become 254. Zero and negative values are stored as given.
            If _maxEditTextLength > LARGEST_MAX_LENGTH Then
                _maxEditTextLength = LARGEST_MAX_LENGTH
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns all TAPLinksRow objects contained in the control.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property Rows() As IList(Of TAPLinksRow)
        Get
            Dim listRows As New List(Of TAPLinksRow)()

            ' Rows before the current page are built as new TAPLinksRow objects on every call.
            ' Setting Top or TabIndex on them reaches neither the panel nor lstLogicalRows.
            listRows.AddRange(GetLinksRows(lstLogicalRows.Take((_iCurrentPage - 1) * _NUMBER_ITEM_IN_PAGE)))

            ' Only this middle part holds the controls actually shown.
            listRows.AddRange(linksPanel.Controls.Cast(Of TAPLinksRow))

            ' Skips past the shown page. For example, page 2 of 2500 rows gives 1000 built, 1000
            ' live and 500 built.
            listRows.AddRange(GetLinksRows(lstLogicalRows.Skip((_iCurrentPage - 1) * _NUMBER_ITEM_IN_PAGE + linksPanel.Controls.Count)))
            Return listRows
        End Get
    End Property

    ''' <summary>
    ''' Returns all LogicalLinksRow objects contained in the control.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property LogicalLinksRows() As IList(Of LogicalLinksRow)
        Get
            ' The live list is returned, not a copy. Adding or removing through it changes paging
            ' data without touching the panel.
            Return lstLogicalRows
        End Get
    End Property

    ''' <summary>
    ''' Return all available TAPLinksRow objects contained in the control.
    ''' Do not use this property in database operation
    ''' Use Rows or LogicalLinksRows property instead
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property AvailableRows() As IList(Of TAPLinksRow)
        Get
            ' Holds only the current page's controls, at most 1000. Indexes here are
            ' page-relative.
            Return linksPanel.Controls.Cast(Of TAPLinksRow)().ToList()
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the menu item names for the custom menu.
    ''' </summary>
    ''' <remarks>Default value is "Custom". This will be localized</remarks>
    <Category("Appearance")> _
    <Description("Gets or sets the menu item names for the custom menu.")> _
    Public Property CustomMenuItems() As String()
        Get
            Return _customMenuTextList
        End Get
        Set(value As String())
            _customMenuTextList = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the caption for the custom menu. If not set, it will return the 
    ''' default caption.
    ''' </summary>
    ''' <remarks>Default value is "Custom". This will be localized</remarks>
    <Description("Gets or sets the caption for the custom menu.")> _
    <Category("Appearance")> _
    Public Property CustomMenuCaption() As String
        Get
            ' In Visual Basic a Nothing string equals "", so an unset caption also falls back to
            ' the resource text.
            If _customMenuCaption = "" Then
                _customMenuCaption = My.Resources.CustomConstants
            End If
            Return _customMenuCaption
        End Get
        Set(value As String)
            _customMenuCaption = value
        End Set
    End Property

    ''' <summary>
    ''' Checks if there are any links that are complete. If there is at least one link that is complete,
    ''' this will return true. Otherwise false.
    ''' If we only want to store complete links, the implementor should check for this property before doing a commit.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property HasLinkedRows() As Boolean
        Get
            ' True as soon as any row, on any page, has non-empty Source.Text. An empty list gives
            ' False.
            Dim firstPartialRow As LogicalLinksRow = lstLogicalRows.FirstOrDefault(Function(x) (Not String.IsNullOrEmpty(x.Source.Text)))
            If Not firstPartialRow Is Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the selected row.
    ''' </summary>
    Public ReadOnly Property SelectedRow As TAPLinksRow
        Get
            Return _selectedRow
        End Get
    End Property

    ''' <summary>
    ''' The RowTextChanged event is raised as the user edits the text in a link row on the TAPLinks
    ''' Control. When the event is raised, the Text property of the link row is updated.
    ''' </summary>
    Public Event RowTextChanged(row As TAPLinksRow)

    ''' <summary>
    ''' This event is raised when the user selects a piece of text or deletes a piece of text in the Links
    ''' control.
    ''' When the event is raised, the Text property of the selected row is updated in the TAPLinksRow.
    ''' </summary>
    ''' <param name="row">TAPLinksRow passed in with event</param>
    ''' <remarks>
    ''' Example VB:
    ''' Private Sub TAPLinks1_RowTextChanged(ByVal row As Galtarix.TAPCommon.TAPControls.TAPLinksRow) Handles TAPLinks1.RowUserTextChanged
    ''' End Sub
    ''' </remarks>
    Public Event RowUserTextChanged(row As TAPLinksRow)

    ''' <summary>
    ''' This event is raised when the user clicks off a previously selected row. A new row is selected and
    ''' this event is fired.
    ''' </summary>
    ''' <param name="row">TAPLinksRow passed in with event</param>
    ''' <remarks>
    ''' Example VB:
    ''' Private Sub TAPLinks1_RowChanged(ByVal row As Galtarix.TAPCommon.TAPControls.TAPLinksRow) Handles TAPLinks1.RowChanged
    ''' End Sub
    ''' </remarks>
    Public Event RowChanged(row As TAPLinksRow)

    ''' <summary>
    ''' This event is raised when the user taps a row.
    ''' </summary>
    ''' <param name="row">TAPLinksRow passed in with event</param>
    ''' <remarks>
    ''' Example VB:
    ''' Private Sub TAPLinks1_RowBeforeChange(ByVal row As Galtarix.TAPCommon.TAPControls.TAPLinksRow) Handles TAPLinks1.RowBeforeChange
    ''' End Sub
    ''' </remarks>
    Public Event RowBeforeChange(row As TAPLinksRow)

    ''' <summary>
    ''' This event is raised when the custom menu for the link row is completed.
    ''' </summary>
    ''' <param name="row">TAPLinksRow passed in with event</param>
    ''' <remarks>
    ''' Example VB:
    ''' Private Sub TAPLinks1_RowAfterChange(ByVal row As Galtarix.TAPCommon.TAPControls.TAPLinksRow) Handles TAPLinks1.RowAfterChange
    ''' End Sub
    ''' </remarks>
    Public Event RowAfterChange(row As TAPLinksRow)

    ''' <summary>
    ''' This event is raised when the user presses Cancel on the custom menu.
    ''' </summary>
    ''' <param name="row">TAPLinksRow passed in with event</param>
    ''' <remarks>
    ''' Example VB:
    ''' Private Sub TAPLinks1_RowAfterCancelChange(ByVal row As Galtarix.TAPCommon.TAPControls.TAPLinksRow)  Handles TAPLinks1.RowCancelChange
    ''' End Sub
    ''' </remarks>
    Public Event RowCancelChange(row As TAPLinksRow)


    ''' <summary>
    ''' This event is raised when the user presses Cancel on the Source selection menu.
    ''' </summary>
    Public Event MenuCancelled()

    ''' <summary>
    ''' This event is raised when a row is selected.
    ''' </summary>
    ''' <param name="row">TAPLinksRow passed in with event</param>
    ''' <remarks>
    ''' Example VB: 
    ''' Private Sub TAPLinks1_RowFocus(ByVal row As Galtarix.TAPCommon.TAPControls.TAPLinksRow) Handles TAPLinks1.RowFocus
    ''' End Sub  
    ''' </remarks>
    Public Event RowFocus(row As TAPLinksRow)

    ''' <summary>
    ''' This event is raised when a row loses focus.
    ''' </summary>
    ''' <param name="row">TAPLinksRow passed in with event</param>
    ''' <remarks>
    ''' Example VB:
    ''' Private Sub TAPLinks1_RowLeave(ByVal row As Galtarix.TAPCommon.TAPControls.TAPLinksRow)Handles TAPLinks1.RowLeave
    ''' End Sub
    ''' </remarks>
    Public Event RowLeave(row As TAPLinksRow)

End Class
