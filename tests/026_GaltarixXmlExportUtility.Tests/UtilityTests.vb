Imports System.IO
Imports System.Xml.Linq
Imports Galtarix.Xml.Export.Utility
Imports Xunit

''' <summary>
''' The file, folder and XML rules the XML export rests on: stored folder paths, reserved names and the
''' byte order mark.
''' </summary>
Public Class UtilityTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own empty folder under the temp path, because xUnit builds a new instance
    ''' for every test; the GUID keeps parallel runs apart.
    ''' </summary>
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "xmlutil-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(_dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The delete is recursive, so any files a test leaves behind go with the folder.
        Directory.Delete(_dir, True)
    End Sub

    <Fact>
    Public Sub StoredFolderPathComesBackWithInvalidCharactersReplaced()
        Dim windowsPath As String = String.Empty
        Dim rootedPath As String = String.Empty

        ' The path goes in through GetFakePath and comes back, cleaned, in the second argument:
        ' a?b becomes a_b, while the backslashes and the braces of the placeholder stay.
        DirectoryUtil.FixLinksPath.TestPath(DirectoryUtil.FixLinksPath.GetFakePath("C:\Export\a?b\{Batch Name}"), windowsPath)
        ' A rooted path with forward slashes also keeps its separators; only the invalid character
        ' changes, so x:y becomes x_y.
        DirectoryUtil.FixLinksPath.TestPath(DirectoryUtil.FixLinksPath.GetFakePath("/var/export\x:y"), rootedPath)

        Assert.Equal("C:\Export\a_b\{Batch Name}", windowsPath)
        Assert.Equal("/var/export\x_y", rootedPath)
    End Sub

    <Fact>
    Public Sub ReservedFileIsRefusedASecondTimeAndRemovedOnlyWhileEmpty()
        Dim util As New FileUtil()
        Dim created As New List(Of String)
        Dim written As String = Path.Combine(_dir, "1.xml")
        Dim empty As String = Path.Combine(_dir, "2.xml")

        Assert.True(util.CreateReserveFile(written, created))
        ' Reserving a path that is already taken returns False and adds nothing to the list, which
        ' the order check below relies on.
        Assert.False(util.CreateReserveFile(written, created))
        Assert.True(util.CreateReserveFile(empty, created))
        IO.File.WriteAllText(written, "<DOCUMENT/>")
        ' RemoveEmpty runs on every reserved path; the file that is still empty is deleted and the
        ' written one stays.
        created.ForEach(Sub(f) util.RemoveEmpty(f, True))

        Assert.Equal({written, empty}, created)
        Assert.True(IO.File.Exists(written))
        Assert.False(IO.File.Exists(empty))
    End Sub

    <Fact>
    Public Sub MoveWithOverwriteKeepsTheDestinationWhenTheSourceIsMissing()
        Dim destination As String = Path.Combine(_dir, "out.xml")
        IO.File.WriteAllText(destination, "<DOCUMENT/>")

        ' The overwrite must not remove the destination before the source is known to exist; the
        ' content check below shows the destination survived the failed move.
        Assert.ThrowsAny(Of Exception)(Sub() Call New FileUtil().Move(Path.Combine(_dir, "missing.xml"), destination, True))

        Assert.Equal("<DOCUMENT/>", IO.File.ReadAllText(destination))
    End Sub

    <Fact>
    Public Sub XmlIsSavedWithTheByteOrderMarkOnlyWhenAsked()
        Dim util As New XmlUtil()
        ' This is a factory, so each Save gets a document of its own.
        Dim doc = Function() New XDocument(New XDeclaration("1.0", "utf-8", String.Empty), New XElement("DOCUMENT", New XElement("FIELD")))
        Dim withMark As String = Path.Combine(_dir, "bom.xml")
        Dim without As String = Path.Combine(_dir, "nobom.xml")

        util.Save(doc(), withMark, True, True, "UTF8")
        ' The two calls differ only in the fourth argument, and that argument alone decides
        ' whether the mark is written.
        util.Save(doc(), without, True, False, "UTF8")

        Assert.Equal(New Byte() {&HEF, &HBB, &HBF}, IO.File.ReadAllBytes(withMark).Take(3).ToArray())
        ' Without the mark, the first byte is the opening bracket of the declaration.
        Assert.Equal(AscW("<"), IO.File.ReadAllBytes(without)(0))
        ' The child element starts on its own line with a two-space indent.
        Assert.Contains(vbLf & "  <FIELD", IO.File.ReadAllText(without))
    End Sub

    <Fact>
    Public Sub XmlThatCannotBeWrittenOutLeavesTheFileFreeForTheNextSave()
        ' /dev/full takes the file but refuses its bytes, as a full disk does.
        Dim save As Action = Sub() Call New XmlUtil().Save(New XDocument(New XElement("DOCUMENT")), "/dev/full", False, False, "UTF8")

        Dim first As IOException = Assert.Throws(Of IOException)(save)

        ' The second save must fail with the same message as the first, which shows that the first
        ' failure released the file.
        Assert.Equal(first.Message, Assert.Throws(Of IOException)(save).Message)
    End Sub
End Class
