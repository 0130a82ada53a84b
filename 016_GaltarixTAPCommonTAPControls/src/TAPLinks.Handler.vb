Imports System.Threading
Imports System.Linq

Partial Public Class TAPLinks
    Private Sub RowTextChangedHandler(row As TAPLinksRow)
        RaiseEvent RowTextChanged(row)
    End Sub

    Private Sub RowUserTextChangedHandler(row As TAPLinksRow)
        RaiseEvent RowUserTextChanged(row)
    End Sub

    Private Sub RowChangedHandler(row As TAPLinksRow)
        RaiseEvent RowChanged(row)
    End Sub

    Private Sub RowBeforeChangeHandler(row As TAPLinksRow)
        RaiseEvent RowBeforeChange(row)
    End Sub

    Private Sub RowAfterChangeHandler(row As TAPLinksRow)
        RaiseEvent RowAfterChange(row)
    End Sub

    Private Sub RowAfterCancelHandler(row As TAPLinksRow)
        RaiseEvent RowCancelChange(row)
    End Sub

    Private Sub MenuCancelledHandler()
        RaiseEvent MenuCancelled()
    End Sub


    ''' <summary>
    ''' Adjusts the height of the link panel to be the height of the heading text boxes (sourceHeadingTextBox and destinationHeadingTextBox) plus any spacing.
    ''' </summary>
    ''' <param name="thePanel"></param>
    Private Sub AdjustHeight(thePanel As Panel)
        ' Bottom margin used when the paging bar is off.
        Dim adjustedControllerHeight As Integer = _VERTICAL_SPACING
        Dim topPosition As Integer
        ' Enabled is set together with Visible everywhere, so it serves as the paging bar's
        ' visibility flag.
        If (pnlController.Enabled) Then
            'The controller is enabled. We have to handle the case where the links panel can fit.
            topPosition = ClientRectangle.Height - pnlController.Height - _VERTICAL_SPACING

            ' The paging bar is pinned to the bottom, and the links panel ends above it.
            If pnlController.Top <> topPosition Then
                pnlController.Top = topPosition
            End If
            'We set the top position in the call above, but here we have to find out the number of pixels that the controller is pushed down by.
            'The bottom of the links panel should be at this location, and also the bottom of the destination text box. Note: this is true for RTL cases also.
            adjustedControllerHeight = ClientRectangle.Height - pnlController.Top
        End If

        If Not thePanel Is Nothing Then
            ' For example, Height 300, heading 20 and no paging bar gives 300 - 20 - 3 - 6 = 271.
            thePanel.Height = Me.Height - destinationHeadingTextBox.Height - adjustedControllerHeight - 2 * _VERTICAL_SPACING
            thePanel.Top = destinationHeadingTextBox.Bottom + _VERTICAL_SPACING
            If thePanel.Controls.Count > 0 Then
                ' The row step is taken from the first control and assumes every row has that
                ' height.
                _rowHeight = thePanel.Controls(0).Height + _VERTICAL_SPACING

                Dim nRows As Integer = thePanel.Height \ _rowHeight
                thePanel.VerticalScroll.SmallChange = _rowHeight
                ' A page scroll moves one row less than fits, but at least one row. For example,
                ' 271 / 27 gives 10 rows, so LargeChange is 9 * 27 = 243.
                thePanel.VerticalScroll.LargeChange = Math.Max(1, nRows - 1) * _rowHeight
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adjusts the widths for left and right column. For any column that is not manually resized,
    ''' the size of the resized column is adjusted to the width of the Links Control.
    ''' To adjust the widths. subtract the width of the unresized column from the width of the Links control :
    ''' ie. ActualWidth = Control Width - Unsized. Column Width.
    ''' NOTE: Also accounts for the left-right mirrored case, for RTL languages.
    ''' </summary>
    ''' <param name="thePanel">A Panel object</param>
    Private Sub AdjustWidth(thePanel As Panel)
        If Not thePanel Is Nothing Then
            Dim destinationWidth As Integer = destinationHeadingTextBox.Width
            ' The source heading starts 3 pixels right of the destination heading and takes the
            ' remaining row width.
            sourceHeadingTextBox.Left = destinationHeadingTextBox.Right + _HORIZONTAL_SPACING
            Dim sourceWidth As Integer = RowWidth(thePanel) - destinationWidth - _HORIZONTAL_SPACING
            sourceHeadingTextBox.Width = sourceWidth
            AdjustRowWidth(thePanel)
        End If
    End Sub

    ''' <summary>
    ''' Adjusts the width of the TAPLinksRows in the link panel
    ''' </summary>
    Private Sub AdjustRowWidth(thePanel As Panel)
        ' Rows are left unchanged when the content fits within the client area in both directions.
        If (thePanel.DisplayRectangle.Width < thePanel.ClientRectangle.Width _
            AndAlso thePanel.DisplayRectangle.Height < thePanel.ClientRectangle.Height) Then
            ' we don't want to change row width because some race condition might occur
            Return
        Else
            If Not thePanel Is Nothing AndAlso thePanel.Controls.Count > 0 Then
                Dim nCurrentRowWidth As Integer = RowWidth(thePanel)
                For Each control As Control In thePanel.Controls
                    ' Late-bound conversion. Any non-TAPLinksRow control in the panel throws
                    ' InvalidCastException here.
                    Dim row As TAPLinksRow = control

                    If row.Width <> nCurrentRowWidth Then
                        row.Width = nCurrentRowWidth 'resize all rows
                        row.RefreshMe()
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adjusts height and widths.
    ''' </summary>
    ''' <param name="thePanel">A Panel object</param>
    Private Sub AdjustSize(thePanel As Panel)
        AdjustHeight(thePanel)
        AdjustWidth(thePanel)
    End Sub

    ''' <summary>
    ''' Handles the resizing of the TAPLinks control. No adjustment is made here.
    ''' </summary>
    ''' <param name="sender">The TAPLinks control</param>
    ''' <param name="e">Not used</param>
    Private Sub TAPLinks_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
    End Sub

    ''' <summary>
    ''' Checks that we always scroll by a full row
    ''' </summary>
    Private Sub linksPanel_Scroll(sender As Object, e As ScrollEventArgs) Handles linksPanel.Scroll
        If e.ScrollOrientation = ScrollOrientation.VerticalScroll Then
            ' Only thumb drags record the direction, and the snap on release uses it.
            If e.Type = ScrollEventType.ThumbTrack AndAlso e.OldValue <> e.NewValue Then
                If e.NewValue < e.OldValue Then
                    _scrolledUp = True
                    _scrolledDown = False
                Else
                    _scrolledDown = True
                    _scrolledUp = False
                End If
            End If

            ' On thumb release, a value between row boundaries is snapped. Upward rounds down,
            ' downward rounds up; with step 27 and value 100, up gives 81 and down gives 108.
            If e.Type = ScrollEventType.ThumbPosition AndAlso _rowHeight > 0 AndAlso e.NewValue Mod _rowHeight <> 0 Then
                Dim scrollingPanel As Panel = DirectCast(sender, Panel)
                If _scrolledUp Then
                    scrollingPanel.VerticalScroll.Value = scrollingPanel.VerticalScroll.Value \ _rowHeight * _rowHeight
                Else
                    If _scrolledDown Then
                        scrollingPanel.VerticalScroll.Value = (scrollingPanel.VerticalScroll.Value \ _rowHeight + 1) * _rowHeight
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Ceiling division, then selects the last page and its first row. For example, 2500 rows give
    ''' page 3 and index 2000.
    ''' </summary>
    Private Sub UpdatePageInfo()
        ' To identify total num of rows
        ' Divide by the page size -> get how many pages because each page contains 1000 items
        Dim iTotalItem As Integer = lstLogicalRows.Count
        Dim iModItem As Integer = iTotalItem Mod _NUMBER_ITEM_IN_PAGE
        If iModItem = 0 Then
            _iMaxPage = CInt(iTotalItem / _NUMBER_ITEM_IN_PAGE)
        Else
            _iMaxPage = CInt((iTotalItem - iModItem) / _NUMBER_ITEM_IN_PAGE + 1)
        End If
        _iCurrentPage = _iMaxPage
        _selectedIndex = (_iCurrentPage - 1) * _NUMBER_ITEM_IN_PAGE
        iPreviousSelection = _iMaxPage
    End Sub

    Private Sub UpdateSelectedIndex(selectedRow As TAPLinksRow)
        If selectedRow Is Nothing Then
            _selectedIndex = -1
        Else
            ' Reads the field, which SetSelectedRow has just set to the argument. A row not in the
            ' panel yields the page offset minus 1.
            _selectedIndex = linksPanel.Controls.IndexOf(_selectedRow) + (_iCurrentPage - 1) * _NUMBER_ITEM_IN_PAGE
        End If
    End Sub

    Private Sub UpdateSelectedRow(selectedIndex As Integer)
        If selectedIndex < 0 Then
            _selectedRow = Nothing
        Else
            Dim iSelectedIndex As Integer = selectedIndex - (_iCurrentPage - 1) * _NUMBER_ITEM_IN_PAGE
            If iSelectedIndex > 0 And iSelectedIndex < linksPanel.Controls.Count Then
                _selectedRow = linksPanel.Controls(iSelectedIndex)
            End If
        End If
    End Sub

    Private _panelInfo As PanelInfo
    ''' <summary>
    ''' Unless isFirstTime, each call disposes linksPanel and builds a new panel filled with fresh
    ''' row controls for the current page. Old row objects are dropped.
    ''' </summary>
    Private Sub UpdatePanel(Optional isFirstTime As Boolean = False)
        If lstLogicalRows.Count = 0 Then
            _selectedIndex = -1
            _iMaxPage = 0
            iPreviousSelection = -1
            pnlController.Enabled = False
            pnlController.Visible = False
            If linksPanel IsNot Nothing AndAlso Not linksPanel.IsDisposed Then
                Me._panelInfo = New PanelInfo With {.Height = linksPanel.Height,
                                                        .Width = linksPanel.Width,
                                                        .Top = linksPanel.Top}
                linksPanel.Dispose()
                While linksPanel.Disposing
                    Thread.Sleep(10)
                End While
                linksPanel = Nothing
            End If
            linksPanel = New Panel()
            If Me._panelInfo IsNot Nothing Then
                linksPanel.Top = _panelInfo.Top
                linksPanel.Height = _panelInfo.Height
                linksPanel.Width = _panelInfo.Width
            End If
            linksPanel.AutoScroll = True
            linksPanel.AutoSizeMode = AutoSizeMode.GrowAndShrink
            Me.Controls.Add(linksPanel)
            Return
        End If
        'issue related to create a new panel. Specially when the control is generated in the designer.
        'This prevents duplication of the panel with every addition of rows.
        If Not isFirstTime Then
            If linksPanel IsNot Nothing AndAlso Not linksPanel.IsDisposed Then
                ' CSBR-10783 we must dispose old panel to avoid memory leak
                Me._panelInfo = New PanelInfo With {.Height = linksPanel.Height,
                                                        .Width = linksPanel.Width,
                                                        .Top = linksPanel.Top}
                linksPanel.Dispose()
                While linksPanel.Disposing
                    Thread.Sleep(10)
                End While
                linksPanel = Nothing
            End If
            ' Be sure that old panel never attach with this link control
            linksPanel = New Panel()
            ' Only Top, Height and Width are carried over from the old panel.
            If Me._panelInfo IsNot Nothing Then
                linksPanel.Top = _panelInfo.Top
                linksPanel.Height = _panelInfo.Height
                linksPanel.Width = _panelInfo.Width
            End If
            linksPanel.AutoScroll = True
            linksPanel.AutoSizeMode = AutoSizeMode.GrowAndShrink
            Me.Controls.Add(linksPanel)
        Else
            ' isFirstTime keeps the designer-created panel and only records its bounds.
            Me._panelInfo = New PanelInfo With {.Height = linksPanel.Height,
                                                    .Width = linksPanel.Width,
                                                    .Top = linksPanel.Top}
        End If

        ' With no selection the new panel stays empty.
        If _selectedIndex < 0 Then
            Return
        End If

        _isLoading = True
        ' If items is greater than number item in a page, enable control
        If lstLogicalRows.Count > _NUMBER_ITEM_IN_PAGE Then
            ' Only the current page's slice becomes controls. At most one page shows everything
            ' and hides paging.
            pnlController.Enabled = True
            pnlController.Visible = True
            Dim lstTops As IEnumerable(Of LogicalLinksRow) = lstLogicalRows.Skip((_iCurrentPage - 1) * _NUMBER_ITEM_IN_PAGE).Take(_NUMBER_ITEM_IN_PAGE)
            UpdateRowWith(lstTops)
            linksPanel.Controls.AddRange(GetLinksRows(lstTops))
        Else
            pnlController.Enabled = False
            pnlController.Visible = False
            UpdateRowWith(lstLogicalRows)
            linksPanel.Controls.AddRange(GetLinksRows(lstLogicalRows.ToArray))
        End If
        UpdateLinkPanelPosition(linksPanel)
        ' The index must fall within the shown page or Controls throws. For example, index 2005 on
        ' page 3 is control 5.
        _selectedRow = linksPanel.Controls(_selectedIndex - (_iCurrentPage - 1) * _NUMBER_ITEM_IN_PAGE)
        _selectedRow.Focus()
        _isLoading = False
    End Sub
    Private Sub UpdateLinkPanelPosition(thePanel As Panel)
        Dim lastRowSelected As TAPLinksRow = _selectedRow
        Dim prevSelectedIndex As Integer = _selectedIndex
        ' Focusing row 0 raises Enter, which changes the selection, so the selection is saved
        ' above and restored below.
        thePanel.Controls(0).Focus()
        thePanel.Controls(0).Top = 0
        For i As Integer = 1 To thePanel.Controls.Count - 1 Step 1
            ' Tops are re-stacked from 0 in Controls order, which undoes any custom Top values on
            ' the rows.
            thePanel.Controls(i).Top = thePanel.Controls(i - 1).Bottom + _VERTICAL_SPACING
        Next
        AdjustSize(thePanel)
        _selectedRow = lastRowSelected
        _selectedIndex = prevSelectedIndex
    End Sub

    Private Sub RowEnterHandler(sender As [Object], e As EventArgs)
        ' Any exception during selection or in a RowFocus handler is swallowed, so focus changes
        ' do not throw.
        Try
            'Note: For linked rows, RowEnterHandler is called twice.
            Dim focusedRow As TAPLinksRow = DirectCast(sender, TAPLinksRow)
            _selectedRow = focusedRow
            SetSelectedRow(_selectedRow)
            RaiseEvent RowFocus(focusedRow)
        Catch
        End Try

    End Sub

    Private Sub UpdateRowWith(lstLogicalRows As IEnumerable(Of LogicalLinksRow))
        Dim iOffset As Integer = SystemInformation.VerticalScrollBarWidth
        ' The content counts as scrolling when the display height reaches the client height, and
        ' the row width is reduced by the scrollbar.
        Dim hasScroll As Boolean = linksPanel.DisplayRectangle.Height >= linksPanel.ClientRectangle.Height
        For Each lRow As LogicalLinksRow In lstLogicalRows
            If hasScroll Then
                lRow.RowWidth = linksPanel.Width - iOffset
            Else
                lRow.RowWidth = linksPanel.Width
            End If
        Next
    End Sub

    Private Sub RowLeaveHandler(sender As [Object], e As EventArgs)
        Try
            Dim leaveRow As TAPLinksRow = DirectCast(sender, TAPLinksRow)
            If leaveRow IsNot Nothing Then
                leaveRow.LeaveMe()
            End If

            RaiseEvent RowLeave(leaveRow)
        Catch
        End Try
    End Sub

    Private Sub cboPaging_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cboPaging.SelectionChangeCommitted
        ' We want to avoid doing anything when loading time
        If _isLoading Then
            ' Ignores page changes raised while the panel is being rebuilt.
            Return
        End If
        ' 1. Get current page
        _iCurrentPage = CInt(cboPaging.SelectedItem)
        If iPreviousSelection = _iCurrentPage Then
            Return
        End If
        ' Selects the first row of the chosen page.
        _selectedIndex = (_iCurrentPage - 1) * _NUMBER_ITEM_IN_PAGE
        UpdateSelectedRow(_selectedIndex)
        ' 2. Reload current panel by page
        UpdatePanel()
        ' 3. Update prevpage
        iPreviousSelection = _iCurrentPage
    End Sub
    Private Function GetLinksRow(lRow As LogicalLinksRow, Optional CopiedStyle As TAPLinksRow = Nothing) As TAPLinksRow
        Dim height As Integer = lRow.RowHeight
        Dim width As Integer = lRow.RowWidth
        ' A style row, when given, overrides the stored height and width.
        If Not CopiedStyle Is Nothing Then
            height = CopiedStyle.Height
            width = CopiedStyle.Width
        End If

        Dim link As TAPLinksRow = New TAPLinksRow(lRow.Destination, lRow.Source, Me) With {
            .Top = lRow.RowTop,
            .Height = height,
            .Width = width
        }
        AddHandler link.sourceTextChanged, AddressOf RowTextChangedHandler
        AddHandler link.sourceUserTextChanged, AddressOf RowUserTextChangedHandler
        AddHandler link.sourceChanged, AddressOf RowChangedHandler
        AddHandler link.sourceBeforeChange, AddressOf RowBeforeChangeHandler
        AddHandler link.sourceAfterChange, AddressOf RowAfterChangeHandler
        AddHandler link.sourceCancelChange, AddressOf RowAfterCancelHandler
        AddHandler link.menuCancelled, AddressOf MenuCancelledHandler
        AddHandler link.Enter, AddressOf RowEnterHandler
        AddHandler link.Leave, AddressOf RowLeaveHandler

        Return link
    End Function

    Private Function GetLinksRows(lRows As IEnumerable(Of LogicalLinksRow)) As TAPLinksRow()
        Dim tLinks As New List(Of TAPLinksRow)
        For Each lRow As LogicalLinksRow In lRows
            Dim width As Integer = 0
            Dim height As Integer = 0
            If Not _rowTemplate Is Nothing Then
                width = _rowTemplate.Width
                height = _rowTemplate.Height
            End If

            ' A stored size of 0 falls back to the template. With no template the size stays 0.
            Dim link As TAPLinksRow = New TAPLinksRow(lRow.Destination, lRow.Source, Me) With {
                .Top = lRow.RowTop,
                .Height = CInt(IIf(lRow.RowHeight = 0, height, lRow.RowHeight)),
                .Width = CInt(IIf(lRow.RowWidth = 0, width, lRow.RowWidth))
            }
            AddHandler link.sourceTextChanged, AddressOf RowTextChangedHandler
            AddHandler link.sourceUserTextChanged, AddressOf RowUserTextChangedHandler
            AddHandler link.sourceChanged, AddressOf RowChangedHandler
            AddHandler link.sourceBeforeChange, AddressOf RowBeforeChangeHandler
            AddHandler link.sourceAfterChange, AddressOf RowAfterChangeHandler
            AddHandler link.sourceCancelChange, AddressOf RowAfterCancelHandler
            AddHandler link.menuCancelled, AddressOf MenuCancelledHandler
            AddHandler link.Enter, AddressOf RowEnterHandler
            AddHandler link.Leave, AddressOf RowLeaveHandler

            tLinks.Add(link)
        Next
        Return tLinks.ToArray()
    End Function

End Class
