' Implements a modal dialog that edits, for each document class of the batch class selected in a
' BatchInfoEditor, a connection string and three folders (image, OCR text, PDF). EditBatchInfo
' stores the editor and shows the form. OnLoad fills the combo box with document class names and
' loads the first one's values through DBRead. Any text edit raises a shared dirty flag through
' SetChanges, which also enables Apply and OK. SaveChanges checks or creates the folders and
' writes through DBWrite. Switching document class offers to save the previous one, and closing
' offers to discard unsaved edits.
Imports System.IO
Imports System.Security
Imports Galtarix.RENLETEC.Forms.KfxFormResourceManager

Friend Class frmBIEEdit
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Dirty flag for the values shown. Text edits set it, and loading, saving or confirming a
    ''' discard clears it. Change it only through SetChanges so that Apply and OK stay in step with
    ''' it.
    ''' </summary>
    Public g_bChangesMade As Boolean
    ''' <summary>
    ''' Set when the user declines to discard. OnFormClosing reads it only for non-user close
    ''' reasons, cancels that one close and resets it.
    ''' </summary>
    Private m_bDoNotClose As Boolean = False
    ''' <summary>
    ''' Index of the document class whose values are in the text boxes. When the selection moves,
    ''' the pending edits are saved under this index, not the new one.
    ''' </summary>
    Public g_nComboIndex As Integer
    Private m_oBIE As BatchInfoEditor
    ''' <summary>
    ''' One dialog is shared by all three browse buttons, so each handler sets its start path and
    ''' description before showing it.
    ''' </summary>
    Private m_oBrowseDialog As FolderBrowserDialog = New FolderBrowserDialog

    Public Sub EditBatchInfo(ByRef oBIE As BatchInfoEditor)

        ' Must be assigned before ShowDialog, because OnLoad reads the document classes and values
        ' from this editor.
        m_oBIE = oBIE
        ReplaceProductTokens(Me)
        Me.ShowDialog()

    End Sub

    Private Sub btnBrowseImg_Click(eventSender As Object, eventArgs As EventArgs) Handles btnBrowseImg.Click

        ' Browsing starts at the folder currently typed in the box, and the text is replaced only
        ' on OK.
        m_oBrowseDialog.SelectedPath = txtRelDir.Text
        m_oBrowseDialog.Description = My.Resources.ImgDlg

        If (m_oBrowseDialog.ShowDialog = DialogResult.OK) Then
            txtRelDir.Text = m_oBrowseDialog.SelectedPath
        End If

    End Sub

    Private Sub btnBrowseOCR_Click(eventSender As Object, eventArgs As EventArgs) Handles btnBrowseOCR.Click

        m_oBrowseDialog.SelectedPath = txtTxtDir.Text
        m_oBrowseDialog.Description = My.Resources.OCRDlg

        If (m_oBrowseDialog.ShowDialog = DialogResult.OK) Then
            txtTxtDir.Text = m_oBrowseDialog.SelectedPath
        End If

    End Sub

    Private Sub btnBrowsePDF_Click(eventSender As Object, eventArgs As EventArgs) Handles btnBrowsePDF.Click

        m_oBrowseDialog.SelectedPath = txtPDFDir.Text
        m_oBrowseDialog.Description = My.Resources.PDFDlg

        If (m_oBrowseDialog.ShowDialog = DialogResult.OK) Then
            txtPDFDir.Text = m_oBrowseDialog.SelectedPath
        End If

    End Sub

    Private Sub btnCancel_Click(eventSender As Object, eventArgs As EventArgs) Handles btnCancel.Click

        ' Close runs only after the user agrees to drop edits, or when there are none. Otherwise
        ' the flag lets a following non-user close be cancelled once.
        If DiscardChangesPrompt() Then Close() Else m_bDoNotClose = True

    End Sub

    ''' <summary>
    ''' Returns True when closing may go ahead, either because nothing is dirty or because the user
    ''' chose Yes. Choosing Yes also clears the flag, so a later prompt from OnFormClosing passes
    ''' straight through.
    ''' </summary>
    Private Function DiscardChangesPrompt() As Boolean

        Dim bNoCancel As Boolean = True

        If g_bChangesMade Then
            If MsgBox(My.Resources.CancelChangesPrompt, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.CancelChangesDlg) = MsgBoxResult.No Then
                bNoCancel = False
            Else
                SetChanges(False)
            End If
        End If

        Return bNoCancel

    End Function

    ''' <summary>
    ''' Returns True when there was nothing to save or the user chose No. On Yes it saves under
    ''' nDocIdx and returns False, and the caller then restores the previous combo selection.
    ''' </summary>
    Private Function SaveChangesPrompt(ByRef nDocIdx As Integer) As Boolean

        If g_bChangesMade Then
            If MsgBox(My.Resources.SaveChangesPrompt, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.SaveChangesDlg) = MsgBoxResult.Yes Then
                SaveChanges(nDocIdx)
                Return False
            End If
        End If

        Return True

    End Function

    Private Sub SaveChanges(ByRef nDocIdx As Integer)

        Dim bSaveOK As Boolean = True
        Dim strDocName As String

        'trim whitespace off text entry fields
        txtConnStr.Text = Trim(txtConnStr.Text)
        ' Trimming can itself raise TextChanged and set the dirty flag. SetChanges(False) after a
        ' successful write clears it again.
        txtRelDir.Text = Trim(txtRelDir.Text)
        txtTxtDir.Text = Trim(txtTxtDir.Text)
        txtPDFDir.Text = Trim(txtPDFDir.Text)

        Try

            Cursor = Cursors.WaitCursor

            'check the directories and offer to create missing ones
            If m_oBIE.GetSelBatchRelVer <> KDAOPartial.KDAOPartial.BatchClassVer.BCV50 Then
                'continue only if every directory exists or was created
                If CheckCreateDir(txtRelDir.Text) AndAlso CheckCreateDir(txtTxtDir.Text) AndAlso CheckCreateDir(txtPDFDir.Text) Then
                Else
                    ' The write is skipped and the dirty flag stays set, so Apply, OK and the
                    ' discard prompt still treat the edits as unsaved.
                    bSaveOK = False
                End If
            End If

            'save only if checks OK
            If bSaveOK Then

                'if document index given, use it (used to save correct values when moving off combo box changes to different document in tabbed view)
                'default on use current combobox index
                If nDocIdx < 0 Then
                    ' Apply and OK pass -1 and save under the current selection. The combo handler
                    ' passes the previous index instead.
                    nDocIdx = DCCombo.SelectedIndex
                End If

                strDocName = DCCombo.Items(nDocIdx).ToString
                m_oBIE.DBWrite(strDocName, txtConnStr.Text, txtRelDir.Text, txtTxtDir.Text, txtPDFDir.Text)
                SetChanges(False)

            End If
        Finally

            Cursor = Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Returns False only if creating the folder throws one of the four caught exceptions. An empty
    ''' path, an existing folder, or a user who declines creation all return True. The caller chains
    ''' calls with AndAlso, so the first failure stops the prompts for the remaining folders.
    ''' </summary>
    Private Function CheckCreateDir(ByRef strPath As String) As Boolean

        Dim bDirOK As Boolean = True
        Dim bCreateDir As Boolean

        If Not String.IsNullOrEmpty(strPath) Then       'directory entry not empty?
            If Not Directory.Exists(strPath) Then       'directory exists as specified?

                'prompt user if he wants to create it
                bCreateDir = (MsgBox(String.Format(My.Resources.CreateDirPrompt, strPath), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.CreateDirDlg) = MsgBoxResult.Yes)

                If bCreateDir Then
                    'if no exceptions, then directory has been created ok
                    Try
                        ' Other exception types are not caught here. They leave SaveChanges with
                        ' only the cursor restored by its Finally block.
                        Directory.CreateDirectory(strPath)
                    Catch ex As IOException
                        ShowInvalidPathBox(ex.Message)
                        bDirOK = False
                    Catch ex As UnauthorizedAccessException
                        ShowInvalidPathBox(ex.Message)
                        bDirOK = False
                    Catch ex As ArgumentException
                        ShowInvalidPathBox(ex.Message)
                        bDirOK = False
                    Catch ex As SecurityException
                        ShowInvalidPathBox(ex.Message)
                        bDirOK = False
                    End Try
                End If
            End If
        End If

        Return bDirOK

    End Function

    Private Sub ShowInvalidPathBox(ByRef strMsg As String)

        ' The main form's title is used as the caption.
        MsgBox(String.Format(My.Resources.InvalidPath, strMsg), MsgBoxStyle.Exclamation, My.Forms.frmMain.Text)

    End Sub

    Private Sub btnApply_Click(eventSender As Object, eventArgs As EventArgs) Handles btnApply.Click

        SaveChanges(-1)

    End Sub

    Private Sub btnOK_Click(eventSender As Object, eventArgs As EventArgs) Handles btnOK.Click

        SaveChanges(-1)
        ' Close runs even if the save was skipped. The dirty flag then stays set, and on a user
        ' close OnFormClosing asks before discarding.
        Close()

    End Sub

    Private Sub DCCombo_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles DCCombo.SelectedIndexChanged

        ' Restoring the old selection below raises this event again. This guard makes that second
        ' call do nothing, because the index then matches g_nComboIndex.
        If g_nComboIndex <> DCCombo.SelectedIndex Then

            ' g_nComboIndex is passed ByRef but is never negative here, so SaveChanges writes to
            ' the previously shown class and leaves the index unchanged.
            If SaveChangesPrompt(g_nComboIndex) Then
                DisplayCurrValues()
                g_nComboIndex = DCCombo.SelectedIndex
            Else
                'put combobox back to where it came from
                DCCombo.SelectedIndex = g_nComboIndex
            End If
        End If

    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)

        MyBase.OnLoad(e)

        Cursor = Cursors.WaitCursor

        Dim oDocClassList As List(Of String)
        Dim strDocClass As String

        Try

            lblCurrBatchClass.Text = m_oBIE.GetSelBatchClass
            DCCombo.Items.Clear()

            ' With no document classes, a single placeholder item is added and every editing
            ' control is disabled, so nothing can be saved.
            oDocClassList = m_oBIE.GetSelBatchDocClasses()
            If oDocClassList.Count < 1 Then
                DCCombo.Items.Add(My.Resources.None)
                btnOK.Enabled = False
                btnApply.Enabled = False

                lblConnStr.Enabled = False
                txtConnStr.Enabled = False

                FrameImageFiles.Enabled = False
                lblRelDirImg.Enabled = False
                txtRelDir.Enabled = False
                btnBrowseImg.Enabled = False

                FrameOCRFT.Enabled = False
                lblRelDirOCR.Enabled = False
                txtTxtDir.Enabled = False
                btnBrowseOCR.Enabled = False

                FramePFFFiles.Enabled = False
                lblRelDirPDF.Enabled = False
                txtPDFDir.Enabled = False
                btnBrowsePDF.Enabled = False
            Else
                For Each strDocClass In oDocClassList
                    DCCombo.Items.Add(strDocClass)
                Next
            End If

            ' The list was just cleared, so this selection change fires the combo handler.
            ' g_nComboIndex starts at 0 and equals the new index, so the handler does nothing, and
            ' the values are loaded explicitly on the next line.
            DCCombo.SelectedIndex = 0
            DisplayCurrValues()

        Finally

            Cursor = Cursors.Default

        End Try

    End Sub

    Private Sub DisplayCurrValues()

        Dim strDocName As String
        Dim strConnStr As String = String.Empty
        Dim strRelDir As String = String.Empty
        Dim strTxtDir As String = String.Empty
        Dim strPDFDir As String = String.Empty

        Cursor = Cursors.WaitCursor

        Try
            ' DBRead fills the four empty locals, which are passed by reference.
            strDocName = DCCombo.Items(DCCombo.SelectedIndex).ToString
            m_oBIE.DBRead(strDocName, strConnStr, strRelDir, strTxtDir, strPDFDir)

            'set controls to value just read
            txtConnStr.Text = strConnStr
            txtRelDir.Text = strRelDir
            txtTxtDir.Text = strTxtDir
            txtPDFDir.Text = strPDFDir

            ' Setting the four text boxes above fires TextChanged and marks the form dirty, so the
            ' flag must be cleared last.
            SetChanges(False)

        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub SetChanges(ByRef bFlag As Boolean)

        ' Apply and OK are updated only when the flag actually changes, and both follow it, so OK
        ' is disabled while nothing is dirty.
        If bFlag <> g_bChangesMade Then
            g_bChangesMade = bFlag
            btnApply.Enabled = bFlag
            btnOK.Enabled = bFlag
        End If

    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)

        MyBase.OnFormClosing(e)

        ' A user close is cancelled unless there are no edits or the user agrees to discard them.
        If e.CloseReason = CloseReason.UserClosing Then
            If Not DiscardChangesPrompt() Then e.Cancel = True
        Else
            If m_bDoNotClose Then
                e.Cancel = True
                m_bDoNotClose = False
            End If
        End If

    End Sub

    Private Sub txtConnStr_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles txtConnStr.TextChanged

        ' Each of the four text boxes marks the form dirty, including changes made by code, which
        ' DisplayCurrValues and SaveChanges then reset.
        SetChanges(True)

    End Sub

    Private Sub txtPDFDir_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles txtPDFDir.TextChanged

        SetChanges(True)

    End Sub

    Private Sub txtRelDir_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles txtRelDir.TextChanged

        SetChanges(True)

    End Sub

    Private Sub txtTxtDir_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles txtTxtDir.TextChanged

        SetChanges(True)

    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        Help.Show(156176)
    End Sub

    Protected Overloads Overrides Sub OnHelpRequested(hevent As HelpEventArgs)
        MyBase.OnHelpRequested(hevent)

        ' Help requests such as F1 that the base class leaves unhandled are routed to the Help
        ' button's handler.
        If Not hevent.Handled Then
            btnHelp.PerformClick()
            hevent.Handled = True
        End If

    End Sub

End Class
