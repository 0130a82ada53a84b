' Main window of a utility that previews and prints patch-code separator sheets for published
' batch classes, reading class definitions through a session object held in globals. Choosing a
' sheet type in cboSeparator sets g_lSeparatorType and refills cboBatch with the classes that
' qualify for that type. Selecting a class then fills cboForm with form types and cboPatch with
' the patch codes its bit mask allows. Each choice invalidates printPreviewControl, which redraws
' through printDocument_PrintPage. cmdPrint_Click sends the same document to a printer with
' m_printing set, so that "print all forms" yields one page per form type, counted by
' m_nCurrentPage and m_nPageTotal.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Drawing
Imports System.Drawing.Printing
Imports Galtarix.AbsDB
Imports Galtarix.RENLETEC
Imports Galtarix.AscentCapture.UserInterface

Partial Friend Class frmMain
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' The braced token in this title is replaced by KfxResourceManager.ReplaceProductTokens in the
  ''' constructor before it is shown.
  ''' </summary>
  Private Const c_strApplicationName As String = "{ProductName} Separator Sheet Utility"

#Region "Class Members"
  ''' <summary>
  ''' True only while cmdPrint_Click runs printDocument.Print. PrintPage and PrintPatchCode read it
  ''' to tell a real job from a preview render.
  ''' </summary>
  Private m_printing As Boolean = False
  ''' <summary>
  ''' Set on the first EndPrint, so the printer resolution warning appears at most once for each
  ''' form instance.
  ''' </summary>
  Private m_bPrinterDPIChecked As Boolean = False
  ''' <summary>
  ''' Page counters for "print all forms", which is always cboForm index 1. The current page starts
  ''' at 1 and selects the form item at index m_nCurrentPage + 1.
  ''' </summary>
  Private m_nCurrentPage As Integer = 0
  Private m_nPageTotal As Integer = 0

  Private m_font8 As New Drawing.Font("Arial", 8)
  Private m_font10 As New Drawing.Font("Arial", 10)
  Private m_font12 As New Drawing.Font("Arial", 12)
  Private m_font14 As New Drawing.Font("Arial", 14)
  Private m_font16 As New Drawing.Font("Arial", 16)
  Private m_font16BoldItalic As New Drawing.Font("Arial", 16, FontStyle.Bold Or FontStyle.Italic)

#End Region

#Region "Class Definitions"

  Private Delegate Sub PrintDelegate(ByVal text As String, ByVal font As Drawing.Font, ByRef y As Single)
#End Region

#Region "Enums"

  Private Enum Orientation
    Portrait = 0
    Landscape
  End Enum

#End Region

#Region "Class Constructor"

  Public Sub New()
    MyBase.New()

    ' The thread UI language is set before InitializeComponent and the resource token replacement
    ' that follow.
    Galtarix.RENLETEC.Configuration.AscentInfo.SetThreadUILanguage(System.Threading.Thread.CurrentThread)

    InitializeComponent()

    Me.barcode.PrinterScaleMode = 1%

    Me.Text = Galtarix.RENLETEC.Error.KfxResourceManager.ReplaceProductTokens(c_strApplicationName)

    Galtarix.RENLETEC.Forms.KfxFormResourceManager.ReplaceProductTokens(Me)
    Galtarix.RENLETEC.Forms.KfxFormResourceManager.ReplaceProductTokens(Me.mainMenu)
  End Sub
#End Region

#Region "Event Handlers"

  Private Sub cboBatch_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboBatch.SelectedIndexChanged

    ' Nothing is done when the selection is cleared, which TurnSepTypesOff causes by setting
    ' SelectedIndex to -1.
    If cboBatch.SelectedIndex = - 1 Then
      'Case: cboBatch was cleared

    Else 'Case: a batch is selected
      ' The batch controls stay disabled while LoadDocClasses refills cboForm and cboPatch, and
      ' are enabled again once it returns.
      cboBatch.Enabled = False
      fraBatch.Enabled = False
      LoadDocClasses(CType(cboBatch.SelectedItem, BatchClassComboBoxItem).BatchDefId, cboBatch.Text)
      cmdPrint.Enabled = True
      mnuPrint.Enabled = True
      cboBatch.Enabled = True
      fraBatch.Enabled = True
      cboBatch.Focus()
      Me.Refresh()
      ' For batch sheets LoadDocClasses skips the class's patch codes, so the choices come from
      ' the session's batch separator code instead.
      If g_lSeparatorType = 1 Then
        Dim lPatchCodeType As Short = g_oclsAbsSession.BatchSepCode
        PatchChoices(lPatchCodeType)
      End If
    End If

  End Sub

  Private Function IsBatchSeparatorSheet() As Boolean
    Return cboSeparator.SelectedIndex = 0
  End Function

  Private Function IsDocumentSeparatorSheet() As Boolean
    Return cboSeparator.SelectedIndex = 1
  End Function

  Private Sub cboForm_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboForm.SelectedIndexChanged
    printPreviewControl.InvalidatePreview()
  End Sub

  Private Sub cboSeparator_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSeparator.SelectedIndexChanged

    Dim lPatchCodeType As Short
    ' Index 0 (batch sheet) gives 1 and index 1 (document sheet) gives 2; every other method tests
    ' this global against 1.
    g_lSeparatorType = cboSeparator.SelectedIndex + 1
    If g_lSeparatorType = 1 Then
      lPatchCodeType = g_oclsAbsSession.BatchSepCode()
      ' A zero code means no patch is set up for batch separation. All controls are cleared and
      ' disabled, and the method stops before loading any class.
      If lPatchCodeType = 0 Then
        TurnSepTypesOff()
        EnableControls(False)
        MsgBox(My.Resources.strNoBatchSepPatch, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Me.Text)
        Return
      End If
    Else
      ' A document sheet always prints both feed directions, so the orientation choice is turned
      ' off.
      portraitRadioButton.Enabled = False
      landscapeRadioButton.Enabled = False
    End If
    ClearPatches()
    TurnSepTypesOff()
    LoadBatchCombo()
    If cboBatch.Items.Count = 0 Then
      If g_lSeparatorType = 1 Then
        MsgBox(My.Resources.strNoBatchSepPatch, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Me.Text)
      Else
        MsgBox(My.Resources.strThereAreNoBatchClassesDefined, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Me.Text)
      End If
    Else
      fraBatch.Enabled = True
      cboBatch.Enabled = True
      cboBatch.Focus()
      If cboBatch.Items.Count <> 0 Then
        ' Setting the index raises cboBatch_SelectedIndexChanged, which fills cboPatch. The test
        ' of cboPatch.Text below therefore sees the freshly loaded patch list.
        cboBatch.SelectedIndex = 0
      End If
      If g_lSeparatorType = 1 Then
        ' PatchChoices puts the "none" entry in cboPatch when the mask allows no code. In that
        ' case the orientation and batch controls are left disabled.
        If cboPatch.Text <> My.Resources.strNone Then
          portraitRadioButton.Enabled = True
          landscapeRadioButton.Enabled = True
          fraBatch.Enabled = True
          cboBatch.Enabled = True
        Else
          portraitRadioButton.Enabled = False
          landscapeRadioButton.Enabled = False
          fraBatch.Enabled = False
          cboBatch.Enabled = False
        End If
        cboPatch.Enabled = False
      End If
      printPreviewControl.InvalidatePreview()
    End If
  End Sub

  ''' <summary>
  ''' Besides setting enabled state, this empties all three combo boxes, so a later load must refill
  ''' them.
  ''' </summary>
  Private Sub EnableControls(ByRef bEnable As Boolean)
    cboBatch.Enabled = bEnable
    cboBatch.Items.Clear()
    cboPatch.Enabled = bEnable
    cboPatch.Items.Clear()
    cboForm.Enabled = bEnable
    cboForm.Items.Clear()
    fraBatch.Enabled = bEnable
    fraPatch.Enabled = bEnable
    fraForm.Enabled = bEnable
  End Sub

  Private Sub cboSeparator_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSeparator.Enter
    Dim bTagIsBatch As Boolean
    bTagIsBatch = False

    If bTagIsBatch And cboBatch.Enabled Then
      cboBatch.Focus()
    End If
  End Sub

  Protected Overrides Sub OnLoad(ByVal e As EventArgs)
    MyBase.OnLoad(e)

    DBLogin()
    ' DBLogin must run first, because the session is built from the logged-in g_oAbsLogin and
    ' LoadBatchCombo reads classes through it.
    g_oclsAbsSession = New clsAbsSession(g_oAbsLogin)
    Call LoadBatchCombo()
    AppInitialize()
    If False And cboBatch.Items.Count > 0 Then
      cboBatch.SelectedIndex = 0
    End If
  End Sub

  Public Sub mnuHelpAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpAbout.Click
    Using dlg As New AboutBoxForm(156416)
      dlg.ShowDialog()
    End Using
  End Sub

  Public Sub mnuHelpContents_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpContents.Click
    ShowHelp(0)
  End Sub

  Public Sub mnuPrintSetup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPrintSetup.Click
    Using dlg As New PrintDialog()

      dlg.Document = Me.printDocument
      If DialogResult.OK = dlg.ShowDialog() Then
        printPreviewControl.InvalidatePreview()
      End If
    End Using

  End Sub

  Public Sub AppInitialize()
    statusLabel.Text = My.Resources.strForHelpPressF1
    cmdPrint.Enabled = True
    mnuPrint.Enabled = True
    TurnSepTypesOff()
    fraPatch.Enabled = False
    cboPatch.Enabled = False
  End Sub

  Private Sub TurnSepTypesOff()

    fraBatch.Enabled = False
    fraForm.Enabled = False
    fraPatch.Enabled = False
    cboBatch.SelectedIndex = -1
    cboBatch.Enabled = False
    cboForm.SelectedIndex = - 1
    cboForm.Enabled = False
    cboPatch.Items.Clear()
    ClearPatches()
  End Sub

  Private Sub ClearPatches()
    cboPatch.SelectedIndex = -1
    cboPatch.Enabled = False
    fraPatch.Enabled = False
    cmdPrint.Enabled = False
    mnuPrint.Enabled = False
  End Sub
#End Region

#Region "Helper Methods"

  Private Sub DBLogin()
    g_oAbsLogin.Login("", "")
    ' The version passed with the application info is major.minor.build from the executable's file
    ' version; the private part is dropped.
    Dim fileInfo As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)
    g_oAbsLogin.SetAppInfo(Me.Text, String.Format("{0}.{1}.{2}", fileInfo.FileMajorPart, fileInfo.FileMinorPart, fileInfo.FileBuildPart))
  End Sub

  ''' <summary>
  ''' Filters classes only for batch sheets. A class is rejected when any active user field is
  ''' required or has a type from 2 to 8 with no default macro, or when any index field exists.
  ''' Document sheets accept every class.
  ''' </summary>
  Private Function CheckValidBatch(ByRef oBatchDef As AbsBatchDef) As Boolean
    If g_lSeparatorType = 1 Then

      Dim oUserFldDefColl As AbsUserFldDefColl = oBatchDef.GetUserFldDefColl(2, AbsCollType.ActiveColl)
      Dim oUserFldDef As AbsUserFldDef
      For Each oUserFldDef In oUserFldDefColl
        'Verify no required fields.
        If oUserFldDef.Required Then Return False
        If oUserFldDef.FieldDef.Type >= 2 And oUserFldDef.FieldDef.Type <= 8 And Len(oUserFldDef.DefaultValMacro) = 0 Then Return False
      Next

      'Verify there are no indexing fields.
      With oBatchDef.GetIndexFieldColl(3, AbsCollType.ActiveColl)
        If .Count > 0 Then
          Return False
        End If
      End With
    End If
    Return True
  End Function

  Private Sub GetBatchClass()

    Dim lBatchDefs As AbsPublishedBatchDefs = g_oclsAbsSession.GetPublishedBatchDefs()
    Dim sBatchName As String
    Dim lPatchCodeType As Short
    Dim BatchDef As AbsBatchDef
    cboBatch.Items.Clear()
    For Each sBatchName In lBatchDefs
      BatchDef = lBatchDefs.GetPublishedBatchDef(sBatchName)
      ' Batch sheets consider every published class. Document sheets keep only classes whose
      ' recognition settings carry a patch code, as GetPatchCodeTypes reports.
      If (g_lSeparatorType = 1) Or GetPatchCodeTypes(BatchDef, lPatchCodeType) Then

        If CheckValidBatch(BatchDef) Then
          cboBatch.Items.Add(New BatchClassComboBoxItem(BatchDef.Name, BatchDef.BatchDefID, BatchDef.LastPublished.ToString))
        End If
      End If
    Next
  End Sub

  Private Sub LoadBatchCombo()

    ' The previous selection is restored if it still fits the new list. A previous index of -1
    ' always fits, so the list is left unselected; the Else branch runs only when the old index is
    ' beyond the new count.
    Static iNewSel As Integer
    iNewSel = cboBatch.SelectedIndex

    cboBatch.Items.Clear()
    Call GetBatchClass()
    If cboBatch.Items.Count - 1 >= iNewSel Then

      cboBatch.SelectedIndex = iNewSel

    Else

      If cboBatch.Items.Count > 1 Then
        cboBatch.SelectedIndex = 1
      End If
    End If

  End Sub

  Private Sub LoadDocClasses(ByRef BatchDefID As Integer, ByVal BatchDefName As String)

    ' -1 means no class is selected, so nothing is loaded.
    If BatchDefID = - 1 Then Exit Sub

    Dim oBatchDef As AbsBatchDef = g_oclsAbsSession.GetBatchDef(BatchDefID, BatchDefName)

    Dim oDocDefColl As AbsDocumentDefColl
    Dim oDocDef As AbsDocumentDef
    Dim oFormDef As AbsFormDef
    Dim oFormDefColl As AbsFormDefColl
    Dim lPatchCodeType As Short
    cboForm.Items.Clear()
    If g_lSeparatorType <> 1 Then
      If GetPatchCodeTypes(oBatchDef, lPatchCodeType) Then
        PatchChoices(lPatchCodeType)
      End If
    End If
    ' Form types are listed only when the class identifies forms by method 2. Each form of each
    ' active document class becomes one item. "Print all forms" is inserted at 0 and then pushed
    ' to index 1 by the "none" entry, keeping the index 0 = none, 1 = all layout that printing
    ' relies on.
    With oBatchDef.AutoDocSep_IDOpt.AutoFormIDOpt
      If .Method = 2 Then
        oDocDefColl = oBatchDef.GetDocumentDefColl(2, AbsCollType.ActiveColl)

        For Each oDocDef In oDocDefColl

          oFormDefColl = oDocDef.GetFormDefColl(2, AbsCollType.ActiveColl)

          For Each oFormDef In oFormDefColl
            cboForm.Items.Add(New FormClassComboBoxItem(oDocDef.Name, oFormDef.Name))
          Next
        Next


        cboForm.Items.Insert(0, New FormClassComboBoxItem(My.Resources.strPrintAllForms))

      End If
      cboForm.Items.Insert(0, New FormClassComboBoxItem(My.Resources.strNone))
      If g_lSeparatorType = 1 Then
        fraForm.Enabled = False
        cboForm.Enabled = False
      ElseIf cboForm.Items.Count > 1 Then
        fraForm.Enabled = True
        cboForm.Enabled = True
      End If
      cboForm.SelectedIndex = 0
    End With
    cmdPrint.Enabled = True
    mnuPrint.Enabled = True
    cmdPrint.Focus()
  End Sub


  ''' <summary>
  ''' Looks first at the standard recognition options and then at the separator-sheet ones, taking
  ''' the patch type mask from whichever has recognition type 6. If neither does, the result is
  ''' False and PatchTypes is left as passed.
  ''' </summary>
  Private Function GetPatchCodeTypes(ByRef BatchDef As AbsBatchDef, ByRef PatchTypes As Short) As Boolean

    With BatchDef.AutoDocSep_IDOpt.AutoDocSepOpt
      Dim oRecogOpt As AbsRecogOpt = .StdRecogOpt
      If oRecogOpt.Type = 6 Then
        PatchTypes = oRecogOpt.PatchCodeOpt.PatchType
        GetPatchCodeTypes = True
      Else
        oRecogOpt = .SepSheetRecogOpt
        If oRecogOpt.Type = 6 Then
          PatchTypes = oRecogOpt.PatchCodeOpt.PatchType
          GetPatchCodeTypes = True
        End If
      End If
    End With

  End Function

  ''' <summary>
  ''' Turns the mask into entries in a fixed order, one per set bit. For example, a mask of 5 (bits
  ''' 4 and 1) lists "Patch T" and then "Patch III". PatchCodeConverter later parses these texts
  ''' back into a PatchCode value.
  ''' </summary>
  Private Sub PatchChoices(ByRef PatchTypes As Short)

    cboPatch.Items.Clear()

    If (PatchTypes And 4) <> 0 Then
      cboPatch.Items.Add("Patch T")
    End If

    If (PatchTypes And 8) <> 0 Then
      cboPatch.Items.Add("Patch I")
    End If

    If (PatchTypes And 2) <> 0 Then
      cboPatch.Items.Add("Patch II")
    End If

    If (PatchTypes And 1) <> 0 Then
      cboPatch.Items.Add("Patch III")
    End If

    If (PatchTypes And 16) <> 0 Then
      cboPatch.Items.Add("Patch IV")
    End If

    If (PatchTypes And 32) <> 0 Then
      cboPatch.Items.Add("Patch VI")
    End If

    ' An empty mask leaves a single "none" entry and turns printing off. The combo box is enabled
    ' only when there is more than one code to choose from.
    If cboPatch.Items.Count = 0 Then
      cmdPrint.Enabled = False
      mnuPrint.Enabled = False
      cboPatch.Items.Add(My.Resources.strNone)
      cboPatch.SelectedIndex = 0
      If g_lSeparatorType = 1 Then
        MsgBox(My.Resources.strNoBatchSepPatch, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Me.Text)
      Else
        MsgBox(My.Resources.strNoPatchCodesDefined, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Me.Text)
      End If
    Else
      If cboPatch.Items.Count > 1 Then
        fraPatch.Enabled = True
        cboPatch.Enabled = True
      End If
      cboPatch.SelectedIndex = 0
    End If
  End Sub

  Private Sub picMain_GotFocus()
    If cmdPrint.Enabled = True Then
      cmdPrint.Focus()
    End If
  End Sub

  Public Sub ShowHelp(ByRef lContextID As Integer)

    ' The COM help object is released in Finally even when ShowHelp throws.
    Dim oHelp As KHelpFinder.KChmHlp = New KHelpFinder.KChmHlpClass()
    Try
      oHelp.ShowHelp(System.Reflection.Assembly.GetExecutingAssembly().Location, lContextID)
    Finally
      If System.Runtime.InteropServices.Marshal.IsComObject(oHelp) Then
        System.Runtime.InteropServices.Marshal.ReleaseComObject(oHelp)
      End If
    End Try
  End Sub

  Private Sub SetBarcodeCaption(ByVal caption As String)
    barcode.Caption = caption
  End Sub
#End Region

#Region "PrintDocument Implementation"

  Private Sub printDocument_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles printDocument.EndPrint
    If Not m_bPrinterDPIChecked Then
      m_bPrinterDPIChecked = True
      ' A new PrintDocument reads the default printer's page settings, not those of the printer
      ' chosen for the job. A horizontal resolution under 600 dpi produces a warning. An invalid
      ' printer is reported as a message instead of being thrown.
      Using doc As New PrintDocument
        Try
          Dim defaultPageSettingsResolutionX As Integer = doc.DefaultPageSettings.PrinterResolution.X
          If defaultPageSettingsResolutionX < 600 Then
            MsgBox(String.Format(My.Resources.strWarnPrinterDpi, defaultPageSettingsResolutionX), MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, Me.Text)
          End If
        Catch err As InvalidPrinterException
          MsgBox(err.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Me.Text)
        End Try
      End Using
    End If
  End Sub


  Private Sub printDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles printDocument.PrintPage

    Dim bHasParameters As Boolean = True

    ' The preview shows instructions until a sheet type and class are chosen, and for document
    ' sheets a form entry as well.
    If cboSeparator.SelectedIndex = -1 Then
      bHasParameters = False
    ElseIf IsBatchSeparatorSheet() Then
      If cboBatch.SelectedIndex = -1 Then
        bHasParameters = False
      End If
    ElseIf IsDocumentSeparatorSheet() Then
      If cboBatch.SelectedIndex = -1 Or cboForm.SelectedIndex = -1 Then
        bHasParameters = False
      End If
    End If

    If Not bHasParameters Then
      e.Graphics.PageUnit = GraphicsUnit.Inch
      ' Inch units at scale 0.01 make the page coordinates hundredths of an inch, matching
      ' e.PageBounds.
      e.Graphics.PageScale = 0.01F

      Dim captionFont As New Font("Arial", 48, FontStyle.Bold)
      Try
        Dim rect As Rectangle
        Dim stringFormat As StringFormat
        Dim textSize As SizeF
        Dim boundsSize As SizeF
        Dim text As String

        'draw caption strings

        text = My.Resources.strPreviewPageIsBlank
        textSize = New SizeF(0, 0)
        stringFormat = New StringFormat(StringFormatFlags.NoClip)
        stringFormat.LineAlignment = StringAlignment.Near
        stringFormat.Alignment = StringAlignment.Center
        ' The text wraps at 85% of the page width and is centred horizontally. It begins a quarter
        ' of the way down the page, and the second message starts one inch (100 units) below the
        ' first.
        boundsSize = New SizeF(e.PageBounds.Width * 0.85F, 200)
        textSize = e.Graphics.MeasureString(text, captionFont, boundsSize, stringFormat)
        Dim x As Single = (e.PageBounds.Width - textSize.Width) / 2
        Dim y As Single = e.PageBounds.Height / 4
        rect = New Rectangle(x, y, Math.Ceiling(textSize.Width), Math.Ceiling(textSize.Height))
        e.Graphics.DrawString(text, captionFont, Brushes.Black, rect, stringFormat)

        y += textSize.Height + 100.0F
        captionFont.Dispose()
        captionFont = New Font("Arial", 32)

        ' now add the 'select separator sheet type' text
        text = My.Resources.strSpecifySeparatorSheetType

        textSize = e.Graphics.MeasureString(text, captionFont, boundsSize, stringFormat)
        x = (e.PageBounds.Width - textSize.Width) / 2
        rect = New Rectangle(x, y, Math.Ceiling(textSize.Width), Math.Ceiling(textSize.Height))
        e.Graphics.DrawString(text, captionFont, Brushes.Black, rect, stringFormat)
      Finally
        captionFont.Dispose()
      End Try
    Else
      If IsBatchSeparatorSheet() Then
        If (portraitRadioButton.Checked) Then
          PrintPatchCode(e, Orientation.Portrait)
        Else
          PrintPatchCode(e, Orientation.Landscape)
        End If
      ElseIf IsDocumentSeparatorSheet() Then
        'Print landscape
        PrintPatchCode(e, Orientation.Landscape)
        PrintPatchCode(e, Orientation.Portrait)
      End If
    End If

    ' Pages continue only for "print all forms" during a real job. For example, three forms give 5
    ' items, m_nPageTotal 3 and pages 1, 2, 3, after which HasMorePages is False. Previews never
    ' go past one page.
    If m_printing Then
      If cboForm.SelectedIndex = 1 Then
        If m_nCurrentPage < m_nPageTotal Then
          e.HasMorePages = True
          m_nCurrentPage = m_nCurrentPage + 1
        Else
          e.HasMorePages = False
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Draws the sheet for one feed direction in its half of the page: portrait in the top half,
  ''' landscape in the bottom half turned a quarter, so that a document separator sheet carries both.
  ''' The patch code's four bars run along the feed; beside them stand the text and, when the sheet
  ''' names a form type, the form type's Code 128 barcode. Units are hundredths of an inch.
  ''' </summary>
  Private Sub PrintPatchCode(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal eOrientation As Orientation)
    Const c_fMargin As Single = 50.0F
    Const c_fWideBar As Single = 20.0F
    Const c_fNarrowBar As Single = 8.0F
    Const c_fBarSpace As Single = 8.0F
    Const c_fTextLeft As Single = 150.0F
    Const c_fBarcodeHeight As Single = 60.0F

    ' On a printer, Display units are hundredths of an inch.
    Dim g As Graphics = e.Graphics
    g.PageUnit = GraphicsUnit.Display
    g.PageScale = 1.0F
    Dim oState As Drawing2D.GraphicsState = g.Save()
    Try
      Dim fWidth As Single = e.PageBounds.Width
      ' Each direction gets half the page. For landscape, after the translate to the bottom edge
      ' and a -90° turn, drawing x runs up the page and y runs across it. The space is therefore
      ' half the page height long and the page width deep, covering the bottom half.
      Dim fHeight As Single = e.PageBounds.Height / 2.0F
      If eOrientation = Orientation.Landscape Then
        g.TranslateTransform(0, e.PageBounds.Height)
        g.RotateTransform(-90)
        fWidth = fHeight
        fHeight = e.PageBounds.Width
      End If

      ' "Print all forms" prints the form of the current page while printing, and no form in the preview.
      Dim oForm As FormClassComboBoxItem = Nothing
      ' cboForm index 0 is "none", so no form is printed. Index 1 is "print all", handled by the
      ' page counter. Higher indexes are one chosen form.
      If IsDocumentSeparatorSheet() AndAlso cboForm.SelectedIndex > 0 Then
        If cboForm.SelectedIndex <> 1 Then
          oForm = CType(cboForm.SelectedItem, FormClassComboBoxItem)
        ElseIf m_printing Then
          oForm = CType(cboForm.Items(m_nCurrentPage + 1), FormClassComboBoxItem)
        End If
      End If

      Dim strTitle As String = My.Resources.strNewBatchFollows
      If IsDocumentSeparatorSheet() Then
        strTitle = If(oForm Is Nothing, My.Resources.strNewDocumentFollows, My.Resources.strNewFormFollows)
      End If
      Dim oItem As BatchClassComboBoxItem = CType(cboBatch.SelectedItem, BatchClassComboBoxItem)
      ' Text is centred in the space right of the text column. For example, an 850-wide portrait
      ' page gives (150 + 850) / 2 = 500.
      Dim oPrinter As New Printer(g, (c_fTextLeft + fWidth) / 2)
      Dim y As Single = c_fMargin
      ' PrintCenter moves y down after each line, so the barcode below starts under the last text
      ' line.
      oPrinter.PrintCenter(strTitle, m_font16BoldItalic, y)
      oPrinter.PrintCenter(String.Format("{0}: {1}", My.Resources.strBatchClass, TruncateCaption(oItem.BatchClass)), m_font12, y)
      If oForm IsNot Nothing Then
        oPrinter.PrintCenter(String.Format("{0}: {1}", My.Resources.strFormType, TruncateCaption(oForm.FormClass)), m_font12, y)
      ElseIf IsDocumentSeparatorSheet() AndAlso cboForm.SelectedIndex = 1 Then
        oPrinter.PrintCenter(My.Resources.strReadyToPrintAllForms, m_font12, y)
      End If
      oPrinter.PrintCenter(String.Format("{0} {1}", My.Resources.strLastPublishedOn, oItem.LastPublished), m_font10, y)
      oPrinter.PrintCenter(My.Resources.strPrintedOn.Replace("<Date>", DateTime.Now.ToString()), m_font10, y)
      oPrinter.PrintCenter(cboPatch.Text, m_font12, y)
      oPrinter.PrintCenter(If(eOrientation = Orientation.Portrait, My.Resources.strPortraitFeed, My.Resources.strLandscapeFeed), m_font12, y)

      If oForm IsNot Nothing Then
        SetBarcodeCaption(oForm.FormClass)
        ' The barcode control takes twips, so each length in hundredths of an inch is scaled by
        ' 14.4. For example, the 150 left offset becomes 2160 twips, which is 1.5 inches.
        barcode.PrintBarcode(g, InchesToTwips(c_fTextLeft), InchesToTwips(y), InchesToTwips(fWidth - c_fMargin - c_fTextLeft), InchesToTwips(c_fBarcodeHeight))
      End If

      ' The patch code's value holds its bars, the first in bit 3: a set bit is a wide bar.
      Dim ePatch As Galtarix.SeparatorSheet.Forms.PatchCode = Galtarix.SeparatorSheet.Forms.PatchCode.None
      If cboPatch.SelectedIndex <> -1 Then
        ePatch = CType(New PatchCodeConverter().ConvertFrom(cboPatch.Text), Galtarix.SeparatorSheet.Forms.PatchCode)
      End If
      If ePatch <> Galtarix.SeparatorSheet.Forms.PatchCode.None Then
        Dim x As Single = c_fMargin
        ' Bars are drawn left to right from bit 3 down to bit 0, each followed by an 8-unit gap.
        ' For a value of 10 (binary 1010), bars start at x = 50 (wide), 78 (narrow), 94 (wide) and
        ' 122 (narrow). All bars span the height of the space less both margins.
        For nBit As Integer = 3 To 0 Step -1
          Dim fBar As Single = If((ePatch And (1 << nBit)) <> 0, c_fWideBar, c_fNarrowBar)
          g.FillRectangle(Brushes.Black, x, c_fMargin, fBar, fHeight - 2 * c_fMargin)
          x += fBar + c_fBarSpace
        Next
      End If
    Finally
      ' Restoring the saved state undoes the landscape rotation, so the second call for a document
      ' sheet starts from an untransformed page.
      g.Restore(oState)
    End Try
  End Sub

  ''' <summary>
  ''' These helpers treat "inches" as hundredths of an inch, the unit used in PrintPatchCode. For
  ''' example, 1440 twips converts to 100.
  ''' </summary>
  Private Function TwipsToInches(ByVal twips As Single) As Single
    Return (twips * 100) / 1440
  End Function

  Private Function InchesToTwips(ByVal inches As Single) As Single
    Return (inches * 1440) / 100
  End Function

  Private Function InchesToPixels(ByVal inches As Single, ByVal dpi As Single) As Single
    Return (inches * dpi) / 100
  End Function

  Private Function PixelsToInches(ByVal pixels As Single, ByVal dpi As Single) As Single
    Return (pixels * 100) / dpi
  End Function


#End Region

#Region "mainMenu Implementation"

  ''' <summary>
  ''' Draws lines of text at a fixed horizontal anchor on the shared Graphics. Each call advances
  ''' the caller's y by the measured line height plus a fixed padding.
  ''' </summary>
  Private Class Printer

    Private m_graphics As Graphics
    Private m_position As Single

    Public Sub New(ByVal graphics As Graphics, ByVal position As Single)
      m_graphics = graphics
      m_position = position
    End Sub

    Private Const m_textPadding As Single = 4.1666665F

    ''' <summary>
    ''' The text ends at the anchor; PrintCenter below centres it on the anchor instead.
    ''' </summary>
    Public Sub PrintRight(ByVal text As String, ByVal font As Font, ByRef y As Single)
      Dim size As SizeF = m_graphics.MeasureString(text, font)
      m_graphics.DrawString(text, _
       font, _
       Brushes.Black, _
       m_position - size.Width, _
       y)
      y += size.Height + CSng(m_textPadding)
    End Sub

    Public Sub PrintCenter(ByVal text As String, ByVal font As Font, ByRef y As Single)
      Dim size As SizeF = m_graphics.MeasureString(text, font)
      m_graphics.DrawString(text, _
       font, _
       Brushes.Black, _
       m_position - size.Width / 2, _
       y)
      y += size.Height + m_textPadding
    End Sub

  End Class

  Private Function TruncateCaption(ByVal strCaption As String) As String
    ' Keeps at most the first 32 characters; shorter captions are returned whole.
    Return strCaption.Substring(0, Math.Min(strCaption.Length, 32))
  End Function


#End Region

#Region "landscapeRadioButton"

  Private Sub landscapeRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles landscapeRadioButton.CheckedChanged
    printPreviewControl.InvalidatePreview()
  End Sub
#End Region

#Region "portraitRadioButton"

  Private Sub portraitRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles portraitRadioButton.CheckedChanged
    printPreviewControl.InvalidatePreview()
  End Sub
#End Region

#Region "comboPatchCodes"

  Private Sub cboPatch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPatch.SelectedIndexChanged
    printPreviewControl.InvalidatePreview()
  End Sub

#End Region

#Region "cmdPrint"

  Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click, mnuPrint.Click
    Using dlg As New PrintDialog()
      dlg.Document = Me.printDocument
      If DialogResult.OK = dlg.ShowDialog() Then

        ' The page counters are set only for "print all forms". The form is picked as
        ' Items(m_nCurrentPage + 1), so counting starts at the first real form at index 2.
        m_printing = True

        If cboForm.SelectedIndex = 1 Then
          m_nPageTotal = cboForm.Items.Count - 2
          m_nCurrentPage = 1
        End If

        Try
          ' The preview control leaves its own controller on the document; the job goes to the printer.
          printDocument.PrintController = New PrintControllerWithStatusDialog(New StandardPrintController())
          printDocument.Print()
        Finally
          m_printing = False
          ' The file name is asked for this job only, not again by the preview.
          printDocument.PrinterSettings.PrintToFile = False

          ' With m_printing back to False, the preview is redrawn as a single page.
          printPreviewControl.InvalidatePreview()
        End Try
      End If
    End Using
  End Sub

#End Region

#Region "mainMenu"

  Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
    Me.Close()
  End Sub
#End Region

End Class
