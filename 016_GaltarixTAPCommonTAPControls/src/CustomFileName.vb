' Hosts a single TAPLinksRow inside linksPanel as a one-line source editor for one named
' destination, and re-raises that row's events as its own. Init must run first: it stores the
' setup data, builds a Destination from the given name and required flag, and adds a row with
' empty source text. AddRow and RemoveRow keep _row and the panel's children in step, wiring and
' unwiring the same seven handlers so that a discarded row stops forwarding events. Resizing pins
' the control's height, and AdjustHeight trims the panel to a whole number of row heights.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Windows.Forms
Imports Galtarix.TAPCommon.TAPLib

Public Class CustomFileName
    Private ReadOnly _VERTICAL_SPACING As Integer = 0
    Private ReadOnly _HORIZONTAL_SPACING As Integer = 0
    ''' <summary>
    ''' Upper bound applied by the MaxEditTextLength setter, so setting 300 stores 254 while setting
    ''' 100 keeps 100.
    ''' </summary>
    Private ReadOnly LARGEST_MAX_LENGTH As Integer = 254
    Private ReadOnly _MINIMUM_HEIGHT As Integer = 20
    Private _setupData As IReleaseSetupDataNet
    ''' <summary>
    ''' The single live row; RemoveRow disposes it and sets it to Nothing before AddRow assigns a
    ''' replacement.
    ''' </summary>
    Private WithEvents _row As TAPLinksRow
    ''' <summary>
    ''' Starts at Int16.MaxValue (32767) and is clamped only when assigned through
    ''' MaxEditTextLength, so this default is not capped at 254.
    ''' </summary>
    Private _maxEditTextLength As Integer = Int16.MaxValue
    Private _rowHeight As Integer = 0
    Private _customMenuTextList() As String
    Private _customMenuCaption As String
    Private _requiredAttributePrefix As String = "*"
    Public Event RowTextChanged(ByVal row As TAPLinksRow)
    Public Event RowUserTextChanged(ByVal row As TAPLinksRow)
    Public Event RowChanged(ByVal row As TAPLinksRow)
    Public Event RowBeforeChange(ByVal row As TAPLinksRow)
    Public Event RowAfterChange(ByVal row As TAPLinksRow)
    Public Event RowCancelChange(ByVal row As TAPLinksRow)
    Public Event MenuCancelled()
    Private _customProperties As ICustomPropertiesNet

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Layout is suspended so that the initial sizing in AdjustSize is applied as one batch
        ' when layout resumes.
        linksPanel.SuspendLayout()
        Me.SuspendLayout()
        AdjustSize()
        ' To tab only to the lowest showing source
        Me.TabStop = False
        ' Add any initialization after the InitializeComponent() call.

        linksPanel.ResumeLayout()
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' setupData must not be Nothing, because its ICustomPropertiesNet member is read at once; an
    ''' empty strName makes AddRow throw an ArgumentException.
    ''' </summary>
    Public Sub Init(ByVal setupData As IReleaseSetupDataNet, ByVal strName As String, ByVal bRequired As Boolean)
        _setupData = setupData
        _customProperties = _setupData.ICustomPropertiesNet
        'create new destination and add single row

        Dim dest As New Destination()
        With dest
            .ID = strName
            .DisplayName = strName
            .Required = bRequired
        End With

        ' The row begins with blank source text; this overload also discards any row added by an
        ' earlier Init call.
        AddRow(dest, "")
    End Sub

    Friend ReadOnly Property RowWidth() As Integer
        Get
            Return linksPanel.Width
        End Get
    End Property

    Friend ReadOnly Property HorizontalSpacing() As Integer
        Get
            Return _HORIZONTAL_SPACING
        End Get
    End Property

    Friend ReadOnly Property ReleaseSetupData() As IReleaseSetupDataNet
        Get
            Return _setupData
        End Get
    End Property

    <Category("Appearance")> _
    <Description("Gets or sets the text prefix to be prepended to the required destination attributes")> _
    Public Property RequiredAttributePrefix() As String
        Get
            Return _requiredAttributePrefix
        End Get
        Set(ByVal value As String)
            _requiredAttributePrefix = value
        End Set
    End Property

    <Category("Behavior")> _
            <Description("The maximum length for the text entered in a text box. It sets the TextBox.MaxLength property.")> _
            Public Property MaxEditTextLength() As Integer
        Get
            Return _maxEditTextLength
        End Get
        Set(ByVal value As Integer)
            _maxEditTextLength = value
            If _maxEditTextLength > LARGEST_MAX_LENGTH Then
                _maxEditTextLength = LARGEST_MAX_LENGTH
            End If
        End Set
    End Property

    ''' <summary>
    ''' Builds a new list from the panel's children on each call, so changing the returned list does
    ''' not add or remove rows; every child must be a TAPLinksRow, or the cast throws.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property Rows() As System.Collections.Generic.IList(Of TAPLinksRow)
        Get
            Dim myCollection As New List(Of TAPLinksRow)
            For Each ctrl As Control In linksPanel.Controls
                Dim myRow As TAPLinksRow = CType(ctrl, TAPLinksRow)
                myCollection.Add(myRow)
            Next
            Return myCollection
        End Get
    End Property

    <Category("Appearance")> _
    <Description("Gets or sets the menu item names for the custom menu.")> _
    Public Property CustomMenuItems() As String()
        Get
            Return _customMenuTextList
        End Get
        Set(ByVal value As String())
            _customMenuTextList = value
        End Set
    End Property

    <Description("Gets or sets the caption for the custom menu.")> _
    <Category("Appearance")> _
    Public Property CustomMenuCaption() As String
        Get
            ' VB string equality treats Nothing as "", so both an unset caption and one set to ""
            ' fall back to the resource text, which is then stored.
            If _customMenuCaption = "" Then
                _customMenuCaption = My.Resources.Res.MENU_CUSTOM_CONSTANTS
            End If

            Return _customMenuCaption
        End Get
        Set(ByVal value As String)
            _customMenuCaption = value
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property HasLinkedRows() As Boolean
        Get
            ' With no rows the loop does not run, and the result is False.
            For Each row As TAPLinksRow In Rows
                If row.IsLinked Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property

#Region " Private Methods "
    Private Sub AddRow(ByVal destination As IDestination, ByVal sourceText As String)
        Dim source As New Source()
        With source
            .Text = sourceText
            .SourceType = -1 'not used
            .AscentDataType = 0 'not used
        End With
        ' Clearing first means the panel holds at most one row, because the ISource overload is
        ' called only from here.
        RemoveRow()
        AddRow(destination, source)
    End Sub

    Private Sub AddRow(ByVal destination As IDestination, ByVal source As ISource)
        CheckInit()
        ' Both overloads reach this point only after CheckInit has passed; StackFrame(False)
        ' supplies the current method name, AddRow, for the message.
        If destination.DisplayName = "" Then
            Dim st As New StackFrame(False)
            Dim sMsg As String = String.Format("The 'Name' member of the {0} is empty in {1}.{2}", _
                                                GetType(IDestination).Name, _
                                                Me.GetType().Name, _
                                                st.GetMethod().Name)
            Throw New ArgumentException(sMsg)
        End If

        ' The destination field is disabled, so only the source side of the row is editable here.
        _row = New TAPLinksRow(destination, source, Me, True)
        _row.DisableDestinationField = True
        Me.BorderStyle = BorderStyle.None
        linksPanel.BorderStyle = BorderStyle.None
        linksPanel.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)

        _row.EnableRow(Me.Enabled)

        ' The first row sits at the top and turns tab stops back on, after the constructor turned
        ' them off; any later row would stack below the last child, plus the spacing, which is 0.
        If linksPanel.Controls.Count = 0 Then
            _row.Top = 0
            Me.TabStop = True
        Else
            _row.Top = linksPanel.Controls(linksPanel.Controls.Count - 1).Bottom + _VERTICAL_SPACING
        End If

        AddHandler _row.sourceTextChanged, AddressOf RowTextChangedHandler
        AddHandler _row.sourceUserTextChanged, AddressOf RowUserTextChangedHandler
        AddHandler _row.sourceChanged, AddressOf RowChangedHandler
        AddHandler _row.sourceBeforeChange, AddressOf RowBeforeChangeHandler
        AddHandler _row.sourceAfterChange, AddressOf RowAfterChangeHandler
        AddHandler _row.sourceCancelChange, AddressOf RowAfterCancelHandler
        AddHandler _row.menuCancelled, AddressOf MenuCancelledHandler
        linksPanel.Controls.Add(_row)
        ' Height is fitted only on the first row, because AdjustHeight measures the row height
        ' from the first child.
        If linksPanel.Controls.Count = 1 Then
            AdjustHeight()
        End If

    End Sub

    Private Sub RemoveRow()
        ' Controls.Clear removes the row without disposing it, so the handlers are detached and
        ' Dispose is called explicitly.
        linksPanel.Controls.Clear()
        If _row IsNot Nothing Then
            RemoveHandler _row.sourceTextChanged, AddressOf RowTextChangedHandler
            RemoveHandler _row.sourceUserTextChanged, AddressOf RowUserTextChangedHandler
            RemoveHandler _row.sourceChanged, AddressOf RowChangedHandler
            RemoveHandler _row.sourceBeforeChange, AddressOf RowBeforeChangeHandler
            RemoveHandler _row.sourceAfterChange, AddressOf RowAfterChangeHandler
            RemoveHandler _row.sourceCancelChange, AddressOf RowAfterCancelHandler
            RemoveHandler _row.menuCancelled, AddressOf MenuCancelledHandler
            _row.Dispose()
            _row = Nothing
        End If
    End Sub
#End Region

    ''' <summary>
    ''' The ID must match an existing row's destination ID; otherwise GetRowByID returns Nothing and
    ''' the Focus call fails.
    ''' </summary>
    Public Sub SetLinkFocus(ByVal destinationID As String)
        Dim row As TAPLinksRow = GetRowByID(destinationID)
        row.Focus()
    End Sub

    ''' <summary>
    ''' Linear search that returns the first row whose destination ID equals the argument, or
    ''' Nothing when none does.
    ''' </summary>
    Public Function GetRowByID(ByVal ID As String) As TAPLinksRow
        For Each row As TAPLinksRow In Rows
            If row.Destination.ID = ID Then
                Return row
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Delegates validation to each row in panel order.
    ''' </summary>
    Public Sub Verify()
        For Each row As TAPLinksRow In Rows
            row.Verify()
        Next
    End Sub
#Region " Private Event Handlers "

    ''' <summary>
    ''' Guard used by AddRow; _setupData is set only by Init.
    ''' </summary>
    Private Sub CheckInit()
        If _setupData Is Nothing Then
            Throw New InvalidOperationException("You must initialize TAPLinks before using it.  Call Init().")
        End If
    End Sub

    ''' <summary>
    ''' Each forwarding handler passes the same row on, so subscribers can handle row events without
    ''' referencing _row, which is replaced whenever Init runs.
    ''' </summary>
    Private Sub RowTextChangedHandler(ByVal row As TAPLinksRow)
        RaiseEvent RowTextChanged(row)
    End Sub

    Private Sub RowUserTextChangedHandler(ByVal row As TAPLinksRow)
        RaiseEvent RowUserTextChanged(row)
    End Sub

    Private Sub RowChangedHandler(ByVal row As TAPLinksRow)
        RaiseEvent RowChanged(row)
    End Sub

    Private Sub RowBeforeChangeHandler(ByVal row As TAPLinksRow)
        RaiseEvent RowBeforeChange(row)
    End Sub

    Private Sub RowAfterChangeHandler(ByVal row As TAPLinksRow)
        RaiseEvent RowAfterChange(row)
    End Sub

    Private Sub RowAfterCancelHandler(ByVal row As TAPLinksRow)
        RaiseEvent RowCancelChange(row)
    End Sub

    Private Sub MenuCancelledHandler()
        RaiseEvent MenuCancelled()
    End Sub

#End Region

#Region " Private Adjust Methods "
    ''' <summary>
    ''' Example: a control height of 22 with a 20-pixel row gives _rowHeight 20 and iRows 22\20 = 1,
    ''' so the panel becomes 20 high and LargeChange becomes 0. With no rows, the panel simply fills
    ''' the control's height.
    ''' </summary>
    Private Sub AdjustHeight()
        If linksPanel IsNot Nothing Then
            linksPanel.Height = Me.Height - _VERTICAL_SPACING
            linksPanel.Top = _VERTICAL_SPACING
            If linksPanel.Controls.Count > 0 Then
                _rowHeight = linksPanel.Controls(0).Height + _VERTICAL_SPACING
                Dim iRows As Integer = linksPanel.Height \ _rowHeight
                linksPanel.Height = (iRows * _rowHeight) - _VERTICAL_SPACING
                linksPanel.Top = _VERTICAL_SPACING
                linksPanel.VerticalScroll.SmallChange = _rowHeight
                ' A page scroll moves one row less than the visible count, so the last visible row
                ' stays in view.
                linksPanel.VerticalScroll.LargeChange = (iRows - 1) * _rowHeight
            End If
        End If
    End Sub

    Private Sub AdjustWidth()
        If linksPanel IsNot Nothing Then
            Dim width As Integer = (RowWidth - _HORIZONTAL_SPACING) \ 2
            Dim x As Integer = RowWidth - width - _HORIZONTAL_SPACING
            AdjustRowWidth()
        End If
    End Sub

    ''' <summary>
    ''' Every row takes the full panel width, read through RowWidth.
    ''' </summary>
    Private Sub AdjustRowWidth()
        If linksPanel IsNot Nothing AndAlso linksPanel.Controls.Count > 0 Then
            For Each ctrl As Control In linksPanel.Controls
                Dim Row As TAPLinksRow = CType(ctrl, TAPLinksRow)
                Row.Width = RowWidth
            Next
        End If
    End Sub

    Private Sub AdjustSize()
        AdjustHeight()
        AdjustWidth()
    End Sub
#End Region

#Region " Control Event Handlers "
    ''' <summary>
    ''' Keeps the row's enabled state matching the control's own, which AddRow also applied when the
    ''' row was created.
    ''' </summary>
    Private Sub CustomFileName_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        If _row IsNot Nothing Then
            _row.EnableRow(Me.Enabled)
        End If
    End Sub

    Private Sub CustomFileName_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Any resize forces the height back to 22, so only the width follows the layout; the
        ' nested Resize raised by this assignment sets the same value and changes nothing further.
        Me.Height = 22
    End Sub

#End Region
End Class
