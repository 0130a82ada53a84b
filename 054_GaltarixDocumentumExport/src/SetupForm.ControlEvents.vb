#Region "----- Imports -----"

Imports System.ComponentModel
Imports System.Xml.XPath
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.TAPCommon.TAPEncryption
Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.Documentum.Utility
Imports Galtarix.Documentum.Connector
Imports Galtarix.Documentum.ConnectorInterface
Imports System.Windows.Forms
Imports System.Drawing

#End Region

Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form

#Region "----- Declarations -----"

#End Region

#Region "----- Properties -----"

#End Region

#Region "----- Methods -----"

#Region "----- Control Events -----"

    ' ********************************** Control Events ********************************************

    ' *****************************************************************
    ' Routine: "Catch All" - Form Setups -- Routines for Other Settings
    ' *****************************************************************

    ''' <summary>
    ''' Handles the CheckedChanged event of the optMajor control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    ''' <remarks>Change the value of the variable 'isValueChange' to enable the 'Apply' button after change the control's specific value.</remarks>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub optMajor_CheckedChanged(sender As Object, e As EventArgs) Handles optMajor.CheckedChanged
        ' Major versioning enables all the version options, and optDocExcept disables them again.
        ' Only the control that becomes checked acts.
        If sender.Checked Then
            isValueChange = True
            btnApply.Enabled = True
            fraNoVer.Enabled = True
            fraNewVer.Enabled = True
            optBranch.Enabled = True
            optBranchExcept.Enabled = True
            optCurrVer.Enabled = True
            optLatestVer.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Handles the CheckedChanged event of the optDocExcept control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    ''' <remarks>Change the value of the variable 'isValueChange' to enable the 'Apply' button after change the control's specific value.</remarks>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub optDocExcept_CheckedChanged(sender As Object, e As EventArgs) Handles optDocExcept.CheckedChanged
        ' Choosing this option disables every version choice until major versioning is selected
        ' again.
        If sender.Checked Then
            isValueChange = True
            btnApply.Enabled = True
            fraNoVer.Enabled = False
            fraNewVer.Enabled = False
            optBranch.Enabled = False
            optBranchExcept.Enabled = False
            optCurrVer.Enabled = False
            optLatestVer.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Handles the CheckedChanged event of the optBranch control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    ''' <remarks>Change the value of the variable 'isValueChange' to enable the 'Apply' button after change the control's specific value.</remarks>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub optBranch_CheckedChanged(sender As Object, e As EventArgs) Handles optBranch.CheckedChanged
        If sender.Checked Then
            ' The change is recorded only once the form has child controls, so setting Checked
            ' while the form is still being built does not count as an edit.
            If (Me.Controls.Count > 0) Then
                isValueChange = True
                btnApply.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles the CheckedChanged event of the optBranchExcept control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    ''' <remarks>Change the value of the variable 'isValueChange' to enable the 'Apply' button after change the control's specific value.</remarks>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub optBranchExcept_CheckedChanged(sender As Object, e As EventArgs) Handles optBranchExcept.CheckedChanged
        If sender.Checked Then
            isValueChange = True
            btnApply.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Handles the CheckedChanged event of the optCurrVer control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    ''' <remarks>Change the value of the variable 'isValueChange' to enable the 'Apply' button after change the control's specific value.</remarks>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub optCurrVer_CheckedChanged(sender As Object, e As EventArgs) Handles optCurrVer.CheckedChanged
        If sender.Checked Then
            ' Same rule: a Checked value set before the controls are added is not an edit.
            If (Me.Controls.Count > 0) Then
                isValueChange = True
                btnApply.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles the CheckedChanged event of the optLatestVer control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    ''' <remarks>Change the value of the variable 'isValueChange' to enable the 'Apply' button after change the control's specific value.</remarks>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub optLatestVer_CheckedChanged(sender As Object, e As EventArgs) Handles optLatestVer.CheckedChanged
        If sender.Checked Then
            isValueChange = True
            btnApply.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Handles the CheckStateChanged event of the chkCurrVersion control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub chkCurrVersion_CheckStateChanged(sender As Object, e As EventArgs) Handles chkCurrVersion.CheckStateChanged
        ' Nothing is warned about or flagged while the form loads. m_bAppLoading is cleared at the
        ' end of SetupForm_Load.
        If Not m_bAppLoading Then
            If chkCurrVersion.CheckState <> CheckState.Checked Then
                ' Current version may be unchecked only when a symbolic label is entered. Length
                ' is tested after trimming, so a label of only spaces does not pass here.
                If txtSymVersion.Text.Trim().Length < 1 Then
                    ' Don't warn the user for not enter the symbolic version, if the form is loading first
                    MessageBox.Show(My.Resources.RES_MSG_SYMBOLIC_LABEL, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK,
                                    MessageBoxIcon.Warning)

                    ' Re-checking fires this handler again through the Checked branch, which still
                    ' flags a change.
                    chkCurrVersion.CheckState = CheckState.Checked

                Else
                    isValueChange = True
                    btnApply.Enabled = True
                End If
            Else
                ' Same rule as the option handlers: no change is recorded before the form has
                ' child controls.
                If (Me.Controls.Count > 0) Then
                    isValueChange = True
                    btnApply.Enabled = True
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Handles the TextChanged event of the txtSymVersion control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub txtSymVersion_TextChanged(sender As Object, e As EventArgs) Handles txtSymVersion.TextChanged
        ' Clearing the label while current version is unchecked re-checks it, keeping the rule
        ' from chkCurrVersion_CheckStateChanged. Here blank means empty after Trim.
        If Trim(txtSymVersion.Text) = vbNullString And chkCurrVersion.CheckState = CheckState.Unchecked Then
            chkCurrVersion.CheckState = CheckState.Checked
        End If
        ' Flagged on every text change, including changes made by code.
        isValueChange = True
        btnApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Handles the KCValueChanged event of the lksObjectType control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub lksObjectType_KCValueChanged(sender As Object, e As EventArgs)
        isValueChange = True
        btnApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Handles the SelectedIndexChanged event of the cboPermission control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub cboPermission_SelectedIndexChanged(sender As Object,
                                                   e As EventArgs) Handles cboPermission.SelectedIndexChanged
        isValueChange = True
        btnApply.Enabled = True

    End Sub

    ''' <summary>
    ''' Handles the RowBeforeChange event of the lksPermissions control.
    ''' </summary>
    ''' <param name="row">The row.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage(
        "Microsoft.Performance",
        "CA1811:AvoidUncalledPrivateCode")>
    Private Sub lksPermissions_RowBeforeChange(row As TAPLinksRow) Handles lksPermissions.RowBeforeChange
    End Sub

    ''' <summary>
    ''' Handles the CheckStateChanged event of the chkFullTextIdx control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub chkFullTextIdx_CheckStateChanged(sender As Object, e As EventArgs) Handles chkFullTextIdx.CheckStateChanged
        isValueChange = True
        btnApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Handles the CheckStateChanged event of the chkVirtualDoc control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub chkVirtualDoc_CheckStateChanged(sender As Object, e As EventArgs) Handles chkVirtualDoc.CheckStateChanged
        isValueChange = True
        btnApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Handles the Click event of the cmdExceptionLocation control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub cmdExceptionLocation_Click(sender As Object, e As EventArgs) Handles cmdExceptionLocation.Click
        Try
            ' Disabled while the browser is open so it cannot be opened twice. Both the normal
            ' path and the error path re-enable it.
            cmdExceptionLocation.Enabled = False
            ' The browser reports its choice through m_oSetup.BackendEntity. An empty
            ' ExceptionName leaves the label and the change flag untouched.
            Me.frmBrowser.ShowForm(1)

            If Not String.IsNullOrEmpty(Me.m_oSetup.BackendEntity.ExceptionName) Then
                Me.lblExceptionLocation.Text = m_oSetup.BackendEntity.ExceptionName
                isValueChange = True
                btnApply.Enabled = True
            End If
            cmdExceptionLocation.Enabled = True
        Catch ex As Exception
            cmdExceptionLocation.Enabled = True
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the CheckedChanged event of the _optPermissionSet_0 control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub _optPermissionSet_0_CheckedChanged(sender As Object, e As EventArgs) Handles _optPermissionSet_0.CheckedChanged
        ' Option 0 uses the single permission set from cboPermission, and option 1 uses the link
        ' table. Exactly one of the two is enabled. This handler also runs when option 0 becomes
        ' unchecked, so it records the change for either choice.
        lksPermissions.Enabled = Not _optPermissionSet_0.Checked
        cboPermission.Enabled = _optPermissionSet_0.Checked

        isValueChange = True
        btnApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Handles the CheckedChanged event of the _optPermissionSet_1 control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub _optPermissionSet_1_CheckedChanged(sender As Object, e As EventArgs) Handles _optPermissionSet_1.CheckedChanged
        ' No change flag is set here, because _optPermissionSet_0_CheckedChanged flags the change
        ' when option 0 is unchecked.
        lksPermissions.Enabled = _optPermissionSet_1.Checked
    End Sub

    ''' <summary>
    ''' Handles the RowTextChanged event of the lksPermissions control.
    ''' </summary>
    ''' <param name="row">The row.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage(
        "Microsoft.Performance",
        "CA1811:AvoidUncalledPrivateCode")>
    Private Sub lksPermissions_RowTextChanged(row As TAPLinksRow) Handles lksPermissions.RowTextChanged
        Try
            ' Row edits made while the form or the link table is loading are not user edits.
            If m_bAppLoading Or m_bLoadingLinkTable Then
                Exit Sub
            End If

            isValueChange = True
            btnApply.Enabled = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the SelectedIndexChanged event of the cboPrimImgType control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub cboPrimImgType_SelectedIndexChanged(sender As Object,
                                                    e As EventArgs) Handles cboPrimImgType.SelectedIndexChanged

        Try
            Me.Cursor = Cursors.WaitCursor
            ' Only a key that differs from the stored m_oSetupData.ImageType adjusts the secondary
            ' list. Key 200 is the item added with the RES_IMAGE_PDF_GALTARIX caption, and it may
            ' not be picked in both lists at once.
            If cboPrimImgType.SelectedItem.Key <> m_oSetupData.ImageType Then
                isValueChange = True
                btnApply.Enabled = True
                Me.Cursor = Cursors.WaitCursor
                ' Choosing 200 as the primary type removes it from the secondary list.
                If cboPrimImgType.SelectedItem.Key = 200 Then
                    RemoveCBOItem(cboSecImgType, 200)
                Else
                    ' Primary keys 0 to 4, 6 to 10, 12 and 14 offer 200 as a secondary type. Any
                    ' other key, such as 5 or 11, removes it.
                    Select Case cboPrimImgType.SelectedItem.Key
                        Case 0 To 4, 6 To 10
                            AddCBOItem(cboSecImgType, My.Resources.RES_IMAGE_PDF_GALTARIX, 200)
                        Case 14
                            AddCBOItem(cboSecImgType, My.Resources.RES_IMAGE_PDF_GALTARIX, 200)
                        Case 12
                            AddCBOItem(cboSecImgType, My.Resources.RES_IMAGE_PDF_GALTARIX, 200)
                        Case Else
                            RemoveCBOItem(cboSecImgType, 200)
                    End Select

                    ' After the list changes, a selected secondary item with key 200 moves to
                    ' index 1 and one with key 995 or above moves to index 2. No selection, or
                    ' index 0, becomes index 0.
                    If cboSecImgType.SelectedIndex > 0 Then
                        If cboSecImgType.SelectedItem.Key = 200 Then
                            cboSecImgType.SelectedIndex = 1
                        ElseIf cboSecImgType.SelectedItem.Key >= 995 Then
                            cboSecImgType.SelectedIndex = 2
                        End If
                    Else
                        cboSecImgType.SelectedIndex = 0
                    End If
                End If
            End If

            Me.Cursor = Cursors.Default
            ' Stored after every selection, so the next comparison is against the last chosen
            ' primary key.
            m_oSetupData.ImageType = CType(cboPrimImgType.SelectedItem.Key, AC_IMAGE_TYPE)

        Catch ex As Exception
            ' The cursor is restored on the error path as well.
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the SelectedIndexChanged event of the cboSecImgType control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub cboSecImgType_SelectedIndexChanged(sender As Object,
                                                   e As EventArgs) Handles cboSecImgType.SelectedIndexChanged
        Try
            Me.Cursor = Cursors.WaitCursor
            ' The secondary key is compared with the stored primary image type, not with a stored
            ' secondary type.
            If cboSecImgType.SelectedItem.Key <> m_oSetupData.ImageType Then
                isValueChange = True
                btnApply.Enabled = True
                ' Choosing 200 as the secondary type removes it from the primary list. Any other
                ' secondary choice adds it back.
                If cboSecImgType.SelectedItem.Key = 200 Then
                    RemoveCBOItem(cboPrimImgType, 200)
                Else
                    AddCBOItem(cboPrimImgType, My.Resources.RES_IMAGE_PDF_GALTARIX, 200)
                End If
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the Click event of the cmdBrowseFolder control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub cmdBrowseFolder_Click(sender As Object, e As EventArgs) Handles cmdBrowseFolder.Click

        Dim DlgResult As DialogResult = BrowseFolder.ShowDialog()
        If DlgResult = Windows.Forms.DialogResult.OK Then
            ' A cancelled dialog or a blank path leaves the working folder unchanged. A kept path
            ' is trimmed.
            If BrowseFolder.SelectedPath.Trim().Length <> 0 Then
                txtWorkingDir.Text = Trim(BrowseFolder.SelectedPath)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles the HelpRequested event of the SetupForm control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="hlpevent">The <see cref="System.Windows.Forms.HelpEventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage(
        "Microsoft.Performance",
        "CA1811:AvoidUncalledPrivateCode")>
    Private Sub SetupForm_HelpRequested(sender As Object, hlpevent As System.Windows.Forms.HelpEventArgs) _
        Handles Me.HelpRequested
        Try
            ' The help topic follows the selected tab. Any failure while building the URL or
            ' showing help gives the same generic message.
            Dim strURL = Utilities.GetHelpUrl(GetHelpId(tabReleaseSetup.SelectedIndex))
            Help.ShowHelp(Me.Parent, strURL)
        Catch ex As Exception
            MessageBox.Show(My.Resources.RES_MSG_HELP_INVALID)
        End Try
        ' Marked as handled in every case, so the form's default help processing does not also
        ' run.
        hlpevent.Handled = True
    End Sub

    ''' <summary>
    ''' Handles the CheckStateChanged event of the chkPromote control.
    ''' </summary>
    ''' <param name="eventSender">The source of the event.</param>
    ''' <param name="eventArgs">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub chkPromote_CheckStateChanged(eventSender As System.Object, eventArgs As System.EventArgs) _
        Handles chkPromote.CheckedChanged
        isValueChange = True
        btnApply.Enabled = True
        ' CheckState 0 is Unchecked. Promote disables lifecycle, state and alias together.
        If chkPromote.CheckState <> 0 Then
            lblLifecycle.Enabled = False
            lblState.Enabled = False
            lblAlias.Enabled = False
            cboLifecycle.Enabled = False
            cboState.Enabled = False
            cboAliase.Enabled = False
        Else
            lblLifecycle.Enabled = True
            cboLifecycle.Enabled = True
            ' When promote is unchecked, state and alias are enabled only if the lifecycle text
            ' does not contain the none caption.
            If cboLifecycle.Text.Contains(My.Resources.RES_IMAGE_NONE) Then
                lblState.Enabled = False
                lblAlias.Enabled = False
                cboState.Enabled = False
                cboAliase.Enabled = False
            Else
                lblState.Enabled = True
                lblAlias.Enabled = True
                cboState.Enabled = True
                cboAliase.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles the TextChanged event of the txtWorkingDir control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub txtWorkingDir_TextChanged(sender As Object, e As EventArgs) Handles txtWorkingDir.TextChanged
        isValueChange = True
        btnApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Handles the CheckStateChanged event of the chkSkipPage control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub chkSkipPage_CheckStateChanged(sender As Object, e As EventArgs) Handles chkSkipPage.CheckStateChanged
        isValueChange = True
        btnApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Handles the SelectedIndexChanged event of the cboLifecycle control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub cboLifecycle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboLifecycle.SelectedIndexChanged
        Try
            isValueChange = True
            btnApply.Enabled = True
            Cursor.Current = Cursors.WaitCursor
            ' Choosing the none entry empties and disables state and alias. Contains also matches
            ' a lifecycle whose name merely includes the none caption.
            If cboLifecycle.Text.Contains(My.Resources.RES_IMAGE_NONE) Then
                cboState.Items.Clear()
                cboState.Enabled = False
                lblState.Enabled = False
                cboAliase.Items.Clear()
                cboAliase.Enabled = False
                lblAlias.Enabled = False
            Else
                cboState.Enabled = True
                lblState.Enabled = True
                ' Both lists are emptied before they are refilled for the new lifecycle.
                cboState.Items.Clear()
                cboAliase.Enabled = True
                lblAlias.Enabled = True
                cboAliase.Items.Clear()
                ' Lifecycle ids are offset by one from the list: index 0 has no id, and index 3
                ' reads m_strLCId(2). An empty id list leaves state and alias empty.
                If cboLifecycle.SelectedIndex > 0 Then
                    If m_strLCId.Count > 0 Then
                        GetLifecycleStateAlias(m_strLCId(cboLifecycle.SelectedIndex - 1))
                    End If
                End If
            End If
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the SelectedIndexChanged event of the cboState control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub cboState_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboState.SelectedIndexChanged
        isValueChange = True
        btnApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Handles the SelectedIndexChanged event of the cboAliase control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub cboAliase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboAliase.SelectedIndexChanged
        isValueChange = True
        btnApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Handles the CheckedChanged event of the _optDynWorkflow_0 control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub _optDynWorkflow_0_CheckedChanged(sender As Object,
                                                 e As EventArgs) Handles _optDynWorkflow_0.CheckedChanged
        Try
            If _optDynWorkflow_0.Checked Then
                lksRouting.Enabled = False
                lblWorkflow.Enabled = True
                cmdRouterSource.Enabled = True
                ' m_oSetup may be Nothing when this fires. Clear is then disabled, just as it is
                ' when no router location is stored.
                If m_oSetup Is Nothing OrElse String.IsNullOrEmpty(m_oSetup.BackendEntity.RouterLoc) Then
                    cmdWorkflowClear.Enabled = False
                Else
                    cmdWorkflowClear.Enabled = True
                End If

                isValueChange = True
                btnApply.Enabled = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the Click event of the cmdRouterSource control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub cmdRouterSource_Click(sender As Object, e As EventArgs) Handles cmdRouterSource.Click
        Try
            Me.frmBrowser.ShowForm(3)
            ' Only an OK result with a non-empty RouterLoc updates the label and enables Clear.
            If Me.frmBrowser.DialogResult = Windows.Forms.DialogResult.OK Then
                If Not String.IsNullOrEmpty(m_oSetup.BackendEntity.RouterLoc) Then
                    lblWorkflow.Text = m_oSetup.BackendEntity.RouterLoc
                    cmdWorkflowClear.Enabled = True
                    isValueChange = True
                    btnApply.Enabled = True
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Handles the Click event of the cmdWorkflowClear control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub cmdWorkflowClear_Click(sender As Object, e As EventArgs) Handles cmdWorkflowClear.Click
        lblWorkflow.Text = String.Empty
        ' Both the router id and the location are cleared in the backend entity, not only the
        ' label.
        m_oSetup.BackendEntity.RouterID = String.Empty
        m_oSetup.BackendEntity.RouterLoc = String.Empty
        cmdWorkflowClear.Enabled = False
        ' Selecting option 0 runs its handler, which sees the empty RouterLoc and keeps Clear
        ' disabled.
        _optDynWorkflow_0.Checked = True

        isValueChange = True
        btnApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Handles the Click event of the cmdDistrubut control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub cmdDistrubut_Click(sender As Object, e As EventArgs) Handles cmdDistrubut.Click
        Try
            Dim ii As Short
            ' UserForm edits m_oSetup.BackendEntity.SelectedUsers directly, and the dialog result
            ' is never checked.
            Dim objPickType As UserForm = New UserForm(m_oSetup.BackendEntity, Me.m_oConnector)

            Using objPickType
                Dim dlgResult As DialogResult = objPickType.ShowDialog()

                ' The list is rebuilt whenever the selection is non-empty, after OK or cancel
                ' alike. An empty selection leaves the list as shown.
                If m_oSetup.BackendEntity.SelectedUsers.Count > 0 Then
                    lstUsers.Items.Clear()
                    ' ii is Short. A count of 32768 or more overflows either the conversion or the
                    ' loop increment, and the Catch below reports it.
                    For ii = 0 To CType(m_oSetup.BackendEntity.SelectedUsers.Count - 1, Short)
                        lstUsers.Items.Add(m_oSetup.BackendEntity.SelectedUsers(ii))
                    Next
                    cmdClear.Enabled = True
                    isValueChange = True
                    btnApply.Enabled = True
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Handles the Click event of the cmdClear control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub cmdClear_Click(sender As Object, e As EventArgs) Handles cmdClear.Click
        Dim DlgRes As DialogResult = MessageBox.Show(My.Resources.RES_MSG_CLEAR_USERS,
                                                     My.Resources.RELEASE_SCRIPT_NAME,
                                                     MessageBoxButtons.YesNo,
                                                     MessageBoxIcon.Question)
        If DlgRes = Windows.Forms.DialogResult.Yes Then
            isValueChange = True
            btnApply.Enabled = True
            ' Only the list box is cleared. SelectedUsers in the backend entity is not changed
            ' here.
            lstUsers.Items.Clear()
            cmdClear.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Handles the TextChanged event of the txtInstructions control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub txtInstructions_TextChanged(sender As Object, e As EventArgs) Handles txtInstructions.TextChanged
        isValueChange = True
        btnApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Handles the SelectedIndexChanged event of the cboPriority control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub cboPriority_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboPriority.SelectedIndexChanged
        isValueChange = True
        btnApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Handles the CheckedChanged event of the _optDynWorkflow_1 control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub _optDynWorkflow_1_CheckedChanged(sender As Object,
                                                 e As EventArgs) Handles _optDynWorkflow_1.CheckedChanged
        If _optDynWorkflow_1.Checked Then
            ' Fixed routing from lksRouting and the router source selection exclude each other.
            lksRouting.Enabled = True
            lblWorkflow.Enabled = False
            cmdRouterSource.Enabled = False
            cmdWorkflowClear.Enabled = False
            isValueChange = True
            btnApply.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Handles the KCValueChanged event of the lksRouting control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub lksRouting_KCValueChanged(sender As Object, e As EventArgs)
        isValueChange = True
        btnApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Handles the Activated event of the SetupForm control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub SetupForm_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Load runs the change handlers while it fills the controls, and SettingsNew sets the
        ' change flag outright. So the first activation clears the flag and disables Apply. A new
        ' setup can still be applied, because btnApply_Click also accepts m_oSetupData.New <> 0.
        If isFirstLoaded Then
            isFirstLoaded = False
            isValueChange = False
            btnApply.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Handles the Load event of the SetupForm control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage(
        "Microsoft.Performance",
        "CA1811:AvoidUncalledPrivateCode")>
    Private Sub SetupForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The image list is loaded before it is assigned to the storage tree view.
        LoadImageList()
        tvwStorageLoc.ImageList = dctmImages
        ' ReDim with upper bound 1 gives two elements, indices 0 and 1.
        ReDim m_nFolderObjectTypeIdx(1)
        m_bAddClicked = False
        m_strValidateAttrPrevObjectType = String.Empty

        ' Captions are set before the settings are filled.
        ResourcesLoad()

        ' New setups and broken links start from defaults. Otherwise the saved settings are loaded
        ' into the controls.
        If m_oSetup.SetupData.New <> 0 OrElse m_oSetup.BreakLinks Then
            SettingsNew()
        Else
            SettingsFill()
        End If

        ' Setting the name fires its TextChanged handler and flags a change. SetupForm_Activated
        ' clears that flag on first activation.
        txtRealeaseScriptName.Text = m_oSetupData.Name
        ' Cleared only after all controls are filled, so the guarded handlers stay silent during
        ' loading.
        m_bAppLoading = False
        m_oSetup.WaitForm.Hide()
    End Sub

    ''' <summary>
    ''' Handles the Click event of the btnCancel control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
    End Sub

    ''' <summary>
    ''' Handles the Click event of the btnApply control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        ' Verification and save run when something was edited or when m_oSetupData.New is
        ' non-zero, so a new setup can be saved without any edit.
        If isValueChange OrElse m_oSetupData.New <> 0 Then
            Dim IncorrectData As Boolean = False
            ' Verification stops at the first tab that sets IncorrectData, and nothing is saved in
            ' that case.
            SettingsVerify(IncorrectData)
            If Not IncorrectData Then
                Dim Cancel As Boolean = False
                SettingsSave(Cancel)

                ' If the save sets Cancel, the change flag and Apply stay on so the user can
                ' retry.
                If Not Cancel Then
                    btnApply.Enabled = False
                    isValueChange = False
                End If
            End If
            ' Resetting DialogResult keeps the dialog open after Apply, whether or not the save
            ' went through.
            Me.DialogResult = Windows.Forms.DialogResult.[None]
        End If
    End Sub

    ''' <summary>
    ''' Handles the Click event of the btnHelp control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        Try
            Dim strURL = Utilities.GetHelpUrl(GetHelpId(tabReleaseSetup.SelectedIndex))
            Help.ShowHelp(Me.Parent, strURL)
        Catch ex As Exception
            MessageBox.Show(My.Resources.RES_MSG_HELP_INVALID)
        End Try
    End Sub

    ''' <summary>
    ''' Tab indices 0 to 5 map to help topics. The default of -1, or any other index, gives the
    ''' welcome topic.
    ''' </summary>
    Private Function GetHelpId(Optional HelpId As Integer = -1) As String
        Select Case HelpId
            Case 0
                Return My.Resources.RES_SYS_HELP_FILE_STORAGE_SETTING
            Case 1
                Return My.Resources.RES_SYS_HELP_FILE_DOCUMENT_SETTING
            Case 2
                Return My.Resources.RES_SYS_HELP_FILE_DOCUMENT_OPTION
            Case 3
                Return My.Resources.RES_SYS_HELP_FILE_ROUTING
            Case 4
                Return My.Resources.RES_SYS_HELP_FILE_IMAGE_SETTING
            Case 5
                ' On tab 5 the topic depends on the skip first page option.
                If chkSkipPage.Checked Then
                    Return My.Resources.RES_SYS_HELP_FILE_SKIP_FIRST_PAGE
                End If
                Return My.Resources.RES_SYS_HELP_FILE_GENERAL_SETTING

            Case Else
                Return My.Resources.RES_SYS_HELP_FILE_WELCOME
        End Select
    End Function
    ''' <summary>
    ''' Handles the TextChanged event of the txtRealeaseScriptName control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Sub txtRealeaseScriptName_TextChanged(sender As Object, e As EventArgs) Handles txtRealeaseScriptName.TextChanged
        isValueChange = True
        btnApply.Enabled = True
    End Sub
#End Region

#Region "----- Misc. Subs & Functions -----"

    ' ----- SubResourcesLoad -----
    ' Loads All the Background Resources or Captions
    ' ----------------------------
    Private Sub ResourcesLoad()

        BrowseFolder.Description = My.Resources.RES_MSG_SELECT_RELWORK

        '=====Documentum Tab
        fraObjectAttr.Text = My.Resources.RES_FRAME_DYNAMICALLYSELECTCAB
        lksStorage.DestinationHeadingText = My.Resources.RES_CAP_STORAGE_DESTINATION
        lksStorage.SourceHeadingText = My.Resources.RES_CAP_SOURCE
        lblFolderObjectType.Text = My.Resources.RES_LBL_FOLDER_OBJECT_TYPE

        '=====Document Tab
        lksDocument.DestinationHeadingText = My.Resources.RES_CAP_DOCUMENT_DESTINATION
        lksDocument.SourceHeadingText = My.Resources.RES_CAP_SOURCE

        '=====Options Tab
        lksPermissions.DestinationHeadingText = My.Resources.RES_CAP_OPTION_DESTINATION
        lksPermissions.SourceHeadingText = My.Resources.RES_CAP_SOURCE

        '=====Distribution Tab

        lblPriority.Text = My.Resources.RES_LBL_ROUTE_PRIORITY


    End Sub

    ' ----- SubSettingsNew() ----------
    ' EntryPoint For NEW Controller
    ' Calls All the Individual Tab Setup Routines for NEW Controller
    ' ----------------------------
    Private Sub SettingsNew()
        ' Tabs are set up in tab order. The change flag is set so a new setup can be applied
        ' without edits.
        Try
            StorageTabNew()
            DocumentTabNew()
            OptionsTabNew()
            DistTabNew()
            ImageTabNew()
            GeneralTabNew()
            isValueChange = True
            btnApply.Enabled = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ' ----- SubSettingsVerify() ----------
    ' EntryPoint For Verify Controller
    ' Calls All the Individual Tab Setup Routines for Verify Controller
    ' ----------------------------
    Private Sub SettingsVerify(ByRef IncorrectData As Boolean)
        ' Tabs are verified in tab order, and the first failure skips the rest. An exception is
        ' reported here and sets IncorrectData, so the caller does not save.
        Try
            StorageTabVerify(IncorrectData)
            If IncorrectData Then
                Exit Sub
            End If
            DocumentTabVerify(IncorrectData)
            If IncorrectData Then
                Exit Sub
            End If
            OptionsTabVerify(IncorrectData)
            If IncorrectData Then
                Exit Sub
            End If
            DistTabVerify(IncorrectData)
            If IncorrectData Then
                Exit Sub
            End If
            ImageTabVerify(IncorrectData)
            If IncorrectData Then
                Exit Sub
            End If
            GeneralTabVerify(IncorrectData)
        Catch ex As Exception
            IncorrectData = True
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try

    End Sub

#End Region

#End Region

End Class
