Imports System.Windows.Forms
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.TAPCommon.TAPLib
Imports Xunit

''' <summary>
''' The menu of link sources, the value box that inserts them and the folder definition tree, shown on a form.
''' </summary>
Public Class ControlsTests

    <Fact>
    Public Sub LinksMenuListsTheSetupDataSourcesAndReportsTheChoice()
        ' The adapter wraps the fixture's setup and is disposed by the Using block once the test
        ' ends.
        Using setup As New ReleaseSetupDataAdapter(New BatchClassFixture().Setup())
            ' Setting SetupData fills the menu; the top-level items are then looked up by their
            ' Name, not by their caption.
            Dim menu As New LinksContextMenu(New System.ComponentModel.Container())
            menu.SetupData = setup
            ' ToDictionary throws on a duplicate key, so each top-level item name must be unique
            ' for this lookup.
            Dim headers = menu.Items.OfType(Of ToolStripMenuItem)().ToDictionary(Function(i) i.Name)
            ' The fixture has index fields Number, [Client].Name and Amount; Amount belongs to
            ' table Lines and still appears among the document fields, while [Client].Name goes
            ' under Folder Index Fields.
            Assert.Equal(New String() {"Number", "Amount"}, Names(headers("Document Index Fields")))
            Assert.Equal(New String() {"Client"}, Names(headers("Folder Index Fields")))
            Assert.Equal(New String() {"[Client].Name"}, Names(CType(headers("Folder Index Fields").DropDownItems(0), ToolStripMenuItem)))
            Assert.Equal(New String() {"Region"}, Names(headers("Batch Fields")))
            Assert.Contains("Batch Name", Names(headers("Capture Values")))

            Dim chosen As ToolStripMenuItem = Nothing
            ' menuItemChosen passes the item itself, and its Tag carries the link source type
            ' checked below.
            AddHandler menu.menuItemChosen, Sub(item) chosen = item
            headers("Batch Fields").DropDownItems(0).PerformClick()
            Assert.Equal("Region", chosen.Name)
            Assert.Equal(KfxLinkSourceType.KFX_REL_BATCHFIELD, CType(chosen.Tag, KfxLinkSourceType))
        End Using
    End Sub

    <Fact>
    Public Sub ValueBoxInsertsTheChosenSourceAndFolderTreeGrows()
        Dim fixture As New BatchClassFixture()
        Using form As New Form()
            ' oSetupData is set before LoadData, which builds the box's menu from it.
            Dim box As New KCValueBox With {.oSetupData = fixture.Setup()}
            Dim folders As New TAPFolderDef() With {.Top = 40}
            form.Controls.Add(box)
            form.Controls.Add(folders)
            form.Show()
            box.LoadData()
            Dim changes As Integer = 0
            AddHandler box.KCValueChanged, Sub(s, e) changes += 1
            ' The menu is reached through reflection on a non-public instance property, so
            ' renaming LinksContextMenu1 breaks this test.
            Dim menu As LinksContextMenu = GetType(KCValueBox).GetProperty("LinksContextMenu1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)
            CType(menu.Items("Document Index Fields"), ToolStripMenuItem).DropDownItems("Number").PerformClick()
            ' Picking Number writes "{@Number}" into the box's single text box, sets dataType to 0
            ' and raises KCValueChanged exactly once.
            Assert.Equal("{@Number}", box.Controls.OfType(Of TextBox)().Single().Text)
            Assert.Equal(0, box.dataType)
            Assert.Equal(1, changes)

            Dim selected As TreeNode = Nothing
            AddHandler folders.SubfolderNodeSelected, Sub(n) selected = n
            ' The second AddNewNode call becomes level 1 under the first, and that leaf is the
            ' node passed to SubfolderNodeSelected.
            folders.AddNewNode("Invoices", "root", TAPFolderDef.NEW_FOLDER_ICON_INDEX)
            folders.AddNewNode("{@Number}", "sub", TAPFolderDef.NEW_FILE_ICON_INDEX)
            Assert.Equal("{@Number}", folders.GetLeafNode().Text)
            Assert.Equal(1, folders.GetLeafNode().Level)
            Assert.Same(folders.GetLeafNode(), selected)
            Assert.True(folders.DeleteButton.Enabled)
            ' Deleting the root also removes its child, leaving nothing to delete, so the delete
            ' button is disabled.
            folders.DeleteNode(folders.Subfolders.Nodes(0))
            Assert.False(folders.DeleteButton.Enabled)
            Assert.Equal(2, folders.ImageList.Images.Count)
        End Using
    End Sub

    <Fact>
    Public Sub LinksMenuReportsACloseWithoutAPickAfterAPick()
        Using setup As New ReleaseSetupDataAdapter(New BatchClassFixture().Setup())
            Dim menu As New LinksContextMenu(New System.ComponentModel.Container())
            menu.SetupData = setup
            Dim cancels As Integer = 0
            ' menuCancelled is counted on each close of the menu without a pick.
            AddHandler menu.menuCancelled, Sub() cancels += 1
            menu.Show(New System.Drawing.Point(0, 0))
            CType(menu.Items("Batch Fields"), ToolStripMenuItem).DropDownItems(0).PerformClick()
            menu.Close()
            ' Whether the pick's own close counts depends on when the platform raises Click; the next
            ' close without a pick is a cancel.
            Dim before As Integer = cancels
            ' The count is read after the first pick and close, so the assertion does not depend
            ' on when Click is raised relative to that close.
            menu.Show(New System.Drawing.Point(0, 0))
            menu.Close()
            Assert.Equal(before + 1, cancels)
        End Using
    End Sub

    ''' <summary>
    ''' Names returns the Name of every drop-down item in order, separators included.
    ''' </summary>
    Private Shared Function Names(item As ToolStripMenuItem) As String()
        Return item.DropDownItems.OfType(Of ToolStripItem)().Select(Function(i) i.Name).ToArray()
    End Function
End Class
