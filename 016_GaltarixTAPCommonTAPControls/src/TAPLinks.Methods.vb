Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.ReleaseLib
Imports System.ComponentModel

Partial Public Class TAPLinks
    ''' <summary>
    ''' Used to link a destination and source. This adds a TAPLinksRow object to the panel.
    ''' </summary>
    ''' <param name="destinationName">The name of the destination document. This linked to the Destination.Name property.</param>
    ''' <param name="sourceText">The string to be added to the TAPLinksRow.Source.Text property.</param>
    ''' <remarks>The rowHeight and rowWidth members are not set when using this function. An existing row is 'borrowed' to determine the style of the linked row.</remarks>
    Public Sub AddRow(destinationName As String, sourceText As String)
        ' Only DisplayName is set on the new Destination. An empty name makes the AddRow call
        ' below throw.
        Dim dest As New Destination
        dest.DisplayName = destinationName
        AddRow(dest, sourceText)
    End Sub

    ''' <summary>
    ''' Used to link to a Galtarix.TAPCommon.TAPLib.IDestination and Galtarix.TAPCommon.TAPLib.ISource object. 
    ''' This adds a TAPLinksRow object to the panel with the specified destination and source.
    ''' </summary>
    ''' <param name="destination">The Destination object</param>
    ''' <param name="sourceText">The string to be added to the TAPLinksRow.Source.Text property.</param>
    Public Sub AddRow(destination As IDestination, sourceText As String)
        Dim ifptrSource As New Source
        With ifptrSource
            .SourceName = sourceText
            .AscentDataType = CType(0, KfxIndexFieldType)
            .SourceType = CType(1, KfxLinkSourceType)
        End With
        Me.AddRow(destination, ifptrSource)
    End Sub

    ''' <summary>
    ''' Used to link to a Galtarix.TAPCommon.TAPLib.IDestination and Galtarix.TAPCommon.TAPLib.ISource object. 
    ''' This adds a TAPLinksRow object to the panel with the specified destination and source.
    ''' </summary>
    ''' <param name="destination">The Destination object</param>
    ''' <param name="source">The source object to be linked to the destination.</param>
    Public Sub AddRow(destination As IDestination, source As ISource)
        ' Throws before anything is added if Init has not been called.
        CheckInit()

        ' Rejected before lstLogicalRows changes, so a failed call leaves the list as it was. A
        ' Nothing DisplayName also compares equal to "".
        If destination.DisplayName = "" Then
            ' The stack frame supplies this method's name for the error message.
            Dim st As New StackFrame(False)
            Dim sError As String = String.Format("The 'Name' member of the {0} is empty in {1}.{2}", GetType(IDestination).Name, Me.GetType().Name, st.GetMethod().Name)
            Throw New ArgumentException(sError)
        End If

        Dim logicalRow As LogicalLinksRow

        ' Add current row into List Store
        logicalRow = New LogicalLinksRow With {
            .Destination = destination,
            .Source = source
        }
        ' Appended before the control is built, so lstLogicalRows.Count already includes this row
        ' in the page count below.
        lstLogicalRows.Add(logicalRow)

        ' Add current row to Control
        _row = New TAPLinksRow(destination, source, Me)
        logicalRow.RowHeight = _row.Height

        ' These handlers must match the set attached in GetLinksRow and GetLinksRows; rows rebuilt
        ' on a page change get only those.
        AddHandler _row.sourceTextChanged, AddressOf RowTextChangedHandler
        AddHandler _row.sourceUserTextChanged, AddressOf RowUserTextChangedHandler
        AddHandler _row.sourceChanged, AddressOf RowChangedHandler
        AddHandler _row.sourceBeforeChange, AddressOf RowBeforeChangeHandler
        AddHandler _row.sourceAfterChange, AddressOf RowAfterChangeHandler
        AddHandler _row.sourceCancelChange, AddressOf RowAfterCancelHandler
        AddHandler _row.menuCancelled, AddressOf MenuCancelledHandler
        AddHandler _row.Enter, AddressOf RowEnterHandler
        AddHandler _row.Leave, AddressOf RowLeaveHandler

        ' With a full page already shown, the new row is not added to this panel. The panel is
        ' rebuilt to show the last page, which holds the new row.
        If linksPanel.Controls.Count = _NUMBER_ITEM_IN_PAGE Then
            ' Load the last page when the linksPanel already holds a full page of items
            If lstLogicalRows.Count > 0 Then
                _isLoading = True
                ' 1. Compute Max Page Number
                Dim iTotalItem As Integer = lstLogicalRows.Count
                ' Ceiling division: 1001 rows give 1000 / 1000 + 1 = 2 pages, and 2000 rows give
                ' exactly 2.
                Dim iModItem As Integer = iTotalItem Mod _NUMBER_ITEM_IN_PAGE
                If iModItem = 0 Then
                    _iMaxPage = CInt(iTotalItem / _NUMBER_ITEM_IN_PAGE)
                Else
                    _iMaxPage = CInt((iTotalItem - iModItem) / _NUMBER_ITEM_IN_PAGE + 1)
                End If
                iPreviousSelection = _iMaxPage
                _iCurrentPage = _iMaxPage
                ' 2. Get current index selection
                _selectedIndex = lstLogicalRows.Count - 1
                ' 3. Refresh Paging
                UpdatePanel()
                ' _selectedIndex now points at the last list entry, so UpdatePanel selects the
                ' last control of the rebuilt page.
                RefreshPaging(_iCurrentPage, _iMaxPage)
                ' 4. Adjust Link Panel
                AdjustSize(linksPanel)
                ' The rebuilt page holds its own control for the new row, which is its last one.
                _row = CType(linksPanel.Controls(linksPanel.Controls.Count - 1), TAPLinksRow)
                SetSelectedRow(_row)
                logicalRow.RowTop = _row.Top
                logicalRow.RowHeight = _row.Height

                ' 5. Last, refresh everything
                _isLoading = False
            End If
        Else
            ' Add row into ClientControl, linksPanel
            Dim iRowTop As Integer = 0
            If linksPanel.Controls.Count = 0 Then
                iRowTop = 0
                ' The first row turns TabStop on, which the constructor left off.
                Me.TabStop = True
            Else
                ' Stacks under the lowest panel control. Moving rows changes their Top, so add
                ' order does not give the lowest one.
                iRowTop = linksPanel.Controls.Cast(Of Control)().Max(Function(c) c.Bottom) + _VERTICAL_SPACING
            End If
            logicalRow.RowTop = iRowTop
            logicalRow.RowHeight = _row.Height
            linksPanel.Controls.Add(_row)
            _row.Width = linksPanel.Width - If(linksPanel.VerticalScroll.Visible, SystemInformation.VerticalScrollBarWidth, 0)
            _row.Top = iRowTop
            _nLastTop = iRowTop
            AdjustSize(linksPanel)
            SetSelectedRow(_row)
        End If
    End Sub

    ''' <summary>
    ''' Adds to lstLogicalRows only, with no control and no layout. After a batch, call
    ''' FinishLogical to build the panel.
    ''' </summary>
    Public Sub AddLogicalRow(destination As IDestination, source As ISource)
        CheckInit()

        If destination.DisplayName = "" Then
            Dim st As New StackFrame(False)
            Dim sError As String = String.Format("The 'Name' member of the {0} is empty in {1}.{2}", GetType(IDestination).Name, Me.GetType().Name, st.GetMethod().Name)
            Throw New ArgumentException(sError)
        End If

        ' Add current row into List Store
        If _rowTemplate Is Nothing Then
            ' The first row added becomes the size template for every row built later from logical
            ' data.
            _rowTemplate = New TAPLinksRow(destination, source, Me)
            MAX_TOP = (_rowTemplate.Height + _VERTICAL_SPACING) * (_NUMBER_ITEM_IN_PAGE - 1)
        End If

        Dim iRowTop As Integer = 0
        If lstLogicalRows.Count = 0 Then
            iRowTop = 0
            Me.TabStop = True
        Else
            Dim lRowAbove As LogicalLinksRow = lstLogicalRows.Last
            ' Tops restart at 0 once they would pass MAX_TOP, so each page's rows begin at the
            ' top. With step 27, index 999 sits at 26973 and index 1000 computes 27000, which
            ' resets to 0.
            iRowTop = lRowAbove.RowTop + lRowAbove.RowHeight + _VERTICAL_SPACING
            If iRowTop > MAX_TOP Then
                iRowTop = 0
            End If
        End If

        lstLogicalRows.Add(New LogicalLinksRow() With {
            .RowTop = iRowTop,
            .RowHeight = _rowTemplate.Height,
            .Destination = destination,
            .Source = source
        })
    End Sub

    ''' <summary>
    ''' Shows the last page after AddLogicalRow batches and does nothing on an empty list.
    ''' isFirstTime keeps the existing panel instead of replacing it.
    ''' </summary>
    Public Sub FinishLogical(Optional isFirstTime As Boolean = False)
        If lstLogicalRows.Count > 0 Then
            Me.UpdatePageInfo()
            Me.UpdatePanel(isFirstTime)
            RefreshPaging(_iCurrentPage, _iMaxPage)
        End If
    End Sub

    Private Sub RefreshPaging(currentPage As Integer, maxPage As Integer)
        ' Refilled on every paging change. Setting SelectedItem from code does not raise
        ' SelectionChangeCommitted.
        cboPaging.Items.Clear()
        ' Add list number
        For i As Integer = 1 To maxPage
            cboPaging.Items.Add(i)
        Next
        ' select
        cboPaging.SelectedItem = currentPage
    End Sub

    Public ReadOnly Property LogicalCount As Integer
        Get
            Return lstLogicalRows.Count
        End Get
    End Property

    Private Sub SetSelectedRow(row As TAPLinksRow)
        ' LeaveMe runs only when the selection actually moves to a different row.
        If _selectedRow IsNot Nothing AndAlso _selectedRow IsNot row Then
            _selectedRow.LeaveMe()
        End If
        _selectedRow = row
        UpdateSelectedIndex(_selectedRow)
        ' Focus raises Enter, and RowEnterHandler calls back here with the same row. The identity
        ' check above keeps that from leaving the row.
        _selectedRow.Focus()    'CSBR-10138: Focus to newly created row
    End Sub

    Public ReadOnly Property LastTop As Integer
        Get
            Return _nLastTop
        End Get
    End Property

    ''' <summary>
    ''' Removes all rows from the panel.
    ''' </summary>
    Public Sub RemoveAllRows()
        ' Clearing first sends UpdatePanel into its empty branch, which swaps in a blank panel and
        ' hides paging.
        lstLogicalRows.Clear()
        Call UpdatePanel()
        _iCurrentPage = 1
    End Sub

    ''' <summary>
    ''' Removes a particular row from the panel.
    ''' </summary>
    ''' <param name="row">TAPLinksRow to be removed from the Links control</param>
    Public Sub RemoveRow(row As TAPLinksRow)
        ' Only rows on the current page are handled, and lstLogicalRows is not changed.
        If linksPanel.Controls.Contains(row) Then
            Dim heightOfRemovedRow As Integer = row.Bottom - row.Top + _VERTICAL_SPACING

            ' Rows from other pages are rebuilt objects here, so shifting their Top has no visible
            ' effect.
            For Each tAPLinksRow1 As TAPLinksRow In Rows
                'Set the Top coordinate for rows that are underneath the deleted row.
                If tAPLinksRow1.Top > row.Top Then
                    tAPLinksRow1.Top -= heightOfRemovedRow
                End If
            Next
            linksPanel.Controls.Remove(row)
            linksPanel.Update()
        End If
    End Sub

    ''' <summary>
    ''' Removes a particular row from link panel
    ''' Do not use this function in database operations
    ''' </summary>
    ''' <param name="row"></param>
    Public Sub RemoveRow2(row As TAPLinksRow)
        ' With an empty panel nothing happens. A row not on this page is replaced by the last row
        ' on the page.
        If linksPanel.Controls.Count = 0 Then
            Return
        Else
            If Not linksPanel.Controls.Contains(row) Then
                row = linksPanel.Controls(linksPanel.Controls.Count - 1)
            End If
        End If

        ' Make a flag to update selection row to null
        _selectedRow = Nothing
        ' Blocks the paging handler while panel and list are out of step.
        _isLoading = True

        ' 1. Shift bottom each next row top from deleted row
        Dim iPanelIndex As Integer = linksPanel.Controls.IndexOf(row)
        Dim iListIndex As Integer = iPanelIndex
        ' Converts the page index to a list index; for example, page 2, panel index 10 is list
        ' index 1010.
        If _iCurrentPage > 1 Then iListIndex = (_iCurrentPage - 1) * _NUMBER_ITEM_IN_PAGE + iPanelIndex
        ' Every row under the removed one moves up by its own height plus spacing.
        For i As Integer = iPanelIndex + 1 To linksPanel.Controls.Count - 1 Step 1
            Dim nextRow As TAPLinksRow = linksPanel.Controls(i)
            nextRow.Top -= nextRow.Height + _VERTICAL_SPACING
        Next
        ' 2. Remove row in same location from LogicalList and Display Panel
        linksPanel.Controls.Remove(row)
        lstLogicalRows.RemoveAt(iListIndex)
        ' 2.1 Check index selection
        If iListIndex = lstLogicalRows.Count Then
            ' When the last list entry was removed, the selection steps back one row.
            iListIndex -= 1
            iPanelIndex -= 1
        End If
        ' 2.2 Fix Issue with remove all row
        If lstLogicalRows.Count = 0 Then
            ' With no rows left the method ends here, so no row is refed into the panel.
            _selectedIndex = -1
            _selectedRow = Nothing
            Return
        End If

        ' 3. Refeed last row into link panel
        Dim lastTopRow As TAPLinksRow = Nothing
        ' If a row from the next page now sits at list index page * 1000 - 1, it is built and
        ' pulled up to fill this page's last slot.
        If iPanelIndex >= 0 AndAlso iPanelIndex < linksPanel.Controls.Count Then
            _selectedRow = linksPanel.Controls(iPanelIndex)
            If _NUMBER_ITEM_IN_PAGE * _iCurrentPage - 1 <= lstLogicalRows.Count - 1 Then
                lastTopRow = GetLinksRow(lstLogicalRows.Item(_NUMBER_ITEM_IN_PAGE * _iCurrentPage - 1))
            End If
        ElseIf iPanelIndex = -1 Then
            ' 3.1. Remove at top index 0
            FinishLogical()
            ' Reached when the only row on the last page was removed. The rebuild shows the new
            ' last page and focuses its last row.
            linksPanel.Controls.Item(linksPanel.Controls.Count - 1).Focus()
        ElseIf iListIndex >= 0 And iListIndex < lstLogicalRows.Count Then
            ' 3.2. Remove at last index, linksPanel.Controls.Count
            _selectedRow = GetLinksRow(lstLogicalRows.Item(iListIndex))
            ' The removed row was last on a page that still has rows after it. The next list entry
            ' is brought in and selected.
            lastTopRow = _selectedRow
        End If
        If Not lastTopRow Is Nothing Then
            ' Placed one template row step below the current last panel row.
            lastTopRow.Top = linksPanel.Controls(linksPanel.Controls.Count - 1).Top + _rowTemplate.Height + _VERTICAL_SPACING
            linksPanel.Controls.Add(lastTopRow)
            lastTopRow.Width = RowWidth(linksPanel)
        End If
        Dim iPage As Integer = (_iCurrentPage - 1) * _NUMBER_ITEM_IN_PAGE
        ' 3.3. If have enough item to fill _NUMBER_ITEM_IN_PAGE of LinkPanel
        If iPage + _NUMBER_ITEM_IN_PAGE <= lstLogicalRows.Count Then
            ' The page is still full, so the page count and paging combo are refreshed as well.
            UpdateControlPanel()
            UpdateLinkPanelPosition(linksPanel)
            _selectedRow.RefreshMe() '  CSBR_10355
            SetSelectedRow(_selectedRow) '  CSBR_10355
        ElseIf linksPanel.Controls.Count <> 0 Then
            UpdateLinkPanelPosition(linksPanel)
            SetSelectedRow(_selectedRow)
        End If
        _isLoading = False
    End Sub

    ''' <summary>
    ''' Update the control panel when a row count is added or deleted
    ''' The selected row will changed automatically
    ''' </summary>
    Private Sub UpdateControlPanel()
        Dim iTotalItem As Integer = lstLogicalRows.Count
        Dim iModItem As Integer = iTotalItem Mod _NUMBER_ITEM_IN_PAGE
        If iModItem = 0 Then
            _iMaxPage = CInt(iTotalItem / _NUMBER_ITEM_IN_PAGE)
        Else
            _iMaxPage = CInt((iTotalItem - iModItem) / _NUMBER_ITEM_IN_PAGE + 1)
        End If

        iPreviousSelection = _iCurrentPage
        RefreshPaging(_iCurrentPage, _iMaxPage)

        If Rows.Count > _NUMBER_ITEM_IN_PAGE Then
            pnlController.Enabled = True
            pnlController.Visible = True
        Else
            pnlController.Enabled = False
            pnlController.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Moves a particular row up by one.
    ''' </summary>
    ''' <param name="row">TAPLinksRow selected to be moved up</param>
    Public Sub MoveRowUp(row As TAPLinksRow)
        If linksPanel.Controls.Contains(row) Then
            If row.Top = 0 Then
                Return
            End If
            Dim heightOfRowToBeMoved As Integer = row.Bottom - row.Top + _VERTICAL_SPACING
            Dim tabIndex As Integer = row.TabIndex
            For Each tAPLinksRow1 As TAPLinksRow In Rows
                If tAPLinksRow1.Top = row.Top - heightOfRowToBeMoved Then
                    row.TabIndex = tAPLinksRow1.TabIndex
                    tAPLinksRow1.TabIndex = tabIndex
                    tAPLinksRow1.Top = row.Top
                    row.Top = row.Top - heightOfRowToBeMoved
                    row.Focus()
                    Exit For
                End If
            Next
            linksPanel.Update()
        End If
    End Sub

    ''' <summary>
    ''' Moves a particular row down by one.
    ''' </summary>
    ''' <param name="row">TAPLinksRow selected to be moved down</param>
    Public Sub MoveRowDown(row As TAPLinksRow)
        If linksPanel.Controls.Contains(row) Then
            Dim heightOfRowToBeMoved As Integer = row.Bottom - row.Top + _VERTICAL_SPACING
            Dim tabIndex As Integer = row.TabIndex
            For Each tAPLinksRow1 As TAPLinksRow In Rows
                If tAPLinksRow1.Top = row.Top + heightOfRowToBeMoved Then
                    row.TabIndex = tAPLinksRow1.TabIndex
                    tAPLinksRow1.TabIndex = tabIndex
                    tAPLinksRow1.Top = row.Top
                    row.Top = row.Top + heightOfRowToBeMoved
                    row.Focus()
                    Exit For
                End If
            Next
            linksPanel.Update()
        End If
    End Sub

    ''' <summary>
    ''' Move the focus to the link row so the user can view the row. The caller still has to set the focus in from behind the scenes
    ''' (i.e., no need to handle focus in event, and follow up processing) if the TAPLinks control is a child control of the UserControl.
    ''' </summary>
    ''' <param name="destinationID">string ID the destination name corresponding to the link row</param>
    Public Sub SetLinkFocus(destinationID As String)
        Dim lRow As LogicalLinksRow = lstLogicalRows.FirstOrDefault(Function(x) x.Destination.ID = destinationID)
        If lRow Is Nothing Then Return
        Me._isLoading = True
        Dim index As Integer = lstLogicalRows.IndexOf(lRow)
        Dim iMod As Integer = index Mod _NUMBER_ITEM_IN_PAGE
        If iMod = 0 Then
            _iCurrentPage = CInt(index / _NUMBER_ITEM_IN_PAGE + 1)
        Else
            _iCurrentPage = CInt((index - iMod) / _NUMBER_ITEM_IN_PAGE + 1)
        End If
        _selectedIndex = index
        UpdateSelectedRow(_selectedIndex)
        UpdatePanel()
        RefreshPaging(_iCurrentPage, _iMaxPage)
        iPreviousSelection = _iCurrentPage
        _isLoading = False
    End Sub

    ''' <summary>
    ''' Returns the link row corresponding to the ID
    ''' </summary>
    ''' <param name="ID">The destination ID corresponding to the link row</param>
    ''' <returns>return the TAPLinksRow object corresponding to the ID</returns>
    Private Function GetRowByID(ID As String) As TAPLinksRow
        Return Rows.FirstOrDefault(Function(x) x.Destination.ID = ID)

    End Function


    ''' <summary>
    ''' After all the links are done, call verify on each link to update the search display string
    ''' </summary>
    Public Sub Verify()
        For Each row As TAPLinksRow In Rows
            row.Verify()
        Next
    End Sub

    ''' <summary>
    ''' Finds a particular row based on the destination display name.
    ''' </summary>
    ''' <param name="name">Name of the destination row to be found</param>
    ''' <returns> the TAPLinksRow object corresponding to the name. If not found, a dummy TAPLinksRow is returned</returns>
    Public Function FindRowByDestinationDisplayName(name As String) As TAPLinksRow
        For Each row As TAPLinksRow In Rows
            If row.Destination.DisplayName = name Then
                Return row
            End If
        Next
        Return New TAPLinksRow(New Destination(), New Source(), Me)
    End Function

    ''' <summary>
    ''' Refreshes the control by refreshing all the rows in the link panel.
    ''' </summary>
    Public Overrides Sub Refresh()
        For Each row As TAPLinksRow In Rows
            row.Refresh()
        Next
        MyBase.Refresh()
    End Sub

    ''' <summary>
    '''Checks for Init. Throws an InvalidOperationException if Init not called.
    ''' </summary>
    Private Sub CheckInit()
        ' Init is the only place _setupData is set.
        If _setupData Is Nothing Then
            Throw New InvalidOperationException("You must initialize TAPLinks before using it.  Call Init().")
        End If
    End Sub

End Class
