Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Drives the separator sheet program's main form over published batch classes read from a data
''' file, and reads the sheets it renders (hundredths of an inch: one preview pixel each).
''' </summary>
Public Class SepSheetTests
    Implements IDisposable

    ''' <summary>
    ''' Five published classes, each chosen to meet a different filter: Invoices and Indexed carry
    ''' their own recognition attributes, Orders carries only separator-sheet ones, and Letters
    ''' carries none. Indexed also has an index field and Required has a required batch field; the
    ''' root attribute is the session-wide code.
    ''' </summary>
    Private Const c_strPublished As String =
        "<Published BatchSepCode='4'>" &
        "<BatchClass Name='Invoices' ID='1' LastPublished='2026-12-01T10:00:00' FormIDMethod='2' RecogType='6' PatchType='63'>" &
        "<DocumentClass Name='Invoice'><FormType Name='Invoice Form'/><FormType Name='Credit Note'/></DocumentClass></BatchClass>" &
        "<BatchClass Name='Orders' ID='2' LastPublished='2026-11-15T09:30:00' SepSheetRecogType='6' SepSheetPatchType='48'/>" &
        "<BatchClass Name='Letters' ID='3' LastPublished='2026-11-15T09:30:00'/>" &
        "<BatchClass Name='Indexed' ID='4' LastPublished='2026-11-15T09:30:00' RecogType='6' PatchType='4'><IndexField Name='Box'/></BatchClass>" &
        "<BatchClass Name='Required' ID='5' LastPublished='2026-11-15T09:30:00'><BatchField Name='Box' Required='1'/></BatchClass>" &
        "</Published>"

    ''' <summary>
    ''' GetTempFileName already creates the empty file; the constructor fills it and Dispose deletes
    ''' it.
    ''' </summary>
    Private ReadOnly m_strDataFile As String = Path.GetTempFileName()
    ''' <summary>
    ''' The form is held as Object, so the tests reach its controls, such as cboBatch, through late
    ''' binding by name.
    ''' </summary>
    Private ReadOnly m_oForm As Object

    Public Sub New()
        File.WriteAllText(m_strDataFile, c_strPublished)
        ' The form finds its data through this variable, so the variable is set before the
        ' instance is created and shown.
        Environment.SetEnvironmentVariable("AbsDBPublished", m_strDataFile)
        ' The form type is looked up by name in the assembly of a public type, and passing True
        ' lets Activator use a non-public constructor.
        m_oForm = Activator.CreateInstance(GetType(Galtarix.SepSheet.PatchCodeConverter).Assembly.GetType("Galtarix.SepSheet.frmMain"), True)
        ' The low-DPI warning is a message box; it is taken as already shown.
        SetMember("m_bPrinterDPIChecked", True)
        ' Show raises the form's Load, so both the data file and the flag are already in place.
        m_oForm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_oForm.Close()
        File.Delete(m_strDataFile)
    End Sub

    ''' <summary>
    ''' A property of any visibility is tried first; if there is none, a non-public instance field
    ''' of that name is read.
    ''' </summary>
    Private Function GetMember(ByVal strName As String) As Object
        Dim t As Type = m_oForm.GetType()
        Dim p As PropertyInfo = t.GetProperty(strName, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
        If p IsNot Nothing Then Return p.GetValue(m_oForm, Nothing)
        Return t.GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(m_oForm)
    End Function

    Private Sub SetMember(ByVal strName As String, ByVal oValue As Object)
        ' Only non-public instance fields can be set this way.
        m_oForm.GetType().GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(m_oForm, oValue)
    End Sub

    Private Shared Function Descendants(ByVal oParent As Control) As IEnumerable(Of Control)
        ' Walks the tree depth first, each control before its children, so controls nested in
        ' panels or group boxes of a dialog are found too.
        Return oParent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
    End Function

    Private Shared Function Texts(ByVal oCombo As ComboBox) As String
        ' Joins the item texts with "|", so one equality check covers both the content and the
        ' order.
        Return String.Join("|", oCombo.Items.Cast(Of Object)().Select(Function(o) o.ToString()))
    End Function

    ''' <summary>
    ''' A PreviewPrintController renders the job into page images instead of sending it to a
    ''' printer; only the first page is returned.
    ''' </summary>
    Private Function RenderPage() As Bitmap
        Dim oDocument As PrintDocument = CType(GetMember("printDocument"), PrintDocument)
        Dim oController As New PreviewPrintController()
        oDocument.PrintController = oController
        oDocument.Print()
        Return CType(oController.GetPreviewPageInfo()(0).Image, Bitmap)
    End Function

    ''' <summary>Widths of the black runs met along a line of the page.</summary>
    Private Shared Function BlackRuns(ByVal oPage As Bitmap, ByVal oPoints As IEnumerable(Of Point)) As List(Of Integer)
        Dim oRuns As New List(Of Integer)
        Dim bInside As Boolean = False
        For Each pt As Point In oPoints
            ' Any pixel darker than half brightness counts as black.
            If oPage.GetPixel(pt.X, pt.Y).GetBrightness() < 0.5 Then
                ' A new run opens with 0 on the first black pixel after a light one, or at the
                ' very start. For example, dark, dark, light, dark gives [2, 1]; a line with no
                ' black gives an empty list.
                If Not bInside Then oRuns.Add(0)
                oRuns(oRuns.Count - 1) += 1
                bInside = True
            Else
                bInside = False
            End If
        Next
        Return oRuns
    End Function

    Private Shared Function Pattern(ByVal oRuns As List(Of Integer)) As String
        ' 20±2 pixels map to W and 8±2 to N, with anything else shown as ?. At one pixel per
        ' hundredth of an inch, runs [19, 7, 22, 9] read as "WNWN".
        Return String.Concat(oRuns.Select(Function(n) If(Math.Abs(n - 20) <= 2, "W", If(Math.Abs(n - 8) <= 2, "N", "?"))))
    End Function

    <Fact>
    Public Sub EachSheetTypeListsTheBatchClassesItCanPrint()
        ' Index 1 is the document sheet; changing the selection refills the batch list, which
        ' comes back sorted.
        m_oForm.cboSeparator.SelectedIndex = 1
        ' Document sheets need patch code recognition, standard or on separator sheets.
        Assert.Equal("Indexed|Invoices|Orders", Texts(m_oForm.cboBatch))

        m_oForm.cboSeparator.SelectedIndex = 0
        ' Batch sheets refuse classes with index fields or required batch fields, and take the session's patch code.
        Assert.Equal("Invoices|Letters|Orders", Texts(m_oForm.cboBatch))
        ' The patch code comes from the root of the published data, not from a batch class.
        Assert.Equal("Patch T", m_oForm.cboPatch.Text)
    End Sub

    <Fact>
    Public Sub TheBatchClassGivesTheFormTypesAndPatchCodes()
        m_oForm.cboSeparator.SelectedIndex = 1
        ' In the sorted list, index 1 is Invoices; its form list is None, Print all forms, then
        ' one "class: form" entry per form type.
        m_oForm.cboBatch.SelectedIndex = 1
        Assert.Equal("None|Print all forms|Invoice: Invoice Form|Invoice: Credit Note", Texts(m_oForm.cboForm))
        Assert.Equal("Patch T|Patch I|Patch II|Patch III|Patch IV|Patch VI", Texts(m_oForm.cboPatch))

        ' Index 2 is Orders, which has no document class, so only None is offered, and the patch
        ' codes come from its separator-sheet attributes alone.
        m_oForm.cboBatch.SelectedIndex = 2
        Assert.Equal("None", Texts(m_oForm.cboForm))
        Assert.Equal("Patch IV|Patch VI", Texts(m_oForm.cboPatch))
    End Sub

    <Fact>
    Public Sub EachPatchCodePrintsItsWideAndNarrowBarsForBothFeeds()
        m_oForm.cboSeparator.SelectedIndex = 1
        m_oForm.cboBatch.SelectedIndex = 1
        Dim oExpected As New Dictionary(Of String, String) From {
            {"Patch I", "NNWW"}, {"Patch II", "WNNW"}, {"Patch III", "NWNW"},
            {"Patch IV", "NWWN"}, {"Patch VI", "WWNN"}, {"Patch T", "WNWN"}}
        ' Runs through every code the list offers for Invoices; the dictionary lookup throws if an
        ' unexpected code shows up.
        For i As Integer = 0 To m_oForm.cboPatch.Items.Count - 1
            m_oForm.cboPatch.SelectedIndex = i
            Dim oPage As Bitmap = RenderPage()
            ' Portrait bars stand in the top half from the left margin; landscape bars lie in the
            ' bottom half from the bottom margin up.
            Dim oAcross As IEnumerable(Of Point) = Enumerable.Range(0, 200).Select(Function(x) New Point(x, 300))
            ' Walks up from the bottom row at x = 400, so landscape bars are read in the same
            ' order as portrait bars read from left to right.
            Dim oUp As IEnumerable(Of Point) = Enumerable.Range(0, 200).Select(Function(d) New Point(400, oPage.Height - 1 - d))
            Assert.Equal(oExpected(m_oForm.cboPatch.Text), Pattern(BlackRuns(oPage, oAcross)))
            ' Both walks must give the same pattern, so every page carries the code for both
            ' feeds.
            Assert.Equal(oExpected(m_oForm.cboPatch.Text), Pattern(BlackRuns(oPage, oUp)))
        Next
    End Sub

    <Fact>
    Public Sub TheBatchSheetTakesTheChosenOrientation()
        ' The batch sheet defaults to portrait: bars appear across row 300 and the bottom column
        ' stays blank.
        m_oForm.cboSeparator.SelectedIndex = 0
        Dim oAcross As IEnumerable(Of Point) = Enumerable.Range(0, 200).Select(Function(x) New Point(x, 300))
        Dim oPage As Bitmap = RenderPage()
        Assert.Equal("WNWN", Pattern(BlackRuns(oPage, oAcross)))
        Assert.Empty(BlackRuns(oPage, Enumerable.Range(0, 200).Select(Function(d) New Point(400, oPage.Height - 1 - d))))

        ' In landscape the bars move to the bottom column, and row 300 shows no black at all.
        m_oForm.landscapeRadioButton.Checked = True
        oPage = RenderPage()
        Assert.Empty(BlackRuns(oPage, oAcross))
        Assert.Equal("WNWN", Pattern(BlackRuns(oPage, Enumerable.Range(0, 200).Select(Function(d) New Point(400, oPage.Height - 1 - d)))))
    End Sub

    <Fact>
    Public Sub PrintingAllFormsToAFilePrintsOneSheetPerFormWithItsCode128()
        m_oForm.cboSeparator.SelectedIndex = 1
        m_oForm.cboBatch.SelectedIndex = 1
        ' Index 1 of the form list is Print all forms.
        m_oForm.cboForm.SelectedIndex = 1
        Dim oDocument As PrintDocument = CType(GetMember("printDocument"), PrintDocument)
        Dim oCaptions As New List(Of String)
        ' Records the barcode of each page of the print job, not of the preview.
        AddHandler oDocument.PrintPage, Sub(s, e)
                                            ' m_printing tells the real job apart from the preview
                                            ' renders, so only printed pages record their barcode
                                            ' caption.
                                            If CBool(GetMember("m_printing")) Then oCaptions.Add(GetMember("barcode").Caption)
                                        End Sub
        ' Answers the print dialog with "Print to file", then the save dialog with the file name.
        Dim strFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".ps")
        ' A Windows Forms Timer ticks on the UI thread and keeps firing while a modal dialog pumps
        ' messages, so it can answer dialogs that the click below is waiting on.
        Dim oTimer As New Timer() With {.Interval = 300}
        AddHandler oTimer.Tick, Sub()
                                    Dim oDialog As Form = Application.OpenForms.Cast(Of Form)().Last()
                                    ' If the last open form is still the main form, no dialog has
                                    ' opened yet, so the tick waits for the next one.
                                    If oDialog Is m_oForm Then Return
                                    For Each oControl As Control In Descendants(oDialog)
                                        If TypeOf oControl Is CheckBox AndAlso oControl.Text.StartsWith("Print to") Then CType(oControl, CheckBox).Checked = True
                                        ' The only editable combo box expected is the file name
                                        ' box of the save dialog.
                                        If TypeOf oControl Is ComboBox AndAlso CType(oControl, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then oControl.Text = strFile
                                    Next
                                    ' The timer stops once it answers a dialog other than Print,
                                    ' so no later form gets clicked.
                                    If oDialog.Text <> "Print" Then oTimer.Stop()
                                    oDialog.AcceptButton.PerformClick()
                                End Sub
        oTimer.Start()
        ' PerformClick returns only after the dialogs are closed and the job has printed.
        m_oForm.cmdPrint.PerformClick()

        ' One sheet is printed per form type, in the order of the published data.
        Assert.Equal(New String() {"Invoice Form", "Credit Note"}, oCaptions.ToArray())
        Assert.True(New FileInfo(strFile).Length > 0)
        File.Delete(strFile)
    End Sub
End Class
