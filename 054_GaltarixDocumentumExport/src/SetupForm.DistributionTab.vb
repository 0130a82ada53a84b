' Loads, checks and saves the routing settings of the export setup form, and handles the form's OK
' button and closing. DistTabInit restores the controls from custom properties and the "Routing
' Links" link of m_oSetupData. DistTabVerify rejects a dynamic workflow that has no source.
' DistTabSave writes the same property keys back, so the key names in the two methods must stay
' identical. The change handlers set isValueChange, which btnOk_Click and SetupForm_FormClosing
' read to decide whether SettingsVerify and SettingsSave must run before the form closes.
' m_bIsOKbuttonClicked tells the closing handler that the OK path has already done that work.
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.TAPCommon.TAPEncryption
Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.Documentum.ConnectorInterface
Imports Galtarix.Documentum.Connector
Imports Galtarix.Documentum.Utility

Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form

#Region " Class to store values in DLGRouting combo box"
    ''' <summary>
    ''' Pairs a hidden key with a displayed value for combo box items: the combo shows ToString,
    ''' which returns Value's text, while Key carries the data behind the choice.
    ''' </summary>
    Private Class ComboBoxItem(Of T, U)
        Private _key As U
        Private _value As T
        Public Property Key() As U
            Get
                Return _key
            End Get
            Set(ByVal Value As U)
                _key = Value
            End Set
        End Property
        Public Property Value() As T
            Get
                Return _value
            End Get
            Set(ByVal Value As T)
                _value = Value
            End Set
        End Property
        Public Overrides Function ToString() As String
            Return Value.ToString()
        End Function
        ''' <summary>
        ''' Arguments come key first, then value, which is the reverse of the type parameter order
        ''' (Of value type, key type).
        ''' </summary>
        Public Sub New(ByVal oKey As U, ByVal oValue As T)
            Key = oKey
            Value = oValue
        End Sub
    End Class
#End Region

    Private Sub DistTabInit()
        Dim iIndex As Short
        Dim lUsercount As Short
        Dim strValue As String

        Dim IReleaseSetupData As Galtarix.ReleaseLib.ReleaseSetupData

        Dim strObjectType As String

        Try
            ' When links are broken, the tab is set up fresh by DistTabNew instead of being
            ' restored from saved properties.
            If m_oSetup.BreakLinks = True Then
                DistTabNew()
                Exit Sub
            End If

            strObjectType = cboObjectType.Text
            ' Lifecycles for the current object type are loaded first, so the saved lifecycle name
            ' below can be matched against the filled list.
            GetLifecycles(strObjectType)

            cboPriority.Items.Add(My.Resources.RES_LBL_ROUTE_LOW)
            cboPriority.Items.Add(My.Resources.RES_LBL_ROUTE_MEDIUM)
            cboPriority.Items.Add(My.Resources.RES_LBL_ROUTE_HIGH)
            strValue = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Routing Promote")
            If String.IsNullOrEmpty(strValue) Then
                chkPromote.CheckState = CheckState.Unchecked
            Else
                ' The stored value is the numeric CheckState written by DistTabSave, so "1"
                ' becomes Checked; a non-numeric value makes CShort throw, which lands in the
                ' Catch.
                chkPromote.CheckState = CShort(strValue)
            End If

            ' 3. cbo: Routing Lifecycle
            strValue = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Routing Lifecycle Name")
            ' Matching is by display text; when no item matches, the selection is left as it was.
            For iIndex = 0 To cboLifecycle.Items.Count - 1
                If cboLifecycle.Items(iIndex).ToString() = strValue Then
                    cboLifecycle.SelectedIndex = iIndex
                    Exit For
                End If
            Next

            ' 4. cbo: Routing Lifecycle - state
            strValue = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Routing Lifecycle State")
            If Not String.IsNullOrEmpty(strValue) Then

                For iIndex = 0 To cboState.Items.Count - 1
                    If cboState.Items(iIndex).ToString() = strValue Then
                        cboState.SelectedIndex = iIndex
                        Exit For
                    End If
                Next
            End If

            ' 5. cbo: Routing Lifecycle - alias
            strValue = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Routing Lifecycle Alias")
            If Not String.IsNullOrEmpty(strValue) Then
                For iIndex = 0 To cboAliase.Items.Count - 1
                    If cboAliase.Items(iIndex).ToString() = strValue Then
                        cboAliase.SelectedIndex = iIndex
                        Exit For
                    End If
                Next
            End If

            ' The handler is called directly so that whatever it does for a checked box is applied
            ' to the restored state.
            If chkPromote.CheckState = CheckState.Checked Then
                Call chkPromote_CheckStateChanged(chkPromote, New EventArgs())
            End If

            'To initialize Routing Links
            IReleaseSetupData = DirectCast(m_oSetupData, ReleaseSetupDataAdapter).IReleaseSetupData
            'This is a curtial statement as the Dynamic workflow link control can not be initialized without this.
            lksRouting.oSetupData = IReleaseSetupData
            'If the property was not found, return empty string
            strValue = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Routing Dynamic Workflow Selected")
            ' In VB an empty string equals Nothing, so both a missing property and the "" that
            ' DistTabSave writes for the static option select the static workflow branch.
            If strValue = Nothing Then
                _optDynWorkflow_0.Checked = True
                lksRouting.Enabled = False
                cmdRouterSource.Enabled = True
                'Try to get Workflow Loc from props which will have been stored in the Source control
                m_oSetup.BackendEntity.RouterLoc = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Routing Workflow Name")
                m_oSetup.BackendEntity.RouterID = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Routing Workflow State")
                ' The workflow label and the clear button are only set when a workflow location
                ' was stored.
                If Not String.IsNullOrEmpty(m_oSetup.BackendEntity.RouterLoc) Then
                    lblWorkflow.Text = m_oSetup.BackendEntity.RouterLoc
                    cmdWorkflowClear.Enabled = True
                End If
            Else
                'Get the properties from link control.
                _optDynWorkflow_1.Checked = True
                lksRouting.Enabled = True
                cmdRouterSource.Enabled = False
                cmdWorkflowClear.Enabled = False
                'This condition will bother with use of OpenNew from Export Setup window.
                'During OpenNew, oSetupData variable is filled with some default values and still Links might empty.
                If String.IsNullOrEmpty(lksRouting.Source.Text) Then
                    lksRouting.Source.Text = m_oSetupData.Links.FixSource(m_oSetupData.Links.Item("Routing Links").Source, False)
                    lksRouting.dataType = CInt(m_oSetupData.Links.Item("Routing Links").SourceType)
                End If
            End If
            ' This runs for both branches, so in static mode the link control still gets the saved
            ' source, with its data type set to 1 rather than the stored source type.
            If String.IsNullOrEmpty(lksRouting.Source.Text) Then
                lksRouting.Source.Text = m_oSetupData.Links.FixSource(m_oSetupData.Links.Item("Routing Links").Source, False)
                lksRouting.dataType = 1
            End If

            strValue = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Routing User Count")
            If String.IsNullOrEmpty(strValue) Then
                lUsercount = 0
            Else
                lUsercount = CShort(strValue)
            End If
            ' 6. lstbox : User
            If lUsercount > 0 Then
                ' Users are stored under indexed keys; a count of 3 reads Routing Users0, Routing
                ' Users1 and Routing Users2.
                For iIndex = 0 To lUsercount - 1
                    strValue = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Routing Users" & iIndex)
                    lstUsers.Items.Add(strValue)
                Next

                ' Instructions and priority are only restored when users exist, matching
                ' DistTabSave, which only writes them in that case; the key spelling "Routing
                ' Priotity" must match the save side.
                strValue = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Routing Instructions")
                txtInstructions.Text = strValue

                strValue = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Routing Priotity")
                For iIndex = 0 To cboPriority.Items.Count - 1
                    If cboPriority.Items(iIndex).ToString() = strValue Then
                        cboPriority.SelectedIndex = iIndex
                        Exit For
                    End If
                Next
                cmdClear.Enabled = True 'TT 68222
            End If

            ' Falls back to the first priority item (the low label) when nothing was saved or the
            ' saved text matched no item.
            If cboPriority.SelectedIndex = -1 Then
                cboPriority.SelectedIndex = 0
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sets bCancel to True to block saving when the dynamic workflow option is chosen but the link
    ''' control has no data type (-1) or no source text. In that case it switches to tab index 3 and
    ''' focuses the link control so the user can fill it in. Any exception also cancels.
    ''' </summary>
    Private Sub DistTabVerify(ByRef bCancel As Boolean)
        Try
            'TT:00065078-Mandatory to provide dynamic workflow when it's selected
            If _optDynWorkflow_1.Checked Then
                If lksRouting.dataType = -1 _
                    Or String.IsNullOrEmpty(lksRouting.Source.Text) Then
                    MessageBox.Show(My.Resources.RES_MSG_PROVIDE_DYN_WORKFLOW, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    tabReleaseSetup.SelectedIndex = 3
                    lksRouting.Focus()
                    bCancel = True
                    Exit Sub
                End If
            End If
            bCancel = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
            bCancel = True
        End Try
    End Sub

    ''' <summary>
    ''' Writes the tab's controls back into m_oSetupData under the keys DistTabInit reads. bCancel
    ''' is False on success and True after any exception; properties written before the failure stay
    ''' written.
    ''' </summary>
    Private Sub DistTabSave(ByRef bCancel As Boolean)
        Dim iIndex As Short

        Dim objLinkSource As Galtarix.ReleaseLib.Link
        Dim lUsercount As Short

        Try
            ' CStr of the CheckState enum stores its number, so Checked becomes "1", which
            ' DistTabInit converts back with CShort.
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Routing Promote", CStr(chkPromote.CheckState))
            If Not chkPromote.CheckState Then
                ' Index 0 is skipped and m_strLCId is read one position back, so lifecycle item 1
                ' maps to m_strLCId(0) and the first list entry has no ID in that array.
                If cboLifecycle.SelectedIndex > 0 Then
                    'write all used fields in Release Setup
                    CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Routing Lifecycle Name", cboLifecycle.Text)
                    CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Routing Lifecycle ID", m_strLCId(cboLifecycle.SelectedIndex - 1))
                    CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Routing Lifecycle State", cboState.Text)
                    CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Routing Lifecycle Alias", cboAliase.Text)
                End If
            End If

            'Writing the Dynamic workflow selcted
            If _optDynWorkflow_1.Checked Then
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Routing Dynamic Workflow Selected", "True")
            Else
                ' An empty string, not a removed property, marks the static option; DistTabInit
                ' treats it the same as a missing one.
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Routing Dynamic Workflow Selected", "")
            End If

            'Write Links from control.
            Dim lstRemove As New List(Of String)
            ' Destinations are collected first and removed afterwards, so Links is not changed
            ' while it is being enumerated. Every destination containing "Routing Links" is
            ' removed, so only the one added below remains.
            For Each objLinkSource In m_oSetupData.Links
                If objLinkSource.Destination.Contains("Routing Links") Then
                    lstRemove.Add(objLinkSource.Destination)
                End If
            Next
            For Each strDest As String In lstRemove
                m_oSetupData.Links.Remove(strDest)
            Next
            ' The source text is saved as a text constant whatever the control's data type; this
            ' is the value DistTabInit passes to FixSource when it restores the link.
            m_oSetupData.Links.Add(lksRouting.Source.Text, Galtarix.ReleaseLib.KfxLinkSourceType.KFX_REL_TEXTCONSTANT, "Routing Links")
            If _optDynWorkflow_0.Checked Then
                ' The static workflow name and ID come from the backend entity, which DistTabInit
                ' fills from these same two keys.
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Routing Workflow Name", m_oSetup.BackendEntity.RouterLoc)
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Routing Workflow State", m_oSetup.BackendEntity.RouterID)
            End If

            If lstUsers.Items.Count <> 0 Then 'TT 68222
                ' lUsercount holds the last index here, not the count; 3 users give indices 0 to 2
                ' and keys Routing Users0 to Routing Users2.
                lUsercount = CShort(lstUsers.Items.Count - 1)
                For iIndex = 0 To lUsercount
                    CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Routing Users" & iIndex, lstUsers.Items(iIndex).ToString)
                Next
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Routing User Count", CStr(lstUsers.Items.Count))
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Routing Instructions", txtInstructions.Text)
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Routing Priotity", cboPriority.Text)
            Else
                ' With no users only the count is written. Older Routing Users entries,
                ' instructions and priority may remain, but DistTabInit ignores them when the
                ' count is 0.
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Routing User Count", "0")
            End If

            bCancel = False

        Catch ex As Exception
            bCancel = True
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try

    End Sub

    ' populate state from lifecycle
    Private Sub GetLifecycleStateAlias(ByVal strObjectID As String)

        Dim liststr As List(Of String)
        Dim strCurrentState As String
        Dim lstalias As List(Of String)
        Dim iCurStateIndex As Integer

        ' The current state is taken as the last entry of the list in the order the connector
        ' returns it, before sorting. Last throws on an empty list, so the connector must return
        ' at least one state.
        liststr = m_oConnector.GetLifecycleState(strObjectID)
        strCurrentState = liststr.Last
        iCurStateIndex = 0

        ' States are shown alphabetically, and the current state's position in the sorted list is
        ' tracked. For example, Draft, Review, Approved gives Approved as current, which is shown
        ' first and selected at index 0.
        For Each state As String In liststr.OrderBy(Function(s) s)
            cboState.Items.Add(state)
            If state = strCurrentState Then
                iCurStateIndex = cboState.Items.Count - 1
            End If
        Next

        If cboState.Items.Count > 0 Then cboState.SelectedIndex = iCurStateIndex

        lstalias = m_oConnector.GetLifecycleAliasSet(strObjectID)
        ' populate alias
        For Each strAlias As String In lstalias.OrderBy(Function(a) a)
            cboAliase.Items.Add(strAlias)
        Next
        ' Aliases are sorted too and the first one is selected by default; DistTabInit may then
        ' replace it with the saved alias.
        If cboAliase.Items.Count > 0 Then cboAliase.SelectedIndex = 0
    End Sub

#Region " DLGRouting event handlers "

    ''' <summary>
    ''' Each of these handlers marks the settings as changed and enables Apply, which makes OK save
    ''' and makes closing prompt.
    ''' </summary>
    Private Sub chkIgnoreRetryLog_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkIgnoreRetryLog.CheckStateChanged
        isValueChange = True
        btnApply.Enabled = True
    End Sub

#End Region

    Private Sub txtSplitter_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtSplitter.TextChanged
        isValueChange = True
        btnApply.Enabled = True
    End Sub

    Private Sub chkEDocReleasedAsPrimaryDocument_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkEDocReleasedAsPrimaryDocument.CheckedChanged
        isValueChange = True
        btnApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Skipped when btnOk_Click started the close, because it has already verified and saved.
    ''' Otherwise a changed or new setup asks Yes/No/Cancel. Yes verifies, then saves and sets OK.
    ''' No closes without saving. A failed verification or Cancel sets DialogResult to None and
    ''' returns.
    ''' </summary>
    Private Sub SetupForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim iRet As DialogResult
        Dim bCancel As Boolean

        Try

            If m_bIsOKbuttonClicked <> True Then
                If isValueChange OrElse m_oSetupData.New <> 0 Then
                    iRet = MessageBox.Show(My.Resources.RES_SYS_ASK_SAVE_CURRENT_SETTING, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    If (iRet = DialogResult.Yes) Then
                        SettingsVerify(bCancel)
                        If bCancel <> True Then
                            bCancel = False
                            SettingsSave(bCancel)
                            If bCancel <> True Then
                                Me.DialogResult = Windows.Forms.DialogResult.OK
                            Else
                                ' A failed save returns without touching DialogResult.
                                Exit Sub
                            End If
                        Else
                            Me.DialogResult = Windows.Forms.DialogResult.None
                            Exit Sub
                        End If
                    ElseIf iRet = DialogResult.Cancel Then
                        Me.DialogResult = Windows.Forms.DialogResult.None
                        Exit Sub
                    End If
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The flag is set before Close so that SetupForm_FormClosing skips its save prompt. Saving
    ''' runs when values changed, the setup is new or links are broken. If verify or save fails, the
    ''' flag is cleared so that a later close prompts again.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        m_bIsOKbuttonClicked = True
        If isValueChange OrElse m_oSetupData.New <> 0 OrElse m_oSetup.BreakLinks = True Then
            Dim bCancel As Boolean = False
            SettingsVerify(bCancel)
            If bCancel <> True Then
                SettingsSave(bCancel)
                If bCancel <> True Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                Else
                    m_bIsOKbuttonClicked = False
                End If
            Else
                m_bIsOKbuttonClicked = False
                Me.DialogResult = Windows.Forms.DialogResult.None
            End If
        Else
            ' With nothing to save, the form closes with OK straight away.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

End Class
