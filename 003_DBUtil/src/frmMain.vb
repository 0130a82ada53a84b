Option Strict On
Option Explicit On

Imports System.IO
Imports Galtarix.AbsDB
Imports Galtarix.AscentCapture.UserInterface
Imports Galtarix.IKfxDb

Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Private bValidateSBTab As Boolean
    Private bSupportTab As Boolean
    Private bValidatingTab As Boolean
    Private m_bBatchStorageOptionEnabled As Boolean
    ''' <summary>
    ''' Backing field for IsInstallingDatabase. When True, OnLoad skips GetSiteInfo, InitializeTabs
    ''' removes four tabs, InitDbUI leaves Apply enabled, InitDbInfo never preselects the standard
    ''' option, and ApplyDbChanges installs instead of applying and then closes the form.
    ''' </summary>
    Private m_bIsInstallingDatabase As Boolean
    ''' <summary>
    ''' Backing field for IsRemoteSiteInstallation. InitDbInfo treats True as permission for the
    ''' Oracle and DB2 options without relying on the feature license, though each option still
    ''' needs its assembly.
    ''' </summary>
    Private m_bIsRemoteSiteInstallation As Boolean

    Public Sub New()
        MyBase.New()

        ' Setup the static settings
        ' must be done before initializing components
        Galtarix.RENLETEC.Configuration.AscentInfo.SetThreadUILanguage(System.Threading.Thread.CurrentThread)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Replace any tokens (PSP, ISIS, etc.) with product name
        Galtarix.RENLETEC.Forms.KfxFormResourceManager.ReplaceProductTokens(Me)
        Galtarix.RENLETEC.Forms.KfxFormResourceManager.ReplaceProductTokens(mainMenu)

        ' Only lstBIE gets a comparer here, sorting on column 0. lstDBInfo receives one on its
        ' first column-header click through Sort.
        lstBIE.ListViewItemSorter = New ListViewItemComparer(0)
    End Sub

    ''' <summary>
    ''' Orders ListView items by the text of one subitem column using String.Compare, a
    ''' culture-aware comparison. The direction comes from the owning ListView's Sorting at each
    ''' call, not from the comparer, so Sort can reverse the order just by flipping Sorting. The
    ''' column index must exist in both items' SubItems or the indexer throws.
    ''' </summary>
    Public Class ListViewItemComparer
        Implements IComparer

        Private m_column As Int32
        Public Sub New(ByVal column As Int32)
            m_column = column
        End Sub

        Public ReadOnly Property Column() As Int32
            Get
                Return m_column
            End Get
        End Property
        Public Function Compare( _
        ByVal x As Object, _
        ByVal y As Object _
        ) As Int32 Implements System.Collections.IComparer.Compare
            Dim lvi1, lvi2 As ListViewItem
            Dim lv As ListView
            lvi1 = CType(x, ListViewItem)
            lvi2 = CType(y, ListViewItem)
            ' Both items belong to the same list during a sort, so the first item's ListView is
            ' enough to read the direction.
            lv = lvi1.ListView
            ' Ascending compares x to y, and any other Sorting value swaps the operands. Example:
            ' for texts "Beta" and "Alpha", Ascending returns a positive value so "Alpha" comes
            ' first; with Descending the swap returns a negative value and "Beta" comes first.
            If SortOrder.Ascending = lv.Sorting Then
                Return String.Compare(lvi1.SubItems(m_column).Text, lvi2.SubItems(m_column).Text)
            Else
                Return String.Compare(lvi2.SubItems(m_column).Text, lvi1.SubItems(m_column).Text)
            End If
        End Function
    End Class

    Private Enum DBMoveStatusEnum
        NoChange = 0
        ChangeSuccess
        ChangeFailed
    End Enum

    Public Property IsInstallingDatabase() As Boolean
        Get
            Return m_bIsInstallingDatabase
        End Get
        Set(ByVal Value As Boolean)
            m_bIsInstallingDatabase = Value
        End Set
    End Property

    ''' <summary>
    ''' Evaluated on every read by matching the VB Command line text against "-SupportTab" or
    ''' "/SupportTab" in any letter case and anywhere in the arguments, so "/supporttab" also
    ''' matches. InitializeTabs removes the support tab when this is False.
    ''' </summary>
    Public ReadOnly Property SupportTab() As Boolean
        Get
            Return System.Text.RegularExpressions.Regex.IsMatch(Command, "[-/]SupportTab", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        End Get
    End Property

    Public Property IsRemoteSiteInstallation() As Boolean
        Get
            Return m_bIsRemoteSiteInstallation
        End Get
        Set(ByVal Value As Boolean)
            m_bIsRemoteSiteInstallation = Value
        End Set
    End Property


    ''' <summary>
    ''' Each call opens its own operations session and reads UniqueDocID. The Finally then closes
    ''' the batch catalog database and releases the COM object, whether the read succeeds or throws.
    ''' The returned value is captured before the Finally runs.
    ''' </summary>
    Private Function GetUniqueDocID() As Integer
        Dim oOps As AbsOpsSession = AbsLogin.OpenOpsSession(0)

        Try
            Return oOps.UniqueDocID
        Finally
            oOps.CloseBatchCatDb()
            If Runtime.InteropServices.Marshal.IsComObject(oOps) Then Runtime.InteropServices.Marshal.ReleaseComObject(oOps)
        End Try

    End Function

    ''' <summary>
    ''' Opens a batch catalog client with its parameterless constructor only for this read. Using
    ''' disposes it once the value is returned.
    ''' </summary>
    Private Function GetNextExtBatchID() As Integer

        Using oBatchCat As New BatchCatDbClientRtc
            Return oBatchCat.RetrieveNextExternalBatchID
        End Using

    End Function

    ''' <summary>
    ''' Validates the site name and ID and refuses the change while any batch is in progress. It
    ''' then writes the name and ID through the site info object and copies name, number and GUID
    ''' into whichever install.ini is found.
    ''' </summary>
    Private Sub btnChangeSiteID_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnChangeSiteID.Click
        Dim nTempSiteId As Short
        Dim oSite As AbsSiteInfo

        ' The trimmed text is written back, so what is stored and shown has no surrounding spaces.
        ' A name of only spaces becomes empty and is rejected.
        txtSiteName.Text = Trim(txtSiteName.Text)
        If String.IsNullOrEmpty(txtSiteName.Text) Then
            ShowMsgBox(My.Resources.InvalidIDName, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' if the string reads empty, cancel operation
        If (txtSiteID.TextLength = 0) Then
            ShowMsgBox(My.Resources.InvalidSiteID, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' verify the range, if out of range, cancel operation
        nTempSiteId = CType(txtSiteID.Text, Short)
        ' The accepted range is 1 to 9999: "0" and "10000" are rejected, while "42" passes.
        If (nTempSiteId < 1 Or nTempSiteId > 9999) Then
            ShowMsgBox(My.Resources.InvalidSiteID, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Try
            If GetBatchesCount() > 0 Then
                ShowMsgBox(My.Resources.BatchInProgress, MsgBoxStyle.Exclamation)
                ' GetSiteInfo reloads the stored site name and ID into the text boxes, discarding
                ' the rejected edit.
                GetSiteInfo()
                Exit Sub
            End If
        Catch ex As Runtime.InteropServices.COMException
            ' Only this specific COM error code is reported as a batch catalog error and ends the
            ' click. Any other COM error is rethrown to the caller.
            If ex.ErrorCode = -2147217446 Then
                ShowMsgBox(String.Format(My.Resources.BatchCatErr, Err.Number, Err.Description), MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                Throw
            End If
        End Try

        Try
            oSite = AbsLogin.SiteInfo
            oSite.SiteName = txtSiteName.Text
            oSite.SiteID = nTempSiteId
            ' Name and ID are set on the object before Update persists them. The GUID written to
            ' install.ini below is read from the same object afterwards.
            oSite.Update()

            Dim strCaptureInstall As String = CaptureDirectory & _
            "WrkInst\Install\Bin\install.ini"
            Dim strAutomationInstall As String = CaptureDirectory & "Bin\install.ini"

            ' The WrkInst install.ini takes priority, and the Bin one is written only when the
            ' first is absent. If neither exists, no file is touched but the success message is
            ' still shown.
            If Dir(strCaptureInstall, FileAttribute.Normal) <> "" Then
                WritePrivateProfileString("InstallType", "SiteName", oSite.SiteName, _
                    strCaptureInstall)
                WritePrivateProfileString("InstallType", "SiteNumber", _
                    CStr(oSite.SiteID), strCaptureInstall)
                WritePrivateProfileString("InstallType", "SiteGUID", oSite.SiteGUID, _
                    strCaptureInstall)
            ElseIf Dir(strAutomationInstall, FileAttribute.Normal) <> "" Then
                WritePrivateProfileString("InstallType", "SiteName", oSite.SiteName, _
                    strAutomationInstall)
                WritePrivateProfileString("InstallType", "SiteNumber", _
                    CStr(oSite.SiteID), strAutomationInstall)
                WritePrivateProfileString("InstallType", "SiteGUID", oSite.SiteGUID, _
                    strAutomationInstall)
            End If

            ShowMsgBox(My.Resources.SiteIDChanged, MsgBoxStyle.Information)

        Catch ex As Exception
            ShowMsgBox(String.Format(My.Resources.ErrorOccurred, Err.Number, Err.Description), MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Trims the entered station ID and rejects it if it is empty or contains any character from
    ''' the listed set. Otherwise it hands the ID to ChangeStationID, unless it is identical to the
    ''' current ID.
    ''' </summary>
    Private Sub btnChangeStationID_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnChangeStationID.Click
        Dim strOldId As String
        Dim bNameCaseChangeOnly As Boolean
        txtStationID.Text = Trim(txtStationID.Text)

        ' In the literal, the doubled quote is a single '"' character, and the loop checks each
        ' punctuation character in turn. Example: "ST_01" is rejected for '_', while "ST-01"
        ' passes because '-' is not in the set.
        For nIndex As Integer = 0 To "$`=\{};',./~!@#^&*()_+|:""<>?%".Length - 1
            If txtStationID.Text.Contains("$`=\{};',./~!@#^&*()_+|:""<>?%"(nIndex)) Then
                ShowMsgBox(My.Resources.InvalidStationID, MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        Next

        ' if the string reads empty, cancel operation

        If Len(txtStationID.Text) < 1 Then
            ShowMsgBox(My.Resources.InvalidStationID, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        bNameCaseChangeOnly = False
        strOldId = GetStationID()

        ' The first StrComp ignores case, while the second uses the module's Option Compare
        ' setting. Under Binary comparison, old "scan1" and new "SCAN1" are equal ignoring case
        ' but differ exactly, so only the casing changes and the flag is set. An exact match just
        ' reports success without changing anything.
        If StrComp(strOldId, txtStationID.Text, CompareMethod.Text) = 0 Then
            If StrComp(strOldId, txtStationID.Text) <> 0 Then
                bNameCaseChangeOnly = True
            Else
                ShowMsgBox(My.Resources.StationIdChanged, MsgBoxStyle.Information)
                Exit Sub
            End If
        End If

        ChangeStationID(strOldId, txtStationID.Text, bNameCaseChangeOnly)
    End Sub

    ''' <summary>
    ''' Keeps one empty marker file per station ID in CaptureDirectory\StationId when that folder
    ''' exists. It then writes the new ID to the StationID and SIDCheck registry settings whether or
    ''' not the folder exists.
    ''' </summary>
    Private Sub ChangeStationID(ByRef strOldStationID As String, ByRef strNewStationID As String, ByRef bSameNameDifferentCase As Boolean)
        Dim strTempFilename As String, nTempFileNumber As Integer, strTempDir As String

        strTempDir = Path.Combine(CaptureDirectory, "StationId")

        If Directory.Exists(strTempDir) Then
            strTempFilename = Path.Combine(strTempDir, strNewStationID)

            ' A file for the new ID means another station uses it, except in a case-only change.
            ' There, on a case-insensitive file system, the match is this station's own old file.
            If File.Exists(strTempFilename) And Not (bSameNameDifferentCase) Then
                ShowMsgBox(My.Resources.StationIDInUse, MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' strOldStationID is ByRef, so the caller's variable now holds the full path to the
            ' old marker file.
            strOldStationID = Path.Combine(strTempDir, strOldStationID)

            ' The old marker is deleted before the new one is created, so in a case-only change
            ' the recreated file carries the new casing.
            If Dir(strOldStationID) <> "" Then
                Kill(strOldStationID)
            End If

            ' Opening for binary write creates the file, and closing it at once leaves it empty;
            ' only its name matters.
            nTempFileNumber = FreeFile()

            FileOpen(nTempFileNumber, strTempFilename, OpenMode.Binary, OpenAccess.Write)
            FileClose(nTempFileNumber)
        End If

        Dim oInfo As Galtarix.RENLETEC.Configuration.AscentInfo = New Galtarix.RENLETEC.Configuration.AscentInfo()

        Galtarix.RENLETEC.Configuration.AscentInfo.SetRegistrySetting("StationID", strNewStationID, False)
        Galtarix.RENLETEC.Configuration.AscentInfo.SetRegistrySetting("SIDCheck", strNewStationID, False)

        ShowMsgBox(My.Resources.StationIdChanged, MsgBoxStyle.Information)

    End Sub

    ''' <summary>
    ''' Supplies the current ID for OnLoad's station field and the old ID for
    ''' btnChangeStationID_Click's comparison.
    ''' </summary>
    Public Function GetStationID() As String
        Return Galtarix.RENLETEC.Configuration.AscentInfo.StationIDRaw
    End Function

    Private Sub btnCompact_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCompact.Click
        DoTheWork(DatabaseRepairTypes.Compact)
        lstDBInfo.Focus()
    End Sub
    ''' <summary>
    ''' Processes every selected row of lstDBInfo in list order while a status window shows
    ''' progress. Rows with "S" in column 1, other than PubTypeTemplate, go to CompactBCDB or
    ''' RepairBCDB according to eType. Every other row, including PubTypeTemplate, goes to CompactDB
    ''' with the path from column 2 and the row's Tag as its number, for both Compact and Repair.
    ''' Only COM exceptions are caught and logged. The Finally closes the status window and
    ''' re-enables the form in every case.
    ''' </summary>
    Private Sub DoTheWork(ByRef eType As DatabaseRepairTypes)

        Dim nDB, i As Integer
        Dim NumberOfSelected As Integer
        Try
            NumberOfSelected = lstDBInfo.SelectedItems.Count
            ' With nothing selected the warning is shown but the method goes on. The loop then
            ' finds no selected row, so the status window only opens and closes.
            If NumberOfSelected < 1 Then
                MsgBox(My.Resources.SelectDatabase, MsgBoxStyle.Exclamation, My.Resources.SelectDB)
            End If
            i = 0


            frmStatus.Show()
            If eType = DatabaseRepairTypes.Compact Then
                frmStatus.Text = My.Resources.Compact
            ElseIf eType = DatabaseRepairTypes.Repair Then
                frmStatus.Text = My.Resources.Repair
            End If

            ' Disabling the form keeps the user from starting another action while DoEvents lets
            ' messages through during the loop.
            Enabled = False

            Dim oItem As ListViewItem
            For Each oItem In lstDBInfo.Items

                If oItem.Selected Then 'compact only the selected databases
                    frmStatus.StatusMessage = My.Resources.Processing & oItem.Text & vbCrLf & oItem.SubItems(2).Text
                    i = i + 1
                    ' Progress is the fraction of selected rows reached so far: with 3 selected it
                    ' goes 0.333, 0.667, 1.0. NumberOfSelected is at least 1 here, since this line
                    ' runs only for a selected row.
                    frmStatus.Percent = CSng(i) / NumberOfSelected
                    ' Lets the status window repaint with the new message before the database call
                    ' blocks the thread.
                    System.Windows.Forms.Application.DoEvents()

                    If oItem.SubItems(1).Text = "S" And oItem.Text <> "PubTypeTemplate" Then 'it's a system database
                        If eType = DatabaseRepairTypes.Compact Then
                            CompactBCDB()
                        ElseIf eType = DatabaseRepairTypes.Repair Then
                            RepairBCDB()
                        End If
                    Else 'it's a batch database
                        ' Rows without a Tag, such as PubTypeTemplate from AddSystemDBs, pass 0.
                        If Not oItem.Tag Is Nothing Then
                            nDB = CType(oItem.Tag, Integer)
                        Else
                            nDB = 0
                        End If
                        CompactDB(oItem.SubItems(2).Text, nDB)
                    End If

                    ' The processed path is logged through AbsLogin.LogError after each row, then
                    ' the status message is cleared.
                    AbsLogin.LogError(0, "frmMain.DoTheWork", 0, 0, 0, 0, 0, oItem.SubItems(2).Text, "", Chr(34))
                    frmStatus.StatusMessage = ""
                    System.Windows.Forms.Application.DoEvents()

                End If 'end if selected
            Next oItem

        Catch ex As Runtime.InteropServices.COMException

            ' Keeps only the low 16 bits of the HRESULT as the error number, so an ErrorCode of
            ' &H80040005 gives 5. The source text reads "frmMain.DoTheWork" via reflection.
            Dim iErrNumber As Integer = ex.ErrorCode And &HFFFF
            Dim oCurrentMethod As Reflection.MethodBase = Reflection.MethodBase.GetCurrentMethod()
            Dim sErrSource As String = oCurrentMethod.DeclaringType.Name & "." & oCurrentMethod.Name
            LogError(iErrNumber, sErrSource, 0, ex.Message, True)

        Finally
            frmStatus.Close()
            Enabled = True

        End Try

    End Sub

    ''' <summary>
    ''' Validates the chosen backend's inputs, asks for confirmation and applies the change through
    ''' ApplyDbChanges. It then builds a result message that names the old and new server and
    ''' database when either moved; the message is shown and also logged. Invalid inputs and
    ''' database move errors end here without further messages. Authentication, SQL Server instance
    ''' and COM errors are logged through LogError with the method name as source.
    ''' </summary>
    Private Sub btnDBApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnDBApply.Click
        Dim strMoveMessage As String
        Dim strDBServer As String
        Dim strDBName As String
        Dim oConfig As IKfxConfig
        Dim strOriginalDBServer As String
        Dim strOriginalDBName As String
        Dim strBlurb As String


        strMoveMessage = String.Empty
        Try

            'Check the IBF radio buttons on the page to validate the data
            ValidateDBInputs()
            ' Only Yes continues; No falls out of the Select with nothing changed.
            Select Case ShowMsgBox(My.Resources.DbConfigConfirm, MsgBoxStyle.YesNo Or MsgBoxStyle.Question)

                Case MsgBoxResult.Yes 'apply changes

                    ' The move message follows the checked option, with Oracle as the fallback
                    ' when none of the other three is checked.
                    If optDBStandard.Checked Then
                        strMoveMessage = My.Resources.StandardMove
                    ElseIf optDBSqlServer.Checked Then
                        strMoveMessage = My.Resources.SqlServerMove
                    ElseIf optDBIbmDb2.Checked Then
                        strMoveMessage = My.Resources.IbmDb2Move
                    Else
                        strMoveMessage = My.Resources.OracleMove
                    End If

                    oConfig = GetIKfxConfig()

                    ' Server and name are captured before applying so they can be compared with
                    ' the values read from oConfig afterwards.
                    strOriginalDBServer = oConfig.DatabaseServer
                    strOriginalDBName = oConfig.DatabaseName

                    If ApplyDbChanges() Then
                        Dim strFinalMsg As String
                        ' In install mode the Oracle message takes the server only, while the
                        ' other backends also include the database name.
                        If IsInstallingDatabase Then
                            If optDBOracle.Checked Then
                                strFinalMsg = String.Format(My.Resources.FreshOracleInstall, _
                                    strMoveMessage, oConfig.DatabaseServer)
                            Else
                                strFinalMsg = String.Format(My.Resources.FreshCaptureInstall, _
                                    strMoveMessage, oConfig.DatabaseServer, _
                                    oConfig.DatabaseName)
                            End If
                        Else
                            strFinalMsg = String.Format(Galtarix.RENLETEC.Error.KfxResourceManager. _
                                ReplaceProductTokens(My.Resources.DbConfigSuccess), _
                                strMoveMessage)
                            strDBServer = oConfig.DatabaseServer
                            strDBName = oConfig.DatabaseName
                            ' The comparison ignores case, so "SRV1" to "srv1" counts as no move.
                            ' Example: server "SRV1" to "SRV2" with name "DB" unchanged appends
                            ' DbConfigDBHasMoved formatted with SRV1, SRV2 and DB. An empty new
                            ' name uses the variant without a database name.
                            If StrComp(strDBServer, strOriginalDBServer, CompareMethod.Text) _
                                <> 0 Or StrComp(strDBName, strOriginalDBName, _
                                CompareMethod.Text) <> 0 Then
                                If strDBName = "" Then
                                    strBlurb = String.Format( _
                                        My.Resources.DbConfigDBHasMovedNoDatabaseName, _
                                        strOriginalDBServer, strDBServer)
                                Else
                                    strBlurb = String.Format(My.Resources.DbConfigDBHasMoved, _
                                        strOriginalDBServer, _
                                        strDBServer, strDBName)
                                End If
                                strFinalMsg = strFinalMsg & vbNewLine & strBlurb
                            End If
                        End If
                        ShowMsgBox(strFinalMsg, MsgBoxStyle.Information)
                        LogError(0, "", 0, strFinalMsg, False)

                        ' The repair and compact tab's Enabled state follows the backend, as in
                        ' InitDbInfo: enabled for standard or SQL Server, disabled otherwise. It
                        ' is updated only while _tabMain_TabPage4 is still in the tab control.
                        If tabMain.TabPages.Contains(_tabMain_TabPage4) Then
                            tabMain.TabPages.Item(REPAIR_AND_COMPACT_TAB).Enabled = _
                                optDBStandard.Checked Or optDBSqlServer.Checked
                        End If
                    End If

            End Select

        Catch ex As DbInputsInvalidException
            'Note the error has already been reported by the ctl
        Catch ex As DatabaseMoveException

        Catch ex As DbConfigInvalidAuthenticationException

            ' Report error to user and log the error
            Dim oCurrentMethod As Reflection.MethodBase = Reflection.MethodBase.GetCurrentMethod()
            Dim sErrSource As String = oCurrentMethod.DeclaringType.Name & "." & oCurrentMethod.Name
            LogError(Err.Number, sErrSource, Erl, ex.Message, True)

        Catch ex As DbConfigInvalidSqlServerInstanceException

            ' Report error to user and log the error
            Dim oCurrentMethod As Reflection.MethodBase = Reflection.MethodBase.GetCurrentMethod()
            Dim sErrSource As String = oCurrentMethod.DeclaringType.Name & "." & oCurrentMethod.Name
            LogError(Err.Number, sErrSource, Erl, ex.Message, True)

        Catch ex As Runtime.InteropServices.COMException

            ' Report error to user and log the error
            Dim oCurrentMethod As Reflection.MethodBase = Reflection.MethodBase.GetCurrentMethod()
            Dim sErrSource As String = oCurrentMethod.DeclaringType.Name & "." & oCurrentMethod.Name
            LogError(Err.Number, sErrSource, Erl, ex.Message, True)

        End Try

    End Sub

    Private Sub btnRepair_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRepair.Click
        DoTheWork(DatabaseRepairTypes.Repair)
        lstDBInfo.Focus()
    End Sub

    ''' <summary>
    ''' After selecting every row it refreshes the selected count and button states, which the
    ''' list's mouse and key handlers would otherwise do.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSelectAll.Click
        Dim oItem As ListViewItem

        For Each oItem In lstDBInfo.Items
            oItem.Selected = True
        Next
        SetListSelectedItemsCount(lstDBInfo)
        lstDBInfo.Focus()
        SetButtons()

    End Sub

    ''' <summary>
    ''' Refuses while the batch catalog reports any batch, then stores the entered number as the
    ''' next external batch ID. A value outside the Integer range, such as "3000000000", passes
    ''' IsNumeric but makes CType throw OverflowException, which is reported below.
    ''' </summary>
    Private Sub btnSupBatchIDChange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSupBatchIDChange.Click
        Try

            Using oBatchCat As New BatchCatDbClientRtc(True)

                'Check for batches in progress first.
                If oBatchCat.GetBatchCount > 0 Then
                    ShowMsgBox(My.Resources.DbConfigBatchesInProgress, MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                'Now check to see if the entered data is numeric.
                If IsNumeric(Me.txtSupUniqueBatchID.Text) Then
                    oBatchCat.UpdateNextExternalBatchID(CType(txtSupUniqueBatchID.Text, Integer))
                    ShowMsgBox(My.Resources.NextExternalBatchIDChanged, MsgBoxStyle.Information)
                Else
                    ShowMsgBox(My.Resources.InvalidInteger, MsgBoxStyle.Exclamation)
                    txtSupUniqueBatchID.Focus()
                End If
            End Using
        Catch ex As Runtime.InteropServices.COMException
            ShowMsgBox(ex.Message, MsgBoxStyle.Exclamation)
        Catch ex As OverflowException
            ShowMsgBox(My.Resources.ErrorMessage + ": " + My.Resources.Overflow, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Refuses while batches exist, then writes the entered value as the unique document ID only if
    ''' it differs from GetUniqueDocID's current value. The success message is shown in both cases.
    ''' The write uses its own operations session, closed and released in the Finally as in
    ''' GetUniqueDocID.
    ''' </summary>
    Private Sub btnSupDocIDChange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSupDocIDChange.Click
        Try
            If GetBatchesCount() > 0 Then
                ShowMsgBox(My.Resources.DbConfigBatchesInProgress, MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            If IsNumeric(txtSupUniqueDocID.Text) Then
                Dim iNewID As Integer, iCurrentID As Integer
                iNewID = CType(txtSupUniqueDocID.Text, Integer)
                iCurrentID = GetUniqueDocID()
                If iNewID <> iCurrentID Then
                    Dim oOps As AbsOpsSession = AbsLogin.OpenOpsSession(0)
                    Try
                        oOps.UniqueDocID = iNewID
                    Finally
                        oOps.CloseBatchCatDb()
                        If Runtime.InteropServices.Marshal.IsComObject(oOps) Then Runtime.InteropServices.Marshal.ReleaseComObject(oOps)
                    End Try
                End If
                ShowMsgBox(My.Resources.UniqueDocIDChanged, MsgBoxStyle.Information)
            Else
                ShowMsgBox(My.Resources.InvalidInteger, MsgBoxStyle.Exclamation)
                txtSupUniqueDocID.Focus()
            End If
        Catch ex As Runtime.InteropServices.COMException
            ShowMsgBox(ex.Message, MsgBoxStyle.Exclamation)
        Catch ex As OverflowException
            ShowMsgBox(My.Resources.ErrorMessage + ": " + My.Resources.Overflow, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same batch and numeric checks as the batch ID change, plus a range of 0 to
    ''' 2,000,000,000. "-1" and "2000000001" get the out-of-range message, while "3000000000"
    ''' overflows Integer during CType and reaches the OverflowException handler.
    ''' </summary>
    Private Sub btnSupSequenceNumberChange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSupSequenceNumberChange.Click
        Try
            Using oBatchCat As New BatchCatDbClientRtc(True)
                'Check for batches in progress first.
                If oBatchCat.GetBatchCount > 0 Then
                    ShowMsgBox(My.Resources.DbConfigBatchesInProgress, MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                'Now check to see if the entered data is numeric.
                If IsNumeric(txtSupSequenceNumber.Text) Then
                    Dim lSeq As Integer
                    lSeq = CType(txtSupSequenceNumber.Text, Integer)
                    If lSeq < 0 Or lSeq > 2000000000 Then
                        ShowMsgBox(My.Resources.ValueOutOfRange + " " + My.Resources.EnterValidValue, MsgBoxStyle.Exclamation)
                    Else
                        oBatchCat.UpdateNextSequenceNumber(lSeq)
                        ShowMsgBox(My.Resources.NextSequenceNumberChanged, MsgBoxStyle.Information)
                    End If
                Else
                    ShowMsgBox(My.Resources.InvalidInteger, MsgBoxStyle.Exclamation)
                    txtSupSequenceNumber.Focus()
                End If
            End Using
        Catch ex As Runtime.InteropServices.COMException
            ShowMsgBox(ex.Message, MsgBoxStyle.Exclamation)
        Catch ex As OverflowException
            ShowMsgBox(My.Resources.ErrorMessage + ": " + My.Resources.Overflow, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub btnUnSelectAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnUnSelectAll.Click
        Dim oItem As ListViewItem

        For Each oItem In lstDBInfo.SelectedItems
            oItem.Selected = False
        Next
        SetListSelectedItemsCount(lstDBInfo)
        lstDBInfo.Focus()
        SetButtons()
    End Sub


    ''' <summary>
    ''' InitSBUI sets Apply to the check box state, so the following line forces it on. This lets
    ''' clearing the box, which disables Apply inside InitSBUI, still be applied.
    ''' </summary>
    Private Sub chkEnableSecurityBoost_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnableSecurityBoost.CheckStateChanged
        InitSBUI()
        Me.btnSBApply.Enabled = True
    End Sub

    Private Sub btnSBApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSBApply.Click
        Dim strUserName As String

        Try
            'Check the IBF radio buttons on the page to validate the data
            ValidateSBInputs()
            strUserName = Trim(txtSBDomain.Text) & "\" & Trim(txtSBUserName.Text)
            ApplySBData(chkEnableSecurityBoost.Checked, strUserName, (txtSBPassword.Text))

        Catch ex As SecurityBoostException
            ShowMsgBox(ex.Message, MsgBoxStyle.Exclamation)
        Catch ex As SecurityBoostInputException
            ShowMsgBox(ex.Message, MsgBoxStyle.Exclamation)
        Catch ex1 As System.Runtime.InteropServices.COMException
            ShowMsgBox(My.Resources.SBLowLevelErrPrefix + Environment.NewLine + ex1.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub


    ''' <summary>
    ''' Opens frmAnonUser preloaded with the current user name and a domain. The domain is the text
    ''' box value if any, else the logged-on user's domain when it differs from the machine name. On
    ''' OK with a non-empty user, user and domain are copied back and the password is cleared, so
    ''' one must be entered for the chosen account.
    ''' </summary>
    Private Sub btnSBBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSBBrowse.Click
        frmAnonUser.UserName = txtSBUserName.Text

        If Not String.IsNullOrEmpty(txtSBDomain.Text) Then
            frmAnonUser.DomainName = txtSBDomain.Text
        Else
            If Environment.UserDomainName <> Environment.MachineName Then
                frmAnonUser.DomainName = Environment.UserDomainName
            End If
        End If

        If Windows.Forms.DialogResult.OK = frmAnonUser.ShowDialog() Then
            If Not String.IsNullOrEmpty(frmAnonUser.UserName) Then
                txtSBUserName.Text = frmAnonUser.UserName
                txtSBDomain.Text = frmAnonUser.DomainName
                txtSBPassword.Clear()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the stored Security Boost state into the tab: the check box, the password from
    ''' g_oACBoost.GBWUP() only when enabled, and the account from g_oACBoost.GBWUI() split at the
    ''' first backslash. Setting these controls raises their change handlers, which enable
    ''' btnSBApply. tabMain_Selecting then calls InitSBUI, which resets Apply to the check box
    ''' state.
    ''' </summary>
    Private Sub InitSBInfo()
        'This records the Original Boost values so we can tell if clicking on apply actually changed it
        Dim bOrigEnab As Boolean
        Dim strOrigUserName As String, nin As Integer

        bOrigEnab = g_oACBoost.IsBoostEnabled()
        chkEnableSecurityBoost.Checked = bOrigEnab
        If bOrigEnab Then
            txtSBPassword.Text = g_oACBoost.GBWUP()
        Else
            txtSBPassword.Clear()
        End If

        ' Split user name and domain
        strOrigUserName = g_oACBoost.GBWUI()
        ' InStr is 1-based and returns 0 when absent. Example: "CORP\svc" gives 5, so the domain
        ' is the left 4 characters "CORP" and the user the right 8 - 5 = 3 characters "svc". "svc"
        ' alone has no backslash, so it becomes the user with an empty domain.
        nin = InStr(1, strOrigUserName, "\")
        If nin <> 0 Then
            txtSBDomain.Text = Strings.Left(strOrigUserName, nin - 1)
            txtSBUserName.Text = Strings.Right(strOrigUserName, Len(strOrigUserName) - nin)
        Else
            txtSBUserName.Text = strOrigUserName
            txtSBDomain.Clear()
        End If
    End Sub


    ''' <summary>
    ''' Enables the account fields, their labels, Browse and Apply together from the check box, so a
    ''' disabled boost shows greyed, unusable account fields.
    ''' </summary>
    Private Sub InitSBUI()
        Dim bEnable As Boolean

        bEnable = chkEnableSecurityBoost.Checked
        txtSBUserName.Enabled = bEnable
        txtSBPassword.Enabled = bEnable
        txtSBDomain.Enabled = bEnable
        btnSBBrowse.Enabled = bEnable
        lblSBUserID.Enabled = bEnable
        lblSBPassword.Enabled = bEnable
        lblSBDomain.Enabled = bEnable
        btnSBApply.Enabled = bEnable
    End Sub

    Private Function FireVerifyChangeDlg() As MsgBoxResult
        ' if we get here, a change has been made.  Get confirmation from user
        Return ShowMsgBox(My.Resources.SaveChangesPrompt, MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
    End Function

    ''' <summary>
    ''' Runs only when btnDBApply is enabled, the sign of an unapplied change. Yes to saving leads
    ''' to the same confirmation as the Apply button and then ApplyDbChanges, whose result is not
    ''' checked. No at that second prompt throws OperationCanceledException, which PerformValidation
    ''' turns into a ValidationException so the tab or form stays open. No at the first prompt
    ''' discards the change by disabling Apply, so the next visit to the tab reloads the stored
    ''' configuration.
    ''' </summary>
    Private Sub VerifyDatabaseTabChanges()
        Dim vuUserResponse As MsgBoxResult
        If btnDBApply.Enabled Then
            ' if we get here, a change has been made.  Get confirmation from user
            vuUserResponse = FireVerifyChangeDlg()
            If (vuUserResponse = MsgBoxResult.Yes) Then

                'Otherwise apply the changes
                vuUserResponse = ShowMsgBox(My.Resources.DbConfigConfirm, MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
                If (vuUserResponse = MsgBoxResult.Yes) Then
                    ApplyDbChanges()
                Else
                    Throw New OperationCanceledException

                End If
            Else
                btnDBApply.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Follows the same pattern for the Security Boost tab, but with one prompt. Yes validates and
    ''' applies, letting validation or apply exceptions reach PerformValidation. No disables Apply,
    ''' so the stored values are reloaded on the next visit.
    ''' </summary>
    Private Sub VerifySBChanges()
        Dim vuUserResponse As MsgBoxResult
        Dim strtmpDomAndUser As String
        Dim bEnable As Boolean
        If btnSBApply.Enabled Then
            ' if we get here, a change has been made.  Get confirmation from user
            vuUserResponse = FireVerifyChangeDlg()
            If (vuUserResponse = MsgBoxResult.Yes) Then
                strtmpDomAndUser = Trim(txtSBDomain.Text) & "\" & Trim(txtSBUserName.Text)
                bEnable = chkEnableSecurityBoost.Checked

                ValidateSBInputs()
                ApplySBData(bEnable, strtmpDomAndUser, txtSBPassword.Text)
            Else
                btnSBApply.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' The confirmation and the disabling of Apply come only after UpdateSecurityBoostConfig
    ''' returns. A failed update therefore leaves Apply enabled and the change still counted as
    ''' pending.
    ''' </summary>
    Private Sub ApplySBData(ByRef bEnable As Boolean, ByRef strUserName As String, ByRef strPwd As String)
        Dim strMsg As String

        UpdateSecurityBoostConfig(bEnable, strUserName, strPwd)
        If bEnable Then
            strMsg = Galtarix.RENLETEC.Error.KfxResourceManager.ReplaceProductTokens(My.Resources.SBEnabled)
        Else
            strMsg = Galtarix.RENLETEC.Error.KfxResourceManager.ReplaceProductTokens(My.Resources.SBDisabled)
        End If
        ShowMsgBox(strMsg, MsgBoxStyle.Information)
        btnSBApply.Enabled = False

    End Sub

    ''' <summary>
    ''' Site info is read only outside install mode. InitializeTabs runs last, after the site and
    ''' station fields are filled.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)

        If Not IsInstallingDatabase Then
            GetSiteInfo()
        End If
        txtStationID.Text = GetStationID()

        InitializeTabs()
    End Sub

    ''' <summary>
    ''' Edits the selected batch by loading the row's Tag as the batch ID into a BatchInfoEditor.
    ''' Batches in the absError or absExport state are refused with their status text. The editor is
    ''' disposed in the inner Finally. If the batch no longer exists, a fresh editor reloads the
    ''' list and the first row is selected again.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnEdit.Click
        Dim oItem As ListViewItem
        Dim oBIE As BatchInfoEditor = Nothing

        Try

            oBIE = New BatchInfoEditor
            Cursor = Cursors.WaitCursor

            ' With no selection the first row is used, which needs the list to hold at least one
            ' row.
            If lstBIE.SelectedItems.Count = 0 Then
                oItem = lstBIE.Items.Item(0)
            Else
                oItem = lstBIE.SelectedItems.Item(0)
            End If

            If Not oItem Is Nothing Then

                Try

                    oBIE.SetSelectedBatch(CType(oItem.Tag, Integer))

                    If oBIE.GetSelBatchState = AbsBatchState.absError Or _
                            oBIE.GetSelBatchState = AbsBatchState.absExport Then
                        Dim strMsg As String = String.Format(My.Resources.CannotEditBatch, _
                                            oItem.Text, oBIE.GetSelBatchStatusString)
                        ShowMsgBox(strMsg, MsgBoxStyle.Exclamation)
                    Else
                        frmBIEEdit.EditBatchInfo(oBIE)
                    End If

                Finally
                    oBIE.Dispose()
                End Try

            End If

        Catch ex1 As DBUtil.InvalidBatchIdException

            ' The inner Finally has already disposed the first editor, so a new one is created to
            ' rebuild the list after the missing batch is reported.
            ShowMsgBox(My.Resources.BIFBatchHasBeenDeleted, MsgBoxStyle.Exclamation)
            oBIE = New BatchInfoEditor
            Try
                InitBIETab(oBIE)
            Finally
                oBIE.Dispose()
            End Try
            lstBIE.Focus()
            If lstBIE.Items.Count > 0 Then
                lstBIE.Items.Item(0).Selected = True
            End If

        Catch ex As Runtime.InteropServices.COMException

            ShowMsgBox(ex.Message, MsgBoxStyle.Exclamation)

        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Fills lstBIE through the editor, updates the total count label, and disables the list when
    ''' batches are in SQL. The wait cursor is restored in the Finally even if loading fails. The
    ''' caller owns and disposes oBIE.
    ''' </summary>
    Private Sub InitBIETab(ByRef oBIE As BatchInfoEditor)
        Try
            Cursor = Cursors.WaitCursor

            oBIE.LoadBatches(lstBIE)
            SetListItemCount(lstBIE)
            lstBIE.Enabled = (Not BatchesAreInSQL())
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' The base method runs first, then the current tab is validated. A ValidationException shows
    ''' its message and cancels the close. Other exceptions from the validation are not caught here.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)

        Dim selectedTab As Integer = tabMain.SelectedIndex

        Try
            ' Get a validation on the active tab
            PerformValidation(selectedTab)
        Catch ex As ValidationException
            ShowMsgBox(ex.Message, MsgBoxStyle.Exclamation)

            ' Keep form opened
            e.Cancel = True
        End Try
    End Sub

    Private Sub lstBIE_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstBIE.SelectedIndexChanged
        btnEdit.Enabled = (lstBIE.SelectedItems.Count > 0)
    End Sub
    Private Sub lstBIE_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ColumnClickEventArgs) Handles lstBIE.ColumnClick
        Sort(lstBIE, eventArgs.Column)
    End Sub

    ''' <summary>
    ''' A double-click goes through the same handler as the Edit button, but only while Edit is
    ''' enabled, that is, while a row is selected.
    ''' </summary>
    Private Sub lstBIE_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstBIE.DoubleClick
        If btnEdit.Enabled Then
            btnEdit_Click(btnEdit, New System.EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Clicking the column that the current comparer already sorts on flips the list between
    ''' Ascending and Descending. Any other column gets a new comparer and keeps the current
    ''' direction. Example: a first click on column 2 sorts by column 2 in the existing direction,
    ''' and a second click on column 2 reverses it. The list's sorter must be Nothing or a
    ''' ListViewItemComparer for the CType to succeed.
    ''' </summary>
    Private Sub Sort(ByRef oList As ListView, ByVal nColumn As Integer)
        Dim lvic As ListViewItemComparer
        lvic = CType(oList.ListViewItemSorter, ListViewItemComparer)
        If Not lvic Is Nothing AndAlso lvic.Column = nColumn Then
            If oList.Sorting = SortOrder.Ascending Then
                oList.Sorting = SortOrder.Descending
            Else
                oList.Sorting = SortOrder.Ascending
            End If
        Else
            oList.ListViewItemSorter = New ListViewItemComparer(nColumn)
        End If
    End Sub

    ''' <summary>
    ''' Compact, Repair and Unselect All are usable only with at least one selected row.
    ''' </summary>
    Private Sub SetButtons()
        Dim vuEnable As Boolean

        vuEnable = lstDBInfo.SelectedItems.Count > 0
        btnCompact.Enabled = vuEnable
        btnRepair.Enabled = vuEnable
        btnUnSelectAll.Enabled = vuEnable
    End Sub

    Private Sub lstDBInfo_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ColumnClickEventArgs) Handles lstDBInfo.ColumnClick
        Sort(lstDBInfo, eventArgs.Column)
    End Sub

    ''' <summary>
    ''' Both keyboard and mouse can change the selection, so both refresh the count label and
    ''' buttons after the input ends.
    ''' </summary>
    Private Sub lstDBInfo_KeyUpEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles lstDBInfo.KeyUp
        SetListSelectedItemsCount(lstDBInfo)
        SetButtons()
    End Sub

    Private Sub lstDBInfo_MouseUpEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lstDBInfo.MouseUp
        SetListSelectedItemsCount(lstDBInfo)
        SetButtons()
    End Sub

    Public Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
        ' Using disposes the modal About dialog once it closes.
        Using oAbout As New AboutBoxForm(156177)
            oAbout.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Each backend option handler acts only when its button becomes checked, since unchecking the
    ''' previous button also raises CheckedChanged. It enables Apply and shows only that backend's
    ''' control. Setting Checked in code, as InitDbInfo does, runs these handlers too.
    ''' </summary>
    Private Sub optDBSqlServer_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDBSqlServer.CheckedChanged
        If optDBSqlServer.Checked Then
            btnDBApply.Enabled = True
            ctlStandard.Visible = False
            ctlOracle.Visible = False
            ctlIbmDb2.Visible = False
            ctlSqlServer.Visible = True
        End If
    End Sub

    Private Sub optDBStandard_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDBStandard.CheckedChanged
        If optDBStandard.Checked Then
            btnDBApply.Enabled = True
            ctlSqlServer.Visible = False
            ctlOracle.Visible = False
            ctlIbmDb2.Visible = False
            ctlStandard.Visible = True
        End If
    End Sub

    Private Sub optDBIbmDb2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDBIbmDb2.CheckedChanged
        If optDBIbmDb2.Checked Then
            btnDBApply.Enabled = True
            ctlStandard.Visible = False
            ctlOracle.Visible = False
            ctlSqlServer.Visible = False
            ctlIbmDb2.Visible = True
        End If
    End Sub

    Private Sub optDBOracle_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDBOracle.CheckedChanged
        If optDBOracle.Checked Then
            btnDBApply.Enabled = True
            ctlStandard.Visible = False
            ctlSqlServer.Visible = False
            ctlIbmDb2.Visible = False
            ctlOracle.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Reloads the repair and compact list when one of the three type buttons becomes checked.
    ''' Created skips the events raised before the form exists, such as initial Checked values set
    ''' during component setup. COM errors from loading are shown as messages.
    ''' </summary>
    Private Sub optType_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optTypeAll.CheckedChanged, optTypeSystem.CheckedChanged, optTypeBatch.CheckedChanged

        If Created Then
            Try
                Dim opt As RadioButton
                opt = CType(eventSender, RadioButton)
                If opt.Checked Then
                    'Only Refresh the list if the button is checking - otherwise
                    'it happens 2x for each click
                    LoadDBListForRepairCompactTab()
                End If
            Catch ex As Runtime.InteropServices.COMException
                ShowMsgBox(ex.Message, MsgBoxStyle.Exclamation)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Clearing first means the list holds only the rows for the current type and has no selection.
    ''' The counts and buttons are then reset to match.
    ''' </summary>
    Private Sub LoadDBListForRepairCompactTab()
        With lstDBInfo
            .Items.Clear()
        End With

        If optTypeSystem.Checked Or optTypeAll.Checked Then
            AddSystemDBs(lstDBInfo)
        End If

        If optTypeBatch.Checked Or optTypeAll.Checked Then
            AddBatchDBs(lstDBInfo)
        End If

        SetListItemCount(lstDBInfo)
        SetListSelectedItemsCount(lstDBInfo)
        SetButtons()
    End Sub

    '' Add the system databases to the list of dbs to repair/compact.
    Private Sub AddSystemDBs(ByRef oList As ListView)
        Dim oItem As ListViewItem

        If Not BatchesAreInSQL() Then
            'We only want to show this "db" for compact database stuff, not existing site
            'conversion (SQL-based db) since compacting the template database doesn;t make sense.
            'Similarly, the password cannot be protected either, so no sense in wasting the time on this.
            oItem = oList.Items.Add("PubTypeTemplate")
            oItem.SubItems.Add("S")
            oItem.SubItems.Add(System.IO.Path.Combine(CaptureDirectory, "PubTypes\Template\Publish.mdb"))
        End If

        Dim oConfig As Galtarix.IKfxDb.IKfxConfig = GetIKfxConfig()
        oItem = oList.Items.Add(oConfig.SqlDatabase)
        oItem.SubItems.Add("S")
        oItem.SubItems.Add(oConfig.SqlDatabase)

    End Sub

    '' Add the batch databases to the list to be repaired/compacted
    Private Sub AddBatchDBs(ByRef oList As ListView)
        GetBatchCatItems(oList)
    End Sub

    ''' <summary>
    ''' Only the Security Boost and database tabs can hold unapplied changes, and their Apply
    ''' button's Enabled state is the flag. Every other tab never needs validation.
    ''' </summary>
    Private Function RequiresValidation(ByRef TabID As Integer) As Boolean
        Select Case TabID
            Case SECURITY_BOOST_TAB  ' Security Boost tab
                Return btnSBApply.Enabled
            Case DATA_ARCHITECTURE_TAB 'Database tab
                Return btnDBApply.Enabled
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Converts each listed failure from the verify step, including the user's refusal, into a
    ''' ValidationException carrying the same message with the original as inner exception.
    ''' OnFormClosing and tabMain_Deselecting catch only that type. Exceptions of other types pass
    ''' through unchanged.
    ''' </summary>
    Private Sub PerformValidation(ByRef TabID As Integer)
        Try
            If RequiresValidation(TabID) Then
                Select Case TabID
                    Case SECURITY_BOOST_TAB  'Security boost tab
                        VerifySBChanges()
                    Case DATA_ARCHITECTURE_TAB  'Database tab
                        VerifyDatabaseTabChanges()
                End Select
            End If
        Catch ex As SecurityBoostException
            Throw New ValidationException(ex.Message, ex)
        Catch ex As SecurityBoostInputException
            Throw New ValidationException(ex.Message, ex)
        Catch ex As DatabaseMoveException
            Throw New ValidationException(ex.Message, ex)
        Catch ex As OperationCanceledException
            Throw New ValidationException(ex.Message, ex)
        Catch exCreds As DbConfigInvalidAuthenticationException
            Throw New ValidationException(exCreds.Message, exCreds)
        Catch ex As DbConfigInvalidSqlServerInstanceException
            Throw New ValidationException(ex.Message, ex)
        Catch ex As Runtime.InteropServices.COMException
            Throw New ValidationException(ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Any edit to the account fields marks the tab as changed, including edits made in code by
    ''' InitSBInfo and btnSBBrowse_Click.
    ''' </summary>
    Private Sub txtSBDomain_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSBDomain.TextChanged
        btnSBApply.Enabled = True
    End Sub

    Private Sub txtSBPassword_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSBPassword.TextChanged
        btnSBApply.Enabled = True
    End Sub

    Private Sub txtSBUserName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSBUserName.TextChanged
        btnSBApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Copies GUID, name and ID from AbsLogin.SiteInfo into the identification fields. The
    ''' ComDisposer around the object is disposed at End Using, also on an exception. Setting
    ''' txtSiteID runs its digits-only filter, which leaves the numeric text unchanged.
    ''' </summary>
    Private Sub GetSiteInfo()
        Dim oSiteInfo As AbsSiteInfo

        oSiteInfo = AbsLogin.SiteInfo
        Using New ComDisposer(oSiteInfo)
            txtSiteGUID.Text = oSiteInfo.SiteGUID
            txtSiteName.Text = oSiteInfo.SiteName
            txtSiteID.Text = CStr(oSiteInfo.SiteID)
        End Using

    End Sub

    Private Sub SetListItemCount(ByRef oList As ListView)
        lblTotalItems.Text = CStr(oList.Items.Count)
    End Sub

    Private Sub SetListSelectedItemsCount(ByRef oList As ListView)
        lblSelectedItems.Text = CStr(oList.SelectedItems.Count)
    End Sub

    ''' <summary>
    ''' Order matters here. InitDbInfo checks a backend option, whose handler enables btnDBApply,
    ''' and InitDbUI then resets Apply to IsInstallingDatabase so that loading doesn't count as a
    ''' change. The support tab stays only with the command-line switch, and install mode removes
    ''' four more tabs.
    ''' </summary>
    Private Sub InitializeTabs()
        ' Load all configuration into controls and leave database status intact
        InitDbInfo()

        ' Cataloging servers in order to fill server list.
        ctlSqlServer.LoadServers()
        InitDbUI()

        If Not SupportTab Then
            tabMain.TabPages.Remove(tabMain.TabPages.Item(SUPPORT_TAB))
        End If

        If IsInstallingDatabase Then
            tabMain.TabPages.Remove(tabMain.TabPages.Item(REPAIR_AND_COMPACT_TAB))
            tabMain.TabPages.Remove(tabMain.TabPages.Item(BATCH_INFORMATION_EDITOR_TAB))
            tabMain.TabPages.Remove(tabMain.TabPages.Item(IDENTIFICATION_TAB))
            tabMain.TabPages.Remove(tabMain.TabPages.Item(SECURITY_BOOST_TAB))
        End If

    End Sub

    ''' <summary>
    ''' Returns False when no check is needed or the database opens, and True when the configuration
    ''' flags can't be read, the open fails, or an error occurs. A check is needed only when the
    ''' config is not the standard instance and uses SQL authentication or a backend other than SQL
    ''' Server. SQL Server without SQL authentication is skipped. When the database doesn't open, or
    ''' the COM error's low 16 bits equal 4148, RequestPassword asks for new credentials before True
    ''' is returned.
    ''' </summary>
    Public Function VerifyConnection() As Boolean
        Dim bCallDbPropSheet As Boolean
        Dim returnVal As Boolean = False
        Dim oConfig As IKfxConfig = GetIKfxConfig()

        Try
            ' VB And and Or evaluate both sides, so every flag is read, and a KfxException from
            ' any of them is caught below.
            bCallDbPropSheet = Not oConfig.IsAscentCaptureInstance And _
            (oConfig.SqlAuthentication Or Not oConfig.IsDBMSSqlServer)
        Catch ex As Galtarix.RENLETEC.Error.KfxException
            Dim oCurrentMethod As Reflection.MethodBase = Reflection.MethodBase.GetCurrentMethod()
            Dim sErrSource As String = oCurrentMethod.DeclaringType.Name & "." & oCurrentMethod.Name
            LogError(Err.Number, sErrSource, Erl, ex.Message, True)
            Return True
        End Try
        If bCallDbPropSheet Then
            'For SQL Server there's nothing to "install". All we need is to validate if the 
            'credentials are still good and set the status ok. Going further to setup a temp config
            'to validate credentials, open the db will open the db to force setting of 
            'config.IsDBMSSqlServer to True
            Using kdo As KdoDatabaseRtc = New KdoDatabaseRtc()
                kdo.SetTimeout(0)
                Try
                    kdo.Open()
                    If kdo.IsOpen Then
                        kdo.SetTimeout(5)
                        Return False
                    Else
                        RequestPassword()
                        Return True
                    End If
                Catch ex As Runtime.InteropServices.COMException
                    Dim oCurrentMethod As Reflection.MethodBase = Reflection.MethodBase.GetCurrentMethod()
                    Dim sErrSource As String = oCurrentMethod.DeclaringType.Name & "." & oCurrentMethod.Name
                    ' With low 16 bits of 4148, the number logged is 4148 And 4095 = 52, since
                    ' 4148 = 4096 + 52. This case is logged with a final argument of False, while
                    ' other COM errors use True.
                    If (ex.ErrorCode And 65535) = 4148 Then
                        LogError(ex.ErrorCode And 4095, sErrSource, 0, ex.Message, False)

                        ' Server can not be contacted, login failed, password has changed
                        RequestPassword()
                        Return True
                    Else
                        LogError(ex.ErrorCode And 4095, sErrSource, 0, ex.Message, True)
                        Return True
                    End If
                Catch ex As Exception
                    Dim oCurrentMethod As Reflection.MethodBase = Reflection.MethodBase.GetCurrentMethod()
                    Dim sErrSource As String = oCurrentMethod.DeclaringType.Name & "." & oCurrentMethod.Name
                    LogError(Err.Number, sErrSource, 0, ex.Message, True)
                    Return True
                End Try
            End Using

        End If
        Return returnVal
    End Function

    Private Function FormatConfigPath() As String
        Return Galtarix.RENLETEC.Configuration.AscentInfo.ServerPath + "\Config"
    End Function

    ''' <summary>
    ''' Credentials are tested against a temporary copy of the configuration, tmpConfig.xml in the
    ''' server's Config folder, so the real configuration changes only after the database actually
    ''' opens with them. Cancel or a failed open leaves it unmodified and reports NotModified, and
    ''' both outcomes add the Shutdown text. The Finally deletes the temp file in every case;
    ''' File.Delete does not throw when the file is absent.
    ''' </summary>
    Private Sub RequestPassword()
        Dim bWasDbOpen As Boolean
        Dim rtrnRes As System.Windows.Forms.DialogResult
        Dim frmPwd As frmPassword
        Dim oConfig As IKfxConfig = GetIKfxConfig()
        Dim strTmpUserID As String, strTmPwd As String
        Dim strMsgBodyText As String
        Dim strTempConfigPath As String = FormatConfigPath() & "\" & "tmpConfig.xml"


        Dim oNewConfig As IKfxConfig = oConfig.CreateTempFile(strTempConfigPath)

        Try

            frmPwd = New frmPassword
            rtrnRes = frmPwd.ShowDialog()
            ' The fields are read after ShowDialog returns but before Close, while the dialog's
            ' controls still exist.
            strTmpUserID = frmPwd.txtUserID.Text
            strTmPwd = frmPwd.txtPassword.Text
            frmPwd.Close()

            bWasDbOpen = False
            If (rtrnRes = System.Windows.Forms.DialogResult.OK) Then
                SetConfigAuthentication(oNewConfig, strTmpUserID, strTmPwd)

                Using kdo As KdoDatabaseRtc = New KdoDatabaseRtc()
                    kdo.SetTimeout(0)
                    kdo.OpenWithConfig(strTempConfigPath)
                    If kdo.IsOpen Then
                        kdo.SetTimeout(5)
                        kdo.Close()
                        SetConfigAuthentication(oConfig, strTmpUserID, strTmPwd)
                        bWasDbOpen = True

                    End If
                End Using
            End If

            If bWasDbOpen Then
                strMsgBodyText = My.Resources.SuccessUpdated
            Else
                strMsgBodyText = My.Resources.NotModified
            End If

            strMsgBodyText = strMsgBodyText & vbCrLf & My.Resources.Shutdown
            ShowMsgBox(strMsgBodyText)
        Finally
            'Cleanup temp config
            File.Delete(strTempConfigPath)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the user and password into the pair matching the configured backend, checked in the
    ''' order SQL Server, Oracle, DB2. A configuration matching none is left unchanged.
    ''' RequestPassword calls it on the temp copy first and on the real configuration only after a
    ''' successful open.
    ''' </summary>
    Private Sub SetConfigAuthentication(ByRef oConfig As IKfxConfig, _
        ByVal strUserID As String, ByVal strPassword As String)
        If oConfig.IsDBMSSqlServer Then
            oConfig.SqlUserID = strUserID
            oConfig.SqlPassword = strPassword
        ElseIf oConfig.IsDBMSOracle Then
            oConfig.OracleUserID = strUserID
            oConfig.OraclePassword = strPassword
        ElseIf oConfig.IsDBMSIbmDb2 Then
            oConfig.Db2UserID = strUserID
            oConfig.Db2Password = strPassword
        End If

    End Sub

    ''' <summary>
    ''' Reads the configuration into the database tab and refuses the "Enterprise" architecture with
    ''' InvalidOperationException. It checks the option for the configured backend (standard only
    ''' outside install mode) and initialises that backend's control. The repair and compact tab is
    ''' enabled only for standard or SQL Server. If no flag matches, no option is checked.
    ''' </summary>
    Private Sub InitDbInfo()
        Dim oConfig As IKfxConfig, bCanDoStr As Boolean

        oConfig = GetIKfxConfig()

        ' Runtime error if we are handed EDA configuration
        If oConfig.DataArchitecture = "Enterprise" Then
            Throw New InvalidOperationException("EDA is not support in this version (6.0)")
        End If

        If oConfig.IsAscentCaptureInstance And Not IsInstallingDatabase Then
            optDBStandard.Checked = True
            tabMain.TabPages.Item(REPAIR_AND_COMPACT_TAB).Enabled = True
        ElseIf oConfig.IsDBMSSqlServer Then
            optDBSqlServer.Checked = True
            ctlSqlServer.Init(oConfig)
            tabMain.TabPages.Item(REPAIR_AND_COMPACT_TAB).Enabled = True
        ElseIf oConfig.IsDBMSOracle Then
            optDBOracle.Checked = True
            ctlOracle.Init(oConfig)
            tabMain.TabPages.Item(REPAIR_AND_COMPACT_TAB).Enabled = False
        ElseIf oConfig.IsDBMSIbmDb2 Then
            optDBIbmDb2.Checked = True
            ctlIbmDb2.Init(oConfig)
            tabMain.TabPages.Item(REPAIR_AND_COMPACT_TAB).Enabled = False
        Else
            ' this case can happen if the ini file is misconfigured.
        End If

        ' Oracle and DB2 need their assembly plus either a remote site installation or a passing
        ' CheckFeatureLicense(15). VB Or does not short-circuit, so the license call runs in both
        ' cases.
        bCanDoStr = (IsRemoteSiteInstallation) Or CheckFeatureLicense(15)

        ' In VB a Nothing string equals "", so both an empty and a missing standard instance name
        ' disable the standard option.
        optDBStandard.Enabled = Not (oConfig.SqlStandardInstance = "")
        optDBOracle.Enabled = oConfig.HasOracleAssembly And bCanDoStr
        optDBIbmDb2.Enabled = oConfig.HasDb2Assembly And bCanDoStr
    End Sub

    ''' <summary>
    ''' Runs after InitDbInfo, whose Checked changes enable Apply through the option handlers. It
    ''' resets Apply so that only install mode starts with it enabled.
    ''' </summary>
    Private Sub InitDbUI()
        btnDBApply.Enabled = IsInstallingDatabase
    End Sub

    ''' <summary>
    ''' In install mode, installs the chosen backend, marks the configuration installed, disables
    ''' Apply and closes the form, always returning True. Otherwise it returns the chosen control's
    ''' ApplyChanges result, or False when no option is checked. On True, Apply is disabled, so
    ''' RequiresValidation no longer sees a pending change.
    ''' </summary>
    Private Function ApplyDbChanges() As Boolean
        Dim bRet As Boolean
        Dim oConfig As IKfxConfig

        oConfig = GetIKfxConfig()

        ' Runtime error if we are handed EDA configuration
        If oConfig.DataArchitecture = "Enterprise" Then
            Throw New InvalidOperationException("EDA is not support in this version (6.0)")
        End If


        If IsInstallingDatabase Then
            If (optDBStandard.Checked) Then
                ctlStandard.Install(oConfig)
            ElseIf (optDBSqlServer.Checked) Then
                ctlSqlServer.Install(oConfig)
            ElseIf (optDBOracle.Checked) Then
                ctlOracle.Install(oConfig)
            ElseIf (optDBIbmDb2.Checked) Then
                ctlIbmDb2.Install(oConfig)
            Else
                ' Dont do anything in this situation, add alternate db controls later
            End If
            ' Can only install once per Setup.
            btnDBApply.Enabled = False
            ' Apply is disabled and the flag set before Close, so the FormClosing validation that
            ' Close triggers finds no pending database change.
            oConfig.IsDatabaseInstalled = True

            ' bug 2000: after sql server database is installed,
            ' log off from the app to release the user tables in the company html 
            Close()
            bRet = True

        Else
            If (optDBStandard.Checked) Then
                bRet = ctlStandard.ApplyChanges(oConfig)
            ElseIf (optDBSqlServer.Checked) Then
                bRet = ctlSqlServer.ApplyChanges(oConfig)
            ElseIf (optDBOracle.Checked) Then
                bRet = ctlOracle.ApplyChanges(oConfig)
            ElseIf (optDBIbmDb2.Checked) Then
                bRet = ctlIbmDb2.ApplyChanges(oConfig)
            Else
                ' Dont do anything in this situation, add alternate db controls later
            End If
        End If

        If bRet Then
            btnDBApply.Enabled = False
        End If
        Return bRet
    End Function

    ''' <summary>
    ''' Checks only when the boost is being enabled; turning it off needs no account. User, domain
    ''' and password must each be non-blank after trimming, and the first missing one throws
    ''' SecurityBoostInputException with its message.
    ''' </summary>
    Private Sub ValidateSBInputs()
        If chkEnableSecurityBoost.Checked Then
            If Trim(txtSBUserName.Text) = "" Then
                Throw New SecurityBoostInputException(My.Resources.SBEnterUser)
            End If
            If Trim(txtSBDomain.Text) = "" Then
                Throw New SecurityBoostInputException(My.Resources.SBEnterDomain)
            End If
            If Trim(txtSBPassword.Text) = "" Then
                Throw New SecurityBoostInputException(My.Resources.SBMustHavePwd)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The standard option has nothing to check, while the other backends delegate to their
    ''' control.
    ''' </summary>
    Private Sub ValidateDBInputs()
        If optDBSqlServer.Checked Then
            ctlSqlServer.ValidateInputs()
        ElseIf optDBOracle.Checked Then
            ctlOracle.ValidateInputs()
        ElseIf optDBIbmDb2.Checked Then
            ctlIbmDb2.ValidateInputs()
        End If
    End Sub

    ''' <summary>
    ''' Each count value is shown or hidden together with its caption label.
    ''' </summary>
    Private Sub EnableLblSelectedItems(ByVal bVisible As Boolean)
        lblSelectedItems.Visible = bVisible
        lblLabelSelectedItems.Visible = bVisible
    End Sub

    Private Sub EnableLblTotalItems(ByVal bVisible As Boolean)
        lblTotalItems.Visible = bVisible
        lblLabelTotalItems.Visible = bVisible
    End Sub

    ''' <summary>
    ''' Like GetNextExtBatchID, it uses its own client, disposed after the read.
    ''' </summary>
    Private Function GetNextSequenceNumber() As Integer

        Using oBatchCat As New BatchCatDbClientRtc
            Return oBatchCat.RetrieveNextSequencenumber
        End Using

    End Function

    ''' <summary>
    ''' e.Cancel is set first, so a ValidationException from PerformValidation leaves the change
    ''' cancelled and the user on the current tab. It is cleared only after validation succeeds.
    ''' Other exceptions are not caught here.
    ''' </summary>
    Private Sub tabMain_Deselecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles tabMain.Deselecting
        Try
            e.Cancel = True
            'Always re-select the tab like nothing happened.
            With tabMain
                PerformValidation(.SelectedIndex)
                .SelectedIndex = .SelectedIndex
            End With
            e.Cancel = False
        Catch ex As ValidationException
            ShowMsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Loads data for the tab at tabMain.SelectedIndex. COM errors cancel the switch and are shown
    ''' with the form's title as caption.
    ''' </summary>
    Private Sub tabMain_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles tabMain.Selecting

        Try

            Dim oIBE As BatchInfoEditor

            Select Case tabMain.SelectedIndex

                Case DATA_ARCHITECTURE_TAB 'Database Configuration
                    EnableLblSelectedItems(False)
                    EnableLblTotalItems(False)
                    ' Reloads only when Apply is disabled, so values from the configuration never
                    ' overwrite an unapplied edit. InitDbUI follows InitDbInfo to clear the Apply
                    ' state that the option handlers set.
                    If Not RequiresValidation(DATA_ARCHITECTURE_TAB) Then
                        InitDbInfo()
                        InitDbUI()
                    End If

                Case SECURITY_BOOST_TAB 'Security Boost
                    EnableLblSelectedItems(False)
                    EnableLblTotalItems(False)
                    ' Follows the same rule: InitSBUI runs after InitSBInfo to set Apply back to
                    ' the check box state after the field changes enabled it.
                    If Not RequiresValidation(SECURITY_BOOST_TAB) Then
                        InitSBInfo()
                        InitSBUI()
                    End If

                Case IDENTIFICATION_TAB 'Site/Station
                    EnableLblSelectedItems(False)
                    EnableLblTotalItems(False)

                Case BATCH_INFORMATION_EDITOR_TAB 'Batch in Progress
                    EnableLblSelectedItems(False)
                    EnableLblTotalItems(True)
                    ' A new editor is created and disposed on every visit, so the list is rebuilt
                    ' each time the tab is shown.
                    oIBE = New BatchInfoEditor
                    Try
                        InitBIETab(oIBE)
                    Finally
                        oIBE.Dispose()
                    End Try

                Case REPAIR_AND_COMPACT_TAB 'Repair/Compact
                    EnableLblSelectedItems(True)
                    EnableLblTotalItems(True)

                    ' With batches in SQL, only system databases are offered. System is checked,
                    ' which may already load the list through optType_CheckedChanged, and all
                    ' three type buttons are disabled. Refresh repaints before the list loads.
                    If BatchesAreInSQL() Then
                        optTypeAll.Enabled = False
                        optTypeSystem.Checked = True
                        optTypeSystem.Enabled = False
                        optTypeBatch.Enabled = False
                    Else
                        optTypeAll.Enabled = True
                        optTypeSystem.Enabled = True
                        optTypeBatch.Enabled = True
                    End If
                    Refresh()

                    LoadDBListForRepairCompactTab()
                    SetListItemCount(lstDBInfo)
                    SetListSelectedItemsCount(lstDBInfo)

                Case SUPPORT_TAB 'Special Options
                    EnableLblSelectedItems(False)
                    EnableLblTotalItems(False)
                    ' Each of the three reads opens and releases its own connection, and a COM
                    ' error from any of them cancels the switch.
                    txtSupUniqueDocID.Text = CStr(GetUniqueDocID())
                    txtSupUniqueBatchID.Text = CStr(GetNextExtBatchID())
                    txtSupSequenceNumber.Text = CStr(GetNextSequenceNumber())

            End Select
        Catch ex As Runtime.InteropServices.COMException
            e.Cancel = True
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    Private Sub btnHelp_Click(sender As System.Object, e As System.EventArgs) Handles btnHelp.Click
        ' the next tab is as given tab id + 1
        Help.Show(156161 + tabMain.SelectedIndex)
    End Sub

    ''' <summary>
    ''' F1 first raises HelpRequested through the base. If no handler marked it handled, the Help
    ''' button's handler runs and the event is marked handled so it goes no further.
    ''' </summary>
    Protected Overrides Sub OnHelpRequested(hevent As System.Windows.Forms.HelpEventArgs)
        MyBase.OnHelpRequested(hevent)
        If Not hevent.Handled Then
            btnHelp.PerformClick()
            hevent.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Removes every non-digit, so "12a3" becomes "123" and pasted text keeps only its digits. The
    ''' caret is put back at its saved index. Reassigning Text may raise this handler again, but the
    ''' text is then digits only and nothing more changes.
    ''' </summary>
    Private Sub txtSiteID_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtSiteID.TextChanged
        Dim s As String = txtSiteID.Text
        Dim i As Integer = txtSiteID.SelectionStart

        If System.Text.RegularExpressions.Regex.IsMatch(s, "\D") Then
            s = System.Text.RegularExpressions.Regex.Replace(s, "\D", "")
        End If
        txtSiteID.Text = s
        txtSiteID.SelectionStart = i
    End Sub

    ''' <summary>
    ''' Closing by menu runs the same tab validation in OnFormClosing, so a pending change can still
    ''' cancel the exit.
    ''' </summary>
    Private Sub mnuExit_Click(sender As System.Object, e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

End Class
