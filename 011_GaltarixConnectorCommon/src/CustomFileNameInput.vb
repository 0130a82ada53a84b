Imports System.ComponentModel
Imports System.Windows.Forms

Imports Galtarix.ReleaseLib

Public Class CustomFileNameInput

    Private Enum EditModeEnum
        None = 0 'No edit operation is being performed
        AddSingle = 1 'A single character is being added on the text box
        AddMulti = 2 'More than one character are being added on the text box
        DelelteSingle = 3 'A Single character is being deleted on the text box
        DeleteMulti = 4 'More than one character are being deleted on the text box
    End Enum

#Region " Public Events "

    ''' <summary>
    ''' Raised after an edit, a menu insert or SetExportValues changes the list. It is not raised by
    ''' GetExportValues.
    ''' </summary>
    Public Event FileNameFormatChanged()

#End Region

#Region " Private Members "

    Private WithEvents m_oExportValuesMenu As ExportValuesMenu
    Private m_oErrorProvider As ErrorProvider
    ''' <summary>
    ''' Source of truth. The box is rebuilt from it after every accepted or rejected edit.
    ''' </summary>
    Private m_oExportValuesList As List(Of ExportValue)
    Private m_bProgrammaticTextChanged As Boolean

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' A Nothing menu makes the whole call a no-op. The error provider is then not stored either,
    ''' so validation is skipped.
    ''' </summary>
    Public Sub Init(ByVal oExportValuesMenu As ExportValuesMenu, ByVal oErrorProvider As ErrorProvider)

        If oExportValuesMenu Is Nothing Then
            Return
        End If

        m_oExportValuesMenu = oExportValuesMenu
        m_oErrorProvider = oErrorProvider
    End Sub

    ''' <summary>
    ''' Trims, rewrites the box with the cursor at the end and focuses it. It returns the list held
    ''' by the control itself, so caller changes affect the control. It does not raise
    ''' FileNameFormatChanged even when trimming changed the list.
    ''' </summary>
    Public Function GetExportValues() As List(Of ExportValue)
        Dim strText As String
        Dim nLength As Integer

        TrimExportValues()
        strText = ExportValuesToString()
        nLength = strText.Length
        SetProgrammaticText(strText, nLength)

        Return m_oExportValuesList
    End Function

    ''' <summary>
    ''' Keeps the caller's list rather than a copy, so later edits change it in place. It must not
    ''' be Nothing, because trimming reads its Count.
    ''' </summary>
    Public Sub SetExportValues(ByVal oExportValuesList As List(Of ExportValue))
        Dim strText As String
        Dim nLength As Integer

        m_oExportValuesList = oExportValuesList
        TrimExportValues()
        strText = ExportValuesToString()
        nLength = strText.Length
        SetProgrammaticText(strText, nLength)
        RaiseEvent FileNameFormatChanged()
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' LTrim and RTrim remove spaces only. A value left empty is removed. Only one value per end is
    ''' handled per call, so a blank first value followed by " a" leaves " a" untrimmed. The list
    ''' must not be Nothing, since Count is read.
    ''' </summary>
    Private Sub TrimExportValues()
        Dim oFirstExportValue As ExportValue
        Dim oLastExportValue As ExportValue
        Dim oNewExportValue As ExportValue
        Dim strNewDisplayText As String
        Dim strDisplayText As String

        'Trim leading spaces
        If 0 < m_oExportValuesList.Count AndAlso m_oExportValuesList(0).SourceType = KfxLinkSourceType.KFXLINK_SOURCE_USER_INPUT Then
            oFirstExportValue = m_oExportValuesList(0)
            strDisplayText = oFirstExportValue.GetDisplayedText()
            strNewDisplayText = LTrim(strDisplayText)
            If String.IsNullOrEmpty(strNewDisplayText) Then
                m_oExportValuesList.RemoveAt(0)
            Else
                oNewExportValue = New ExportValue(strNewDisplayText)
                m_oExportValuesList(0) = oNewExportValue
            End If
        End If

        'Trim trailing spaces
        If 0 < m_oExportValuesList.Count AndAlso m_oExportValuesList(m_oExportValuesList.Count - 1).SourceType = KfxLinkSourceType.KFXLINK_SOURCE_USER_INPUT Then
            oLastExportValue = m_oExportValuesList(m_oExportValuesList.Count - 1)
            strDisplayText = oLastExportValue.GetDisplayedText()
            strNewDisplayText = RTrim(strDisplayText)
            If String.IsNullOrEmpty(strNewDisplayText) Then
                m_oExportValuesList.RemoveAt(m_oExportValuesList.Count - 1)
            Else
                oNewExportValue = New ExportValue(strNewDisplayText)
                m_oExportValuesList(m_oExportValuesList.Count - 1) = oNewExportValue
            End If
        End If
    End Sub

    ''' <summary>
    ''' Text must be set before SelectionStart, because assigning Text resets the selection. The
    ''' flag is cleared only after both, since the text box raises TextChanged during the assignment
    ''' itself.
    ''' </summary>
    Private Sub SetProgrammaticText(ByVal strText As String, ByVal nCursorPosition As Integer)

        m_bProgrammaticTextChanged = True
        Me.txtFileNameFormat.Text = strText
        Me.txtFileNameFormat.SelectionStart = nCursorPosition
        Me.txtFileNameFormat.Focus()
        m_bProgrammaticTextChanged = False
    End Sub

    Private Function ExportValuesToString() As String
        Dim oExportValue As ExportValue
        Dim strText As String

        strText = String.Empty
        If Not m_oExportValuesList Is Nothing Then
            For Each oExportValue In m_oExportValuesList
                strText &= oExportValue.GetDisplayedText()
            Next 'For
        End If

        Return strText
    End Function

    ''' <summary>
    ''' Returns Nothing if either argument is Nothing. The first text comes before the second.
    ''' </summary>
    Private Function MergeExportValues(ByVal oFirstExportValue As ExportValue, ByVal oSecondExportValue As ExportValue) As ExportValue
        Dim strFirst As String
        Dim strSecond As String
        Dim strDisplayedText As String
        Dim oNewExportValue As ExportValue = Nothing

        If Not oFirstExportValue Is Nothing And Not oSecondExportValue Is Nothing Then
            strFirst = oFirstExportValue.GetDisplayedText()
            strSecond = oSecondExportValue.GetDisplayedText()
            strDisplayedText = strFirst & strSecond
            oNewExportValue = New ExportValue(strDisplayedText)
        End If

        Return oNewExportValue
    End Function

    Private Sub AddExportValue(ByRef nCursorPosition As Integer, ByVal oNewExportValue As ExportValue)
        Dim nIndex As Integer
        Dim oCurrentExportValue As ExportValue
        Dim oPreviousExportValue As ExportValue
        Dim oNextExportValue As ExportValue
        Dim oMergedExportValue As ExportValue
        Dim nStartPosition As Integer
        Dim nEndPosition As Integer
        Dim strCurrentExportValueText As String
        Dim nCursorOffsetIndex As Integer
        Dim strFirst As String
        Dim strSecond As String
        Dim oFirstExportValue As ExportValue
        Dim oSecondExportValue As ExportValue
        Dim strModifiedExportValuesText As String

        If oNewExportValue Is Nothing Then
            Return
        End If

        oMergedExportValue = Nothing
        oNextExportValue = Nothing
        oPreviousExportValue = Nothing

        oCurrentExportValue = ExportValueAtCursorPosition(nCursorPosition, nIndex, nStartPosition, nEndPosition, nCursorOffsetIndex)

        If 0 < nIndex Then
            oPreviousExportValue = m_oExportValuesList(nIndex - 1)
        End If

        If nIndex < (m_oExportValuesList.Count - 1) Then
            oNextExportValue = m_oExportValuesList(nIndex + 1)
        End If

        'If cursor is at the beginning of the text node or at the end of the text
        If (nCursorPosition = nStartPosition) Then

            'Merge current static text with the previous one.
            If ((oCurrentExportValue IsNot Nothing) AndAlso (oCurrentExportValue.SourceType = KfxLinkSourceType.KFXLINK_SOURCE_USER_INPUT) AndAlso (oNewExportValue.SourceType = KfxLinkSourceType.KFXLINK_SOURCE_USER_INPUT)) Then
                oMergedExportValue = MergeExportValues(oNewExportValue, oCurrentExportValue)
                m_oExportValuesList(nIndex) = oMergedExportValue

                'Merge current static text with the previous one.
            ElseIf (Not oNewExportValue Is Nothing) AndAlso (oNewExportValue.SourceType = KfxLinkSourceType.KFXLINK_SOURCE_USER_INPUT) AndAlso (Not oPreviousExportValue Is Nothing) AndAlso (oPreviousExportValue.SourceType = KfxLinkSourceType.KFXLINK_SOURCE_USER_INPUT) Then
                oMergedExportValue = MergeExportValues(oPreviousExportValue, oNewExportValue)
                m_oExportValuesList(nIndex - 1) = oMergedExportValue
            Else
                m_oExportValuesList.Insert(nIndex, oNewExportValue)
            End If

            ' The cursor advances by the inserted length in every case, merges included.
            nCursorPosition += oNewExportValue.GetDisplayedText().Length
            'If cursor is at the middle of the text node
        ElseIf (nStartPosition < nCursorPosition) And (nCursorPosition <= nEndPosition) Then

            'If the Export Value is a constant
            If (oCurrentExportValue.SourceType = KfxLinkSourceType.KFXLINK_SOURCE_USER_INPUT) Then
                strCurrentExportValueText = oCurrentExportValue.GetDisplayedText()
                strFirst = strCurrentExportValueText.Substring(0, nCursorOffsetIndex)
                strSecond = strCurrentExportValueText.Substring(nCursorOffsetIndex)
                oFirstExportValue = New ExportValue(strFirst)
                oSecondExportValue = New ExportValue(strSecond)

                If (oNewExportValue.SourceType = KfxLinkSourceType.KFXLINK_SOURCE_USER_INPUT) Then
                    oMergedExportValue = MergeExportValues(oFirstExportValue, oNewExportValue)
                    oMergedExportValue = MergeExportValues(oMergedExportValue, oSecondExportValue)
                    m_oExportValuesList(nIndex) = oMergedExportValue
                Else
                    ' A variable inside a constant splits it into three values: first half,
                    ' variable, second half.
                    m_oExportValuesList(nIndex) = oFirstExportValue
                    m_oExportValuesList.Insert(nIndex + 1, oNewExportValue)
                    m_oExportValuesList.Insert(nIndex + 2, oSecondExportValue)
                End If
                nCursorPosition += oNewExportValue.GetDisplayedText().Length

            Else
                'Position is inside a non-static text, unable to add new export value, go to the next character (outside the text node)
                nCursorPosition = nEndPosition + 1
            End If

        Else

            'Merge current static text with the following one.
            If ((oCurrentExportValue IsNot Nothing) AndAlso (oCurrentExportValue.SourceType = KfxLinkSourceType.KFXLINK_SOURCE_USER_INPUT) AndAlso (oNewExportValue.SourceType = KfxLinkSourceType.KFXLINK_SOURCE_USER_INPUT)) Then
                oMergedExportValue = MergeExportValues(oCurrentExportValue, oNewExportValue)
                m_oExportValuesList(nIndex) = oMergedExportValue

                'Merge current static text with the following one.
            ElseIf (Not oNewExportValue Is Nothing) AndAlso (oNewExportValue.SourceType = KfxLinkSourceType.KFXLINK_SOURCE_USER_INPUT) AndAlso (Not oNextExportValue Is Nothing) AndAlso (oNextExportValue.SourceType = KfxLinkSourceType.KFXLINK_SOURCE_USER_INPUT) Then
                oMergedExportValue = MergeExportValues(oNewExportValue, oNextExportValue)
                m_oExportValuesList(nIndex + 1) = oMergedExportValue
            Else
                m_oExportValuesList.Insert(nIndex + 1, oNewExportValue)
            End If

            nCursorPosition += oNewExportValue.GetDisplayedText().Length
        End If

        strModifiedExportValuesText = ExportValuesToString()
        ' When the cursor is inside a variable nothing is inserted. The box is rebuilt without the
        ' typed character and the cursor moves just past the variable.
        SetProgrammaticText(strModifiedExportValuesText, nCursorPosition)

        RaiseEvent FileNameFormatChanged()
    End Sub

    ''' <summary>
    ''' Only single-character deletions reach here. Deleting any character of a variable removes the
    ''' whole variable and puts the cursor at its start.
    ''' </summary>
    Private Sub RemoveExportValue(ByRef nCursorPosition As Integer, ByVal nDeletedLength As Integer)
        Dim oCurrentExportValue As ExportValue
        Dim nIndex As Integer
        Dim nStartPosition As Integer
        Dim nEndPosition As Integer
        Dim strCurrentExportValueText As String = String.Empty
        Dim nCursorOffsetIndex As Integer
        Dim oMergedExportValue As ExportValue
        Dim strModifiedExportValuesText As String
        Dim oNewExportValue As ExportValue
        Dim oPreviousExportValue As ExportValue
        Dim oNextExportValue As ExportValue

        oMergedExportValue = Nothing
        oNextExportValue = Nothing
        oPreviousExportValue = Nothing
        oCurrentExportValue = ExportValueAtCursorPosition(nCursorPosition, nIndex, nStartPosition, nEndPosition, nCursorOffsetIndex)

        ' With no value under the cursor nothing is removed and the box is not rebuilt.
        If (oCurrentExportValue Is Nothing) Then
            Exit Sub
        End If

        If 0 < nIndex Then
            oPreviousExportValue = m_oExportValuesList(nIndex - 1)
        End If

        If nIndex < (m_oExportValuesList.Count - 1) Then
            oNextExportValue = m_oExportValuesList(nIndex + 1)
        End If

        strCurrentExportValueText = oCurrentExportValue.GetDisplayedText()

        'Current position is within constant text, remove character at cursor position
        If oCurrentExportValue.SourceType = KfxLinkSourceType.KFXLINK_SOURCE_USER_INPUT Then
            strCurrentExportValueText = strCurrentExportValueText.Remove(nCursorOffsetIndex, nDeletedLength)

            If String.IsNullOrEmpty(strCurrentExportValueText) Then
                m_oExportValuesList.RemoveAt(nIndex)
            Else
                oNewExportValue = New ExportValue(strCurrentExportValueText)
                m_oExportValuesList(nIndex) = oNewExportValue
            End If
            ' With nDeletedLength 1 the cursor stays where the text box put it.
            nCursorPosition = nCursorPosition - nDeletedLength + 1
        Else
            'Current position is within a variable, remove entire variable
            nCursorPosition = nStartPosition
            m_oExportValuesList.RemoveAt(nIndex)

            'Merge constant on both sides of variable if there is a constant in each side, otherwise leave them alone
            Dim x As Integer = IIf(oPreviousExportValue Is Nothing OrElse oPreviousExportValue.SourceType <> KfxLinkSourceType.KFXLINK_SOURCE_USER_INPUT, 0, 1)
            Dim y As Integer = IIf(oNextExportValue Is Nothing OrElse oNextExportValue.SourceType <> KfxLinkSourceType.KFXLINK_SOURCE_USER_INPUT, 0, 1)
            ' x and y are 0 or 1, so the bitwise And is non-zero only when both neighbours are
            ' constants. After the removal above, the next value has shifted down to nIndex. The
            ' merged constant takes the previous value's slot. Example: "ab", a variable, then
            ' "cd" becomes the single constant "abcd" with the cursor at 2.
            If (x And y) Then
                oMergedExportValue = MergeExportValues(oPreviousExportValue, oNextExportValue)
                m_oExportValuesList(nIndex - 1) = oMergedExportValue
                m_oExportValuesList.RemoveAt(nIndex)
            End If
        End If

        strModifiedExportValuesText = ExportValuesToString()
        SetProgrammaticText(strModifiedExportValuesText, nCursorPosition)

        RaiseEvent FileNameFormatChanged()
    End Sub

    ''' <summary>
    ''' Maps a cursor position onto the list. Ranges are inclusive, so a cursor on a boundary
    ''' belongs to the value that follows it, with offset 0. Example: "ab" covers 0..1 and a value
    ''' with 5 displayed characters covers 2..6. Cursor 4 gives index 1, start 2, end 6 and offset
    ''' 2. Cursor 2 gives index 1 with offset 0. Past the end it returns Nothing, with index equal
    ''' to Count, start equal to the total length and end -1. An empty list gives index 0 and start
    ''' 0.
    ''' </summary>
    Private Function ExportValueAtCursorPosition(ByVal nCursorPosition As Integer, _
                                                 Optional ByRef nExportValueIndex As Integer = -1, _
                                                 Optional ByRef nExportValueStartPosition As Integer = -1, _
                                                 Optional ByRef nExportValueEndPosition As Integer = -1, _
                                                 Optional ByRef nExportValueOffsetPosition As Integer = 0) As ExportValue
        Dim oExportValue As ExportValue = Nothing
        Dim strDisplayedText As String
        Dim nCursorIndex As Integer
        Dim nStartIndex As Integer
        Dim nEndIndex As Integer
        Dim nOffsetIndex As Integer

        nCursorIndex = -1
        nStartIndex = -1
        nEndIndex = -1
        nOffsetIndex = 0

        'Iterate through the list of export values
        For Each oExportValue In m_oExportValuesList

            'Increment current export variable index
            nCursorIndex += 1

            'Set the start index of the current export variable passed the previous one
            nStartIndex = nEndIndex + 1

            'Calculate offset (index in export variable of cursor position)
            nOffsetIndex = nCursorPosition - nStartIndex

            'Set the end index in the current export variable range of indices
            strDisplayedText = oExportValue.GetDisplayedText()
            nEndIndex = nStartIndex + strDisplayedText.Length - 1

            'Break when current export variable range includes cursor position
            If nEndIndex >= nCursorPosition Then
                Exit For
            End If
        Next 'For

        'If cursor is at the end of the text, we reach the last value tag but out of valid range
        If (nCursorPosition > nEndIndex) Then
            oExportValue = Nothing

            'Increment current export variable index, start index and reset offset index
            nCursorIndex += 1
            nStartIndex = nEndIndex + 1
            nOffsetIndex = 0

            'Set the end index as a negative number (index 0 - 1 = -1), as the end of the empty string
            'Note that nEndIndex is evaluated in the if block above 
            nEndIndex = -1
        End If

        'Pass parameters back by reference
        nExportValueStartPosition = nStartIndex
        nExportValueEndPosition = nEndIndex
        nExportValueIndex = nCursorIndex
        nExportValueOffsetPosition = nOffsetIndex

        Return oExportValue
    End Function

    Private Sub txtFileNameInput_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtFileNameFormat.TextChanged
        Dim nCursorPosition As Integer
        Dim strTextBoxContents As String
        Dim strExportValuesContents As String
        Dim nActualCursorPosition As Integer
        Dim nEditMode As EditModeEnum
        Dim nLengthDifference As Integer
        Dim strNewText As String
        Dim oExportVariable As ExportValue
        Dim strModifiedExportValuesText As String

        ' Text rebuilt by SetProgrammaticText also raises TextChanged. Without this guard that
        ' rebuild would be parsed as a user edit.
        If m_bProgrammaticTextChanged Then
            Return
        End If

        nCursorPosition = txtFileNameFormat.SelectionStart
        strTextBoxContents = txtFileNameFormat.Text
        strExportValuesContents = ExportValuesToString()

        'Determine the type of change edit
        If strTextBoxContents.Length > strExportValuesContents.Length Then
            nLengthDifference = strTextBoxContents.Length() - strExportValuesContents.Length()
            If nLengthDifference > 1 Then
                'More than one character are being added on the text box
                nEditMode = EditModeEnum.AddMulti
            Else
                'A Single character is being added on the text box
                nEditMode = EditModeEnum.AddSingle
            End If
        ElseIf strTextBoxContents.Length < strExportValuesContents.Length Then
            nLengthDifference = strExportValuesContents.Length() - strTextBoxContents.Length()
            If nLengthDifference > 1 Then
                'More than one characters are being deleted on the text box
                nEditMode = EditModeEnum.DeleteMulti
            Else
                'A Single character is being deleted on the text box
                nEditMode = EditModeEnum.DelelteSingle
            End If
        Else
            nEditMode = EditModeEnum.None
        End If

        'Determine where the change took place
        If strTextBoxContents.Length > strExportValuesContents.Length Then
            ' For an addition the box cursor sits after the new text, so subtracting the growth
            ' gives the insert point. Example: list text "abc", typing "x" after "a" gives "axbc"
            ' with cursor 2, so the insert point is 1.
            nActualCursorPosition = nCursorPosition - (strTextBoxContents.Length - strExportValuesContents.Length)
            If nActualCursorPosition < 0 Then
                nActualCursorPosition = 0
            End If
        ElseIf strTextBoxContents.Length < strExportValuesContents.Length Then
            nActualCursorPosition = nCursorPosition + (strExportValuesContents.Length - strTextBoxContents.Length)
        Else
            nActualCursorPosition = nCursorPosition
        End If

        Select Case nEditMode
            Case EditModeEnum.AddSingle
                strNewText = strTextBoxContents.Substring(nActualCursorPosition, strTextBoxContents.Length - strExportValuesContents.Length)
                ' Braces are never stored as constant text. The box is restored from the list and
                ' the keystroke is lost.
                If strNewText = "{" Or strNewText = "}" Then
                    strModifiedExportValuesText = ExportValuesToString()
                    SetProgrammaticText(strModifiedExportValuesText, nActualCursorPosition)
                Else
                    oExportVariable = New ExportValue(strNewText, KfxLinkSourceType.KFXLINK_SOURCE_USER_INPUT)
                    AddExportValue(nActualCursorPosition, oExportVariable)
                End If

            ' After a one-character deletion, SelectionStart equals the index of the removed
            ' character in the old text, for Backspace and Delete alike. The list still holds the
            ' old text, so the raw cursor is passed rather than the adjusted one.
            Case EditModeEnum.DelelteSingle
                'Find the export value where the cursor is.
                'Once it is found, try to remove one character from the export value.
                RemoveExportValue(nCursorPosition, strExportValuesContents.Length - strTextBoxContents.Length)

            ' None, AddMulti and DeleteMulti are all undone by rebuilding the box from the list.
            ' Pasting, deleting a selection, or overtyping one selected character (same length, so
            ' None) leaves the name unchanged.
            Case Else
                strModifiedExportValuesText = ExportValuesToString()
                SetProgrammaticText(strModifiedExportValuesText, nActualCursorPosition)
        End Select
    End Sub

    ''' <summary>
    ''' Handlers are attached only while the button has focus, so a menu passed to several inputs
    ''' through Init inserts into the one whose button was entered. Every Enter must be paired with
    ''' a Leave, or a click inserts twice. Init must have supplied a menu first, since AddHandler on
    ''' a Nothing source throws.
    ''' </summary>
    Private Sub AddExportValuesMenuEventHandlers()

        AddHandler m_oExportValuesMenu.DocumentIndexFieldsMenuItemClicked, AddressOf DocumentIndexFieldsMenuItem_Click
        AddHandler m_oExportValuesMenu.FolderIndexFieldsMenuItemClicked, AddressOf FolderIndexFieldsMenuItem_Click
        AddHandler m_oExportValuesMenu.BatchFieldsMenuItemClicked, AddressOf BatchIndexFieldsMenuItem_Click
        AddHandler m_oExportValuesMenu.GaltarixCaptureValuesMenuItemClicked, AddressOf GaltarixValuesMenuItem_Click
    End Sub

    Private Sub RemoveExportValuesMenuEventHandlers()

        RemoveHandler m_oExportValuesMenu.DocumentIndexFieldsMenuItemClicked, AddressOf DocumentIndexFieldsMenuItem_Click
        RemoveHandler m_oExportValuesMenu.FolderIndexFieldsMenuItemClicked, AddressOf FolderIndexFieldsMenuItem_Click
        RemoveHandler m_oExportValuesMenu.BatchFieldsMenuItemClicked, AddressOf BatchIndexFieldsMenuItem_Click
        RemoveHandler m_oExportValuesMenu.GaltarixCaptureValuesMenuItemClicked, AddressOf GaltarixValuesMenuItem_Click
    End Sub

    ''' <summary>
    ''' Skipped when there is no error provider or the box is disabled. Each constant is limited to
    ''' 128 characters and checked for illegal characters, and the first failure stops the check.
    ''' Variables count toward the non-empty check, though their text is not checked. The list is
    ''' trimmed and the box rewritten as a side effect.
    ''' </summary>
    Private Sub txtFileNameFormat_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtFileNameFormat.Validating
        Dim oExportValue As ExportValue
        Dim strDisplayedText As String
        Dim strCompletedFileName As String = ""

        If m_oErrorProvider Is Nothing Or Not txtFileNameFormat.Enabled Then
            Return
        End If

        TrimExportValues()
        m_bProgrammaticTextChanged = True
        txtFileNameFormat.Text = ExportValuesToString()
        m_bProgrammaticTextChanged = False
        For Each oExportValue In m_oExportValuesList
            strDisplayedText = oExportValue.GetDisplayedText()
            If oExportValue.SourceType = KfxLinkSourceType.KFXLINK_SOURCE_USER_INPUT Then
                If strDisplayedText.Length > 128 Then
                    m_oErrorProvider.SetError(txtFileNameFormat, My.Resources.ERR_FILE_NAME_CONSTANT_TEXT_MAX_LENGTH)
                    e.Cancel = True
                    Return
                ElseIf GeneralUtils.IsIllegalFileFolderName(strDisplayedText) Then
                    m_oErrorProvider.SetError(txtFileNameFormat, My.Resources.ERR_FILE_NAME_CONSTANT_TEXT_INVALID_CHARS)
                    e.Cancel = True
                    Return
                End If
            End If
            strCompletedFileName &= strDisplayedText
        Next 'For
        If String.IsNullOrEmpty(strCompletedFileName) Then
            m_oErrorProvider.SetError(txtFileNameFormat, My.Resources.ERR_FILE_NAME_REQUIRED)
            e.Cancel = True
            Return
        End If
        m_oErrorProvider.SetError(txtFileNameFormat, String.Empty)
    End Sub

    Private Sub btnShowExportValuesMenu_Enter(ByVal sender As Object, ByVal e As EventArgs) _
        Handles btnShowExportValuesMenu.Enter
        If Not m_oExportValuesMenu Is Nothing Then
            AddExportValuesMenuEventHandlers()
        End If
    End Sub

    Private Sub btnShowExportValuesMenu_Leave(ByVal sender As Object, ByVal e As EventArgs) _
        Handles btnShowExportValuesMenu.Leave
        If Not m_oExportValuesMenu Is Nothing Then
            RemoveExportValuesMenuEventHandlers()
        End If
    End Sub

    Private Sub btnShowExportValuesMenu_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles btnShowExportValuesMenu.Click
        If Not m_oExportValuesMenu Is Nothing Then
            m_oExportValuesMenu.ShowDeleteMenuItem = False
            m_oExportValuesMenu.ShowDocumentIndexFieldsMenuItem = True
            m_oExportValuesMenu.ShowFolderIndexFieldsMenuItem = True
            m_oExportValuesMenu.ShowBatchFieldsMenuItem = True
            m_oExportValuesMenu.ShowGaltarixCaptureValuesMenuItem = True
            m_oExportValuesMenu.ShowExportLocationMenuItem = False
            m_oExportValuesMenu.ShowTextConstantMenuItem = False
            ' Opens at the box's bottom-left corner. Only field items are offered; constants come
            ' from typing.
            m_oExportValuesMenu.Show(txtFileNameFormat, 0, txtFileNameFormat.Height)
        End If
    End Sub

    Private Sub DocumentIndexFieldsMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)

        Dim oToolStripMenuItem As ToolStripMenuItem
        Dim nCursorPosition As Integer
        Dim oExportValue As ExportValue

        'When a selection is made on the ExportValueMenu, create a new ExportVariable
        'with the type and the contents of the menu item.
        oToolStripMenuItem = CType(sender, ToolStripMenuItem)
        oExportValue = New ExportValue(oToolStripMenuItem.Text, KfxLinkSourceType.KFXLINK_SOURCE_INDEX_VALUE)
        ' Inserts at the selection start; a selected range is not replaced.
        nCursorPosition = txtFileNameFormat.SelectionStart
        AddExportValue(nCursorPosition, oExportValue)
    End Sub

    Private Sub FolderIndexFieldsMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)

        Dim oToolStripMenuItem As ToolStripMenuItem
        Dim nCursorPosition As Integer
        Dim oExportValue As ExportValue

        'When a selection is made on the ExportValueMenu, create a new ExportVariable
        'with the type and the contents of the menu item.
        oToolStripMenuItem = CType(sender, ToolStripMenuItem)
        ' Folder items carry their value in Tag, not Text. Tag must be a String or Nothing for
        ' CType to succeed.
        oExportValue = New ExportValue(CType(oToolStripMenuItem.Tag, String), KfxLinkSourceType.KFXLINK_SOURCE_INDEX_VALUE)
        nCursorPosition = txtFileNameFormat.SelectionStart
        AddExportValue(nCursorPosition, oExportValue)
    End Sub

    Private Sub BatchIndexFieldsMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim oToolStripMenuItem As ToolStripMenuItem
        Dim nCursorPosition As Integer
        Dim oExportValue As ExportValue

        'When a selection is made on the ExportValueMenu, create a new ExportVariable
        'with the type and the contents of the menu item.
        oToolStripMenuItem = CType(sender, ToolStripMenuItem)
        oExportValue = New ExportValue(oToolStripMenuItem.Text, KfxLinkSourceType.KFXLINK_SOURCE_BATCH_FIELD_VALUE)
        nCursorPosition = txtFileNameFormat.SelectionStart
        AddExportValue(nCursorPosition, oExportValue)
    End Sub

    Private Sub GaltarixValuesMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)

        Dim oToolStripMenuItem As ToolStripMenuItem
        Dim nCursorPosition As Integer
        Dim oExportValue As ExportValue

        'When a selection is made on the ExportValueMenu, create a new ExportVariable
        'with the type and the contents of the menu item.
        oToolStripMenuItem = CType(sender, ToolStripMenuItem)
        oExportValue = New ExportValue(oToolStripMenuItem.Text, KfxLinkSourceType.KFXLINK_SOURCE_GALTARIX_KEY)
        nCursorPosition = txtFileNameFormat.SelectionStart
        AddExportValue(nCursorPosition, oExportValue)
    End Sub

#End Region

End Class
