' Loads, checks and saves the settings on the setup form's options, image, general and
' distribution tabs, using m_oSetupData's custom properties, links and typed fields as the shared
' store. Each tab follows the same pattern. A New method fills defaults. An Init method reads
' stored values back into controls, or defers to New when m_oSetup.BreakLinks is set. A Verify
' method checks input, and a Save method writes controls back. Verify and Save report failure only
' through the ByRef bCancel flag, after showing a message box and logging, so callers must test
' it. Image-type combo items carry numeric keys: -1 for none, 200 for PDF, and small values for
' the TIFF kinds. These keys are what Save stores and what Init passes to GetImageTypeIndex.
Option Strict Off
Option Explicit On

Imports System.IO

Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib

Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form

#Region "Options Tab"

    ''' <summary>
    ''' Stores every options-tab control into custom properties and rebuilds the permission link.
    ''' bCancel ends False only if all writes succeed; any exception sets it True after a message
    ''' and log entry.
    ''' </summary>
    Private Sub OptionsTabSave(ByRef bCancel As Boolean)
        Try
            'Save ascent setting
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Options Link Ascent Values", _optPermissionSet_0.Checked)

            'Save permissions
            Dim permissionDests As New List(Of String)
            ' Destinations are gathered first and removed in a second loop, so the Links
            ' collection is not changed while it is being enumerated. The Contains test also
            ' removes any link whose destination merely includes the text "Permission Links".
            For Each oLink As Link In m_oSetupData.Links
                If oLink.Destination.Contains("Permission Links") Then permissionDests.Add(oLink.Destination)
            Next oLink
            For Each sDest As String In permissionDests
                m_oSetupData.Links.Remove(sDest)
            Next sDest

            Try
                ' Only the first row of lksPermissions is used. If Add throws, the catch assumes a
                ' link named "Permission Links" still exists and overwrites its source and source
                ' type in place instead.
                m_oSetupData.Links.Add(lksPermissions.Rows(0).SourceText, KfxLinkSourceType.KFX_REL_VARIABLE, "Permission Links")
            Catch
                m_oSetupData.Links("Permission Links").Source = lksPermissions.Rows(0).SourceText
                m_oSetupData.Links("Permission Links").SourceType = KfxLinkSourceType.KFX_REL_VARIABLE
            End Try
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Options Permission Set", cboPermission.Text)

            'Save Full text checkbox preference
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Options Set Full Text", chkFullTextIdx.CheckState)

            'Save virtual doc checkbox preference
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Options Virtual Document", chkVirtualDoc.CheckState)

            'Save exception ID table location and id
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Options Exception Location", m_oSetup.BackendEntity.ExceptionName)
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Options Exception ID", m_oSetup.BackendEntity.ExceptionID)

            bCancel = False
        Catch ex As Exception
            bCancel = True
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Appends the connector's permission set names to cboPermission without clearing it first, so
    ''' a second call lists each name twice. On an exception, names added before the failure stay in
    ''' the list.
    ''' </summary>
    Private Sub GetPermissionSets()
        Try
            Dim permissionSetNames As List(Of String) = Me.m_oConnector.GetPermissionSets()

            For Each permissionSetName As String In permissionSetNames
                Me.cboPermission.Items.Add(permissionSetName)
            Next permissionSetName
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub

#End Region


#Region "Image Tab"

    ''' <summary>
    ''' Primary gets the TIFF kinds plus PDF, while secondary gets only none (-1) and PDF (200).
    ''' Index 0 therefore defaults to the first TIFF item (key 0) for primary and to none for
    ''' secondary.
    ''' </summary>
    Private Sub ImageTabNew()
        Try
            cboSecImgType.Items.Add(New ComboBoxItem(Of String, Short)(-1, My.Resources.RES_IMAGE_NONE))
            AddPrimaryImageTypes()

            cboSecImgType.Items.Add(New ComboBoxItem(Of String, Short)(200, My.Resources.RES_IMAGE_PDF_GALTARIX))

            cboPrimImgType.SelectedIndex = 0
            cboSecImgType.SelectedIndex = 0
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub

    Private Sub ImageTabInit()

        Try
            ' BreakLinks marks a new script, so stored properties are ignored and the defaults
            ' from ImageTabNew are used.
            If m_oSetup.BreakLinks Then
                'New script. Use default settings
                ImageTabNew()
                Exit Sub
            End If

            ' Builds the same item lists as ImageTabNew, so that GetImageTypeIndex can map a
            ' stored key to an index in these exact lists. Index 0 is selected first as the
            ' fallback before the stored values are applied.
            cboSecImgType.Items.Add(New ComboBoxItem(Of String, Short)(-1, My.Resources.RES_IMAGE_NONE))
            AddPrimaryImageTypes()

            cboSecImgType.Items.Add(New ComboBoxItem(Of String, Short)(200, My.Resources.RES_IMAGE_PDF_GALTARIX))

            cboPrimImgType.SelectedIndex = 0
            cboSecImgType.SelectedIndex = 0

            ' primary image type
            cboPrimImgType.SelectedIndex = GetImageTypeIndex(m_oSetupData.CustomProperties, cboPrimImgType, "Primary Image Type")
            ' secondary image type
            cboSecImgType.SelectedIndex = GetImageTypeIndex(m_oSetupData.CustomProperties, cboSecImgType, "Secondary Image Type")

            ' EDoc released as primary
            Dim str As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "EDoc Released As Primary Document")
            ' Any non-empty value other than "0" checks the box. For example, "1" gives checked,
            ' while "0", an empty string or Nothing gives unchecked.
            chkEDocReleasedAsPrimaryDocument.Checked = Not String.IsNullOrEmpty(str) AndAlso str.CompareTo("0") <> 0

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Compares the displayed texts. With the lists built above, the only entry both combos share
    ''' is the PDF item, so this blocks PDF being chosen as both primary and secondary.
    ''' </summary>
    Private Sub ImageTabVerify(ByRef bCancel As Boolean)
        Try
            'Make sure the primary and secondary image types,are not the same
            If cboPrimImgType.Text = cboSecImgType.Text Then
                MessageBox.Show(My.Resources.RES_MSG_SAME_IMAGE_1 & Chr(13) & My.Resources.RES_MSG_SAME_IMAGE_2, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK)
                bCancel = True
                ' Switches the tab control to page index 4 so that the secondary combo is visible
                ' when it takes focus.
                tabReleaseSetup.SelectedIndex = 4
                cboSecImgType.Focus()
            Else
                Dim key1 As Short = CType(cboPrimImgType.SelectedItem, ComboBoxItem(Of String, Short)).Key
                Dim key2 As Short = CType(cboSecImgType.SelectedItem, ComboBoxItem(Of String, Short)).Key
                ' Key 200 is the PDF item on either side. Choosing it while the document-class PDF
                ' setting is off only warns; bCancel is still set False below.
                If (key1 = 200) Or (key2 = 200) Then
                    If Not m_oSetupData.GaltarixPDFDocClassEnabled Then
                        MessageBox.Show(My.Resources.GALTARIX_PDF_SELECTED_DOCCLASS_NOT_ENABLED, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
                ' The reverse mismatch, PDF not chosen but the document-class setting on, also
                ' only warns and does not cancel.
                If Not (key1 = 200) And Not (key2 = 200) Then
                    If m_oSetupData.GaltarixPDFDocClassEnabled <> 0 Then
                        MessageBox.Show(My.Resources.GALTARIX_PDF_NOT_SELECTED_DOCCLASS_ENABLED, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
                bCancel = False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
            bCancel = True
        End Try
    End Sub

    ''' <summary>
    ''' The primary key is stored both as a custom property and, cast to AC_IMAGE_TYPE, in
    ''' ImageType. The secondary key is stored only as a custom property.
    ''' </summary>
    Private Sub ImageTabSave(ByRef bCancel As Boolean)
        Try
            'Save primary image type
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Primary Image Type", CType(cboPrimImgType.SelectedItem, ComboBoxItem(Of String, Short)).Key)
            m_oSetupData.ImageType = CType(CType(cboPrimImgType.SelectedItem, ComboBoxItem(Of String, Short)).Key, AC_IMAGE_TYPE)
            'Save secondary image type
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Secondary Image Type", CType(cboSecImgType.SelectedItem, ComboBoxItem(Of String, Short)).Key)

            'Remove any existing PDF link
            With m_oSetupData
                Dim oLink As Link
                Dim pdfDests As New List(Of String)
                For Each oLink In .Links
                    ' The ordinal match is case-sensitive, so only destinations beginning with an
                    ' upper-case "PDF" are removed. They are collected first so that Links is not
                    ' modified during enumeration.
                    If oLink.Destination.StartsWith("PDF", StringComparison.Ordinal) Then
                        pdfDests.Add(oLink.Destination)
                    End If
                Next
                For Each sDest As String In pdfDests
                    .Links.Remove(sDest)
                Next
            End With

            'Determine if PDF generation is necessary
            Dim generatePDF As Boolean = ((CType(cboPrimImgType.SelectedItem, ComboBoxItem(Of String, Short)).Key = 200) Or (CType(cboSecImgType.SelectedItem, ComboBoxItem(Of String, Short)).Key = 200))

            ' When neither combo holds the PDF key, the PDF enable flag and PDF path are left at
            ' whatever values they already had.
            If generatePDF Then
                Me.m_oSetupData.GaltarixPDFReleaseScriptEnabled = True
                ' The PDF path is copied from the general tab's working-folder textbox as it reads
                ' at this moment, not from the saved ImageFilePath.
                Me.m_oSetupData.GaltarixPDFPath = Me.txtWorkingDir.Text
            End If
            ' EDoc released as primary
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "EDoc Released As Primary Document", If(Me.chkEDocReleasedAsPrimaryDocument.Checked, "1", "0"))

            bCancel = False
        Catch ex As Exception
            bCancel = True
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Item order defines the indexes, with keys 0, 1, 2, 3, 5, 200 at indexes 0 through 5. Index 0
    ''' is assumed to be the default primary type by both ImageTabNew and ImageTabInit.
    ''' </summary>
    Private Sub AddPrimaryImageTypes()
        cboPrimImgType.Items.Add(New ComboBoxItem(Of String, Short)(0, My.Resources.RES_IMAGE_MPTIFF_G4))
        cboPrimImgType.Items.Add(New ComboBoxItem(Of String, Short)(1, My.Resources.RES_IMAGE_MPTIFF_G3))
        cboPrimImgType.Items.Add(New ComboBoxItem(Of String, Short)(2, My.Resources.RES_IMAGE_MPTIFF_UC))
        cboPrimImgType.Items.Add(New ComboBoxItem(Of String, Short)(3, My.Resources.RES_IMAGE_MPTIFF_32D))
        cboPrimImgType.Items.Add(New ComboBoxItem(Of String, Short)(5, My.Resources.RES_IMAGE_MPTIFF_JPG))
        cboPrimImgType.Items.Add(New ComboBoxItem(Of String, Short)(200, My.Resources.RES_IMAGE_PDF_GALTARIX))
    End Sub
#End Region

#Region "General Tab"

    ''' <summary>
    ''' A previously stored ImageFilePath wins over the computed default folder. Skip-first-page
    ''' always starts unchecked.
    ''' </summary>
    Private Sub GeneralTabNew()
        Try
            chkSkipPage.CheckState = CheckState.Unchecked

            If Not String.IsNullOrEmpty(m_oSetupData.ImageFilePath) Then
                txtWorkingDir.Text = m_oSetupData.ImageFilePath
            Else
                txtWorkingDir.Text = GetDefaultReleaseWorkingFolder()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Return <see cref="System.Environment.SpecialFolder.CommonApplicationData"/>\Galtarix
    ''' </summary>
    ''' <remarks></remarks>
    Friend Function GetDefaultReleaseWorkingFolder() As String
        ' If the common application data folder resolves to an empty string, Debug.Fail asserts in
        ' debug builds and the user's temp path is returned instead. Otherwise a fixed subfolder
        ' name is appended with a backslash.
        If System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) = "" Then
            Debug.Fail("No application data path")
            Return Path.GetTempPath()
        Else
            Return System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Galtarix"
        End If
    End Function

    Private Sub GeneralTabInit()
        Try
            If m_oSetup.BreakLinks Then
                'New script. Use default settings
                GeneralTabNew()
                Exit Sub
            End If
            ' set default skip page
            chkSkipPage.CheckState = IIf(m_oSetupData.SkipFirstPage <> 0, 1, 0)
            ' ignore retry log.
            Dim str As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Ignore Retry Log")
            Dim bValue As CheckState = CheckState.Unchecked
            ' Only the exact, case-sensitive text "True" checks the box. This matches what
            ' GeneralTabSave writes.
            If str = "True" Then
                bValue = CheckState.Checked
            End If
            chkIgnoreRetryLog.CheckState = bValue
            ' multiple value splitter
            Dim sSplitter As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Multiple value splitter")
            ' A missing or empty stored splitter falls back to a comma.
            If String.IsNullOrEmpty(sSplitter) Then
                sSplitter = ","
            End If
            Me.txtSplitter.Text = sSplitter
            ' working directory
            txtWorkingDir.Text = m_oSetupData.ImageFilePath
            ' A stored folder that no longer exists is reported but kept in the textbox, and
            ' m_bSetToDirty is set.
            If Not System.IO.Directory.Exists(txtWorkingDir.Text) Then
                MessageBox.Show(String.Format(My.Resources.RES_MSG_WORKING_FODER_NOT_EXIST, txtWorkingDir.Text), My.Resources.RELEASE_SCRIPT_NAME)
                m_bSetToDirty = True
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub

    Private Sub GeneralTabVerify(ByRef bCancel As Boolean)
        Dim x As DialogResult
        Dim sRelWorkDirectory As String
        ' Trims surrounding white space and then every trailing backslash. For example, "
        ' C:\Work\\ " becomes "C:\Work", and "C:\" becomes "C:".
        sRelWorkDirectory = txtWorkingDir.Text.Trim.TrimEnd(CChar("\"))   ' trim any white space, and any trailing backslash
        Dim str As String
        Try
            If sRelWorkDirectory.Length = 0 Then
                MessageBox.Show(My.Resources.RES_MSG_RELWORK_NOBLANK, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                tabReleaseSetup.SelectedIndex = 5
                txtWorkingDir.Focus()

                bCancel = True
                Exit Sub
            End If
            Dim exists As Integer
            ' A negative result from IsVerificationPath accepts the path with no further checks. A
            ' result of 1 triggers the create prompt. Any other value falls through to bCancel =
            ' False.
            exists = IsVerificationPath(sRelWorkDirectory)
            If exists < 0 Then
                bCancel = False
                Exit Sub
            End If
            If (exists = 1) Then
                x = MessageBox.Show(My.Resources.RES_MSG_REL_WORKDIR & " " & sRelWorkDirectory & " " & _
                                My.Resources.RES_MSG_RELWORK_NOEXIST, _
                                My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                If x = DialogResult.No Then
                    tabReleaseSetup.SelectedIndex = 5
                    txtWorkingDir.Focus()

                    bCancel = True
                    Exit Sub
                Else
                    'verify directory name
                    str = ("<>?|*'")

                    ' The characters < > ? | * and the single quote are passed to IsBadCharacter.
                    ' They are checked only after the user agrees to create the folder.
                    If IsBadCharacter(sRelWorkDirectory, str) Then
                        MsgBox(My.Resources.RES_MSG_PATH_BADCHARS, , My.Resources.RELEASE_SCRIPT_NAME)
                        tabReleaseSetup.SelectedIndex = 5
                        txtWorkingDir.Focus()

                        bCancel = True
                        Exit Sub

                    End If
                    Try
                        ' CreateDirectory creates every missing level of the path, and does
                        ' nothing if the folder already exists.
                        System.IO.Directory.CreateDirectory(sRelWorkDirectory)

                        ' A path with neither a drive marker nor a UNC prefix is treated as
                        ' relative and expanded against the current directory. For example, "work"
                        ' becomes the current directory plus "\work". Only the textbox is updated,
                        ' which GeneralTabSave later reads.
                        If Not sRelWorkDirectory.Contains(":\") And Not sRelWorkDirectory.StartsWith("\\") Then
                            'append full path to working directory
                            txtWorkingDir.Text = System.IO.Path.GetFullPath(sRelWorkDirectory)
                        End If
                    Catch ex As System.IO.IOException
                        'directory name verification failed...
                        MessageBox.Show(My.Resources.RES_MSG_INVALID_PATHDRIVE, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        tabReleaseSetup.SelectedIndex = 5
                        txtWorkingDir.Focus()

                        bCancel = True
                        Exit Sub
                    Catch ex As System.UnauthorizedAccessException
                        'access denied, user has no permission
                        MessageBox.Show(String.Format(My.Resources.RES_MSG_INVALIDDIR, sRelWorkDirectory), My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        tabReleaseSetup.SelectedIndex = 5
                        txtWorkingDir.Focus()

                        bCancel = True
                        Exit Sub
                    Catch ex As Exception
                        tabReleaseSetup.SelectedIndex = 5
                        txtWorkingDir.Focus()

                        bCancel = True
                        MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)

                        Exit Sub
                    End Try
                End If
            End If
            bCancel = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
            bCancel = True
        End Try

        ' This splitter check runs only when no earlier branch has exited the method. It can turn
        ' bCancel to True but never back to False.
        Dim splitter As String = Me.txtSplitter.Text.Trim
        If String.IsNullOrEmpty(splitter) Then
            MessageBox.Show(My.Resources.MultiValueSeparatorRequired, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            bCancel = True
        ElseIf Not IsPrintableCharacters(splitter) Then
            MessageBox.Show(My.Resources.InvalidSepatatorCharacter, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            bCancel = True
        End If

    End Sub

    ''' <summary>
    ''' Trims the text, returns False when it is empty, and otherwise rejects the text if any
    ''' character's Asc code is 32 or below or is one of the four listed codes. For example, "a b"
    ''' fails because the inner space is code 32. Any exception is logged and returns False.
    ''' </summary>
    Private Function IsPrintableCharacters(ByVal strText As String) As Boolean
        Try
            strText = Trim(strText)
            If Not String.IsNullOrEmpty(strText) Then
                Dim intIndex As Short
                Dim intChar As Short
                For intIndex = 1 To Len(strText)
                    intChar = Asc(Mid(strText, intIndex, 1))
                    If (intChar >= 0 And intChar <= 32) Or intChar = 141 Or intChar = 143 Or intChar = 144 Or intChar = 160 Then
                        '--- these are the ASCII values of all non-printable characters
                        IsPrintableCharacters = False
                        Exit Function
                    End If
                Next intIndex
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Logger.Log(ex.Message, False, Logger.TraceLevel.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' SkipFirstPage receives the CheckState as a number (0 or 1), and that number is also written
    ''' as a custom property. The retry-log flag is written as "True" or "False" for GeneralTabInit
    ''' to read back.
    ''' </summary>
    Private Sub GeneralTabSave(ByRef bCancel As Boolean)
        Try
            m_oSetupData.SkipFirstPage = chkSkipPage.CheckState
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "General Skip First Page", m_oSetupData.SkipFirstPage)
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Ignore Retry Log", IIf(chkIgnoreRetryLog.Checked, "True", "False"))
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Multiple value splitter", Me.txtSplitter.Text.Trim())
            ' Trims white space, then trailing backslashes, then trailing forward slashes. For
            ' example, " C:\Work\ " becomes "C:\Work". The image path and the text path always
            ' receive the same value.
            m_oSetupData.ImageFilePath = Trim(txtWorkingDir.Text.Trim.TrimEnd(CChar("\")).TrimEnd(CChar("/"))) ' trim any backslashes, and make sure we trim any white spaces for both sides
            m_oSetupData.TextFilePath = Trim(txtWorkingDir.Text.Trim.TrimEnd(CChar("\")).TrimEnd(CChar("/"))) ' trim any backslashes

            bCancel = False
        Catch ex As Exception
            bCancel = True
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub
#End Region
#Region "Distribution Tab"
    ''' <summary>
    ''' Loads lifecycles for whatever object type text is currently shown, fills the three priority
    ''' levels and selects the first (low).
    ''' </summary>
    Private Sub DistTabNew()
        Try
            ' Get lifecycles of selected object type
            Dim strTmp As String = cboObjectType.Text
            GetLifecycles(strTmp)

            cboPriority.Items.Add(My.Resources.RES_LBL_ROUTE_LOW)
            cboPriority.Items.Add(My.Resources.RES_LBL_ROUTE_MEDIUM)
            cboPriority.Items.Add(My.Resources.RES_LBL_ROUTE_HIGH)

            cboPriority.SelectedIndex = 0

            ' DirectCast throws if m_oSetupData is not a ReleaseSetupDataAdapter. The surrounding
            ' catch then shows and logs the error, and lksRouting is left without setup data.
            Dim oSetup As ReleaseSetupData = DirectCast(Me.m_oSetupData, Galtarix.TAPCommon.TAPLib.ReleaseSetupDataAdapter).IReleaseSetupData
            lksRouting.oSetupData = oSetup

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub
#End Region

End Class
