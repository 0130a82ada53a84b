Imports System.Windows.Forms
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.TAPCommon.TAPLib
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The field-mapping grid on a form, over the setup data of the host.
''' </summary>
Public Class TAPLinksTests

    ''' <summary>
    ''' Walks one grid through its whole life: adding before and after Init, ordering, removal,
    ''' logical rows and verification.
    ''' </summary>
    <Fact>
    Public Sub RowsAreAddedMovedRemovedAndVerified()
        Using setup As New ReleaseSetupDataAdapter(New BatchClassFixture().Setup()), form As New Form()
            Dim links As New TAPLinks()
            ' AddRow is expected to throw InvalidOperationException while the grid has not yet
            ' been given setup data through Init.
            Assert.Throws(Of InvalidOperationException)(Sub() links.AddRow("Title", ""))
            form.Controls.Add(links)
            ' The grid is hosted on a shown form before Init, so its rows have layout positions
            ' that the Top and Bottom checks below compare.
            form.Show()
            links.Init(setup)

            links.AddRow(New Destination With {.ID = "title", .DisplayName = "Title", .Required = True}, New Source("Number", KfxLinkSourceType.KFX_REL_INDEXFIELD, 0, ""))
            links.AddRow(New Destination With {.ID = "author", .DisplayName = "Author"}, New Source("Batch Name", KfxLinkSourceType.KFX_REL_VARIABLE, 0, ""))
            links.AddRow("Subject", "fixed")
            Assert.Equal(3, links.Rows.Count)
            ' A required destination is expected to show with a leading asterisk, so "Title" reads
            ' "*Title".
            Assert.Equal("*Title", links.FindRowByDestinationDisplayName("Title").Destination.FormattedDisplayName)
            ' Source text wraps the name in braces, with "@" before an index-field name and
            ' nothing before a batch variable.
            Assert.Equal("{@Number}", links.FindRowByDestinationDisplayName("Title").SourceText)
            Assert.Equal("{Batch Name}", links.FindRowByDestinationDisplayName("Author").SourceText)
            links.Verify()

            Dim title As TAPLinksRow = links.FindRowByDestinationDisplayName("Title")
            Dim author As TAPLinksRow = links.FindRowByDestinationDisplayName("Author")
            ' Order is checked through Top coordinates: after Title moves down, Author sits above
            ' it, and moving Title up restores the order.
            links.MoveRowDown(title)
            Assert.True(author.Top < title.Top)
            links.MoveRowUp(title)
            Assert.True(title.Top < author.Top)

            ' Removing Author must leave the remaining rows in their original relative order.
            links.RemoveRow2(author)
            Assert.Equal(New String() {"Title", "Subject"}, links.Rows.Select(Function(r) r.Destination.DisplayName).ToArray())

            links.RemoveAllRows()
            ' Logical rows are added with empty sources, and after FinishLogical(True) the grid is
            ' expected to hold exactly two rows.
            links.AddLogicalRow(New Destination With {.ID = "title", .DisplayName = "Title", .Required = True}, New Source())
            links.AddLogicalRow(New Destination With {.ID = "author", .DisplayName = "Author"}, New Source())
            links.FinishLogical(True)
            Assert.Equal(2, links.Rows.Count)
            ' Verify must reject the required Title, which has an empty source, and name it in the
            ' exception's Details.
            Dim missing = Assert.Throws(Of RequiredAttributeMissingException)(Sub() links.Verify())
            Assert.Contains("Title", missing.Details)
        End Using
    End Sub

    <Fact>
    Public Sub ARowAddedAfterAMoveGoesBelowTheLowestRow()
        Using setup As New ReleaseSetupDataAdapter(New BatchClassFixture().Setup()), form As New Form()
            Dim links As New TAPLinks()
            form.Controls.Add(links)
            form.Show()
            links.Init(setup)
            links.AddRow("Title", "a")
            links.AddRow("Author", "b")
            ' After this move Title is the lowest row, so the Subject row added next must start at
            ' or below Title's bottom edge.
            links.MoveRowDown(links.FindRowByDestinationDisplayName("Title"))
            links.AddRow("Subject", "c")

            Dim title As TAPLinksRow = links.FindRowByDestinationDisplayName("Title")
            Assert.True(links.FindRowByDestinationDisplayName("Subject").Top >= title.Bottom)
        End Using
    End Sub
End Class
