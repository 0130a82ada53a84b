Imports Galtarix.Connector.Common
Imports Galtarix.ReleaseLib
Imports Xunit

''' <summary>
''' The export values menu, the file-name input and the folder dialog on a form over the setup data.
''' </summary>
Public Class SetupControlsTests

    ''' <summary>
    ''' Item returns the one menu item whose text, with mnemonic ampersands taken out, equals
    ''' strText; Single throws when no item or more than one item matches, so a missing or
    ''' duplicated caption fails the test at the lookup itself.
    ''' </summary>
    Private Shared Function Item(ByVal oItems As ToolStripItemCollection, ByVal strText As String) As ToolStripMenuItem
        Return oItems.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text.Replace("&", "") = strText)
    End Function

    ''' <summary>
    ''' Captions joins the texts of all items in order, separators included, with ampersands taken
    ''' out; an item with empty text, as between Delete and Document Index Fields in the expected
    ''' row below, shows up as an empty piece between two bars.
    ''' </summary>
    Private Shared Function Captions(ByVal oItems As ToolStripItemCollection) As String
        Return String.Join("|", oItems.Cast(Of ToolStripItem)().Select(Function(i) i.Text.Replace("&", "")))
    End Function

    <Fact>
    Public Sub MenuListsTheFieldsOfTheSetupAndShowsOnlyTheRequestedItems()
        Using oMenu As New ExportValuesMenu()
            ' The setup from SetupFile has index fields Number, [Customer].Name, Vendor and
            ' [Box].Label; the assertions below expect Number and Vendor as document fields, and
            ' Customer and Box as folder entries, in the order of the XML.
            oMenu.Init(SetupFile.Load())
            Dim oFolderItems = Item(oMenu.Items, "Folder Index Fields").DropDownItems

            Assert.Equal("Number|Vendor", Captions(Item(oMenu.Items, "Document Index Fields").DropDownItems))
            Assert.Equal("Customer|Box", Captions(oFolderItems))
            ' The Tag of the folder entry's sub-item holds the full index field name
            ' [Customer].Name rather than its caption; the folder dialog test relies on this same
            ' sub-item.
            Assert.Equal("[Customer].Name", Item(oFolderItems, "Customer").DropDownItems(0).Tag)
            Assert.Equal("Scan Date|Operator", Captions(Item(oMenu.Items, "Batch Fields").DropDownItems))
            ' Contains checks a substring of the joined captions, so other capture values may be
            ' listed around Batch Name.
            Assert.Contains("Batch Name", Captions(Item(oMenu.Items, "Galtarix Capture Values").DropDownItems))

            Dim oClicked As Object = Nothing
            ' The handler keeps the sender so the next assertion can check which item raised the
            ' event; index 1 of the batch field list is Operator because the XML declares Scan
            ' Date first.
            AddHandler oMenu.BatchFieldsMenuItemClicked, Sub(sender, e) oClicked = sender
            Item(oMenu.Items, "Batch Fields").DropDownItems(1).PerformClick()
            Assert.Equal("Operator", CType(oClicked, ToolStripItem).Text)

            ' With batch fields hidden and delete shown, the top level read after Show is Delete,
            ' an empty item, then the remaining headers with Batch Fields left out.
            oMenu.ShowBatchFieldsMenuItem = False
            oMenu.ShowDeleteMenuItem = True
            oMenu.Show(New System.Drawing.Point(0, 0))
            Assert.Equal("Delete||Document Index Fields|Folder Index Fields|Galtarix Capture Values|Export Location|Text Constant", Captions(oMenu.Items))
            ' The menu shown above is closed before the Using block disposes it.
            oMenu.Close()
        End Using
    End Sub

    <Fact>
    Public Sub FileNameInputComposesTokensFromTypingAndTheMenu()
        ' The form is shown so the input and its child controls get handles; ValidateChildren at
        ' the end runs through this form.
        Using oForm As New Form(), oMenu As New ExportValuesMenu()
            Dim oInput As New CustomFileNameInput()
            Dim oErrors As New Galtarix.Connector.Common.ErrorProvider(Nothing)
            oForm.Controls.Add(oInput)
            oForm.Show()
            oMenu.Init(SetupFile.Load())
            oInput.Init(oMenu, oErrors)
            ' The two values are " {@Number}" and "-x ", yet the box shows "{@Number}-x", so their
            ' leading and trailing spaces do not reach the text.
            oInput.SetExportValues(New List(Of ExportValue) From {New ExportValue(" {@Number}"), New ExportValue("-x ")})
            Dim txtBox = CType(oInput.Controls.Find("txtFileNameFormat", False)(0), TextBox)
            Assert.Equal("{@Number}-x", txtBox.Text)

            ' A character typed into a constant joins it; one deleted inside a field removes the field.
            txtBox.Select(10, 0)
            ' "{@Number}" has nine characters, so position 10 lies after the dash; the typed y
            ' joins the constant, giving "-yx", and the value count stays at two.
            txtBox.SelectedText = "y"
            Assert.Equal({"{@Number}", "-yx"}, oInput.GetExportValues().Select(Function(v) v.GetDisplayedText()))
            txtBox.Select(3, 0)
            ' Position 3 lies inside "{@Number}"; removing one character there drops the whole
            ' field token, not just the character, leaving only the constant.
            txtBox.Text = txtBox.Text.Remove(3, 1)
            Assert.Equal({"-yx"}, oInput.GetExportValues().Select(Function(v) v.GetDisplayedText()))

            ' A menu pick, while the menu button has the focus, inserts the field at the cursor.
            Dim btnMenu = oInput.Controls.Find("btnShowExportValuesMenu", False)(0)
            ' Batch field 0 is Scan Date; with the cursor at 0 it is inserted in front of the
            ' constant, and batch fields are written with $ where index fields use @.
            btnMenu.Focus()
            txtBox.Select(0, 0)
            Item(oMenu.Items, "Batch Fields").DropDownItems(0).PerformClick()
            Assert.Equal("{$Scan Date}-yx", txtBox.Text)
            Assert.Equal(KfxLinkSourceType.KFX_REL_BATCHFIELD, oInput.GetExportValues()(0).SourceType)

            ' "a:b" contains a colon, one of the characters the expected message lists, so
            ' validation fails and the error is set on the text box.
            oInput.SetExportValues(New List(Of ExportValue) From {New ExportValue("a:b")})
            Assert.False(oForm.ValidateChildren())
            Assert.Equal("A file name cannot contain any of the following characters: * | \ / : ? < > """, oErrors.GetError(txtBox))
            ' An empty list leaves the box empty, which gives the "required" error instead of the
            ' character error.
            oInput.SetExportValues(New List(Of ExportValue))
            Assert.False(oForm.ValidateChildren())
            Assert.Equal("A file name is required.", oErrors.GetError(txtBox))
            ' A valid name clears the error, which GetError then reports as an empty string.
            oInput.SetExportValues(New List(Of ExportValue) From {New ExportValue("a")})
            Assert.True(oForm.ValidateChildren())
            Assert.Equal("", oErrors.GetError(txtBox))
        End Using
    End Sub

    <Fact>
    Public Sub FolderDialogAddsAndEditsLevelsAndSavesThePath()
        ' The manager and the menu share one setup object; the dialog's edits land in oManager,
        ' which is still read after the dialog and menu are disposed.
        Dim oSetupData As ReleaseSetupData = SetupFile.Load()
        ' The manager works on the links whose destination starts with Path; in SetupFile these
        ' are C:\out, Scan Date and Number, and the final path shows them in that order.
        Dim oManager As New ExportValuesManager("Path", oSetupData)
        Using oMenu As New ExportValuesMenu()
            oMenu.Init(oSetupData)
            Using oDialog As New CustomFolderDialog("Galtarix Export", "image folder", oManager, oMenu)
                oDialog.Show()
                Dim tvwFoldering = CType(oDialog.Controls.Find("tvwFoldering", True)(0), TreeView)
                ' The root node shows the first level, the text constant C:\out; its first child
                ' is the Scan Date level.
                Assert.Equal("C:\out", tvwFoldering.Nodes(0).Text)

                ' Edit: the picked field replaces the selected level, the levels below stay.
                tvwFoldering.SelectedNode = tvwFoldering.Nodes(0).Nodes(0)
                ' With the second level selected, picking Vendor replaces Scan Date at that level,
                ' and Number below it is kept.
                Item(Item(oMenu.Items, "Document Index Fields").DropDownItems, "Vendor").PerformClick()
                ' Add: the picked field becomes the deepest level.
                CType(oDialog.Controls.Find("btnAddFolder", True)(0), Button).PerformClick()
                ' Sub-item 0 under Customer is the [Customer].Name field; after the add button it
                ' is appended below Number as the deepest level.
                Item(Item(oMenu.Items, "Folder Index Fields").DropDownItems, "Customer").DropDownItems(0).PerformClick()
                ' The menu is closed before OK is pressed in the dialog.
                oMenu.Close()

                ' Pressing OK sets DialogResult to OK, which the next assertion checks before the
                ' dialog is disposed.
                CType(oDialog.Controls.Find("btnOK", True)(0), Button).PerformClick()
                Assert.Equal(DialogResult.OK, oDialog.DialogResult)
            End Using
        End Using
        ' Traced through the steps: constant C:\out, Vendor in place of Scan Date, unchanged
        ' Number, then the added folder field.
        Assert.Equal("C:\out\{@Vendor}\{@Number}\{@[Customer].Name}", oManager.BuildFolderDisplayedPath())
    End Sub
End Class
