Imports System.IO
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib
Imports Xunit

''' <summary>
''' The adapters over the host's setup and release data, as a release script uses them.
''' </summary>
Public Class ReleaseSetupDataMockTests

    <Fact>
    Public Sub SetupAdapterExposesTheBatchClassAndStoresWhatTheScriptSets()
        ' Each fact gets a fresh fixture, so the setup stored by one test never leaks into the
        ' other.
        Dim fixture As New BatchClassFixture()
        Using setup As New ReleaseSetupDataAdapter(fixture.Setup())
            Assert.Equal("Invoices", setup.BatchClassName)
            Assert.Equal("Invoice", setup.DocClassName)
            Assert.Equal(1, setup.[New])
            Assert.Equal(New String() {"Number", "[Client].Name", "Amount"}, setup.IndexFields.Select(Function(f) f.Name).ToArray())
            Assert.Equal("Region", setup.IBatchFieldsNet(1).Name)
            ' The lookup uses a lower-case key, so the test needs index fields to be found by name
            ' without regard to case.
            Assert.Equal("[Client].Name", setup.IndexFields("[client].name").Name)

            setup.ImageType = AC_IMAGE_TYPE.MTIFF_LZW
            setup.ImageFilePath = fixture.Folder
            setup.Links.Add("Number", KfxLinkSourceType.KFX_REL_INDEXFIELD, "Doc")
            setup.Links.Add("ID={Repository Document ID}", KfxLinkSourceType.KFX_REL_TEXTCONSTANT, "Ref")
            ' The {Repository Document ID} part of a text constant is stored as a placeholder
            ' token, while the rest of the text stays as written.
            Assert.Equal("ID=#!@@!#REPOSITORY_DOCUMENT_ID#!@@!#", setup.Links("Ref").Source)
            setup.Apply()
        End Using

        ' A second adapter over the same fixture reads back what Apply stored, and New drops from
        ' 1 to 0 once a setup has been applied.
        Using again As New ReleaseSetupDataAdapter(fixture.Setup())
            Assert.Equal(0, again.[New])
            Assert.Equal(AC_IMAGE_TYPE.MTIFF_LZW, again.ImageType)
            Assert.Equal(2, again.Links.Count)
            ' Dispose is called here and again at End Using, so a second call must not throw; only
            ' member access afterwards throws.
            again.Dispose()
            Assert.Throws(Of ObjectDisposedException)(Function() again.Links)
        End Using
    End Sub

    <Fact>
    Public Sub ReleaseAdapterGivesTheDocumentsValuesAndPages()
        Dim fixture As New BatchClassFixture()
        Using setup As New ReleaseSetupDataAdapter(fixture.Setup())
            setup.Links.Add("Number", KfxLinkSourceType.KFX_REL_INDEXFIELD, "Doc")
            setup.Links.Add("Region", KfxLinkSourceType.KFX_REL_BATCHFIELD, "Area")
            setup.Links.Add("Batch Name", KfxLinkSourceType.KFX_REL_VARIABLE, "Batch")
            setup.Links.Add("ID={Repository Document ID}", KfxLinkSourceType.KFX_REL_TEXTCONSTANT, "Ref")
            setup.Apply()
        End Using

        ' FullName gives the absolute path, so the ReleasedDirectory comparison below can match it
        ' exactly.
        Dim target As String = Directory.CreateDirectory(Path.Combine(fixture.Folder, "out")).FullName
        Using release As New ReleaseDataAdapter(fixture.Release())
            Assert.Equal(26, release.UniqueDocumentID)
            release.RepositoryDocumentID = "R-9"
            ' The repository ID is set before this call, and Values is read after it, so the "Ref"
            ' link shows "ID=R-9" in place of the token.
            release.ReadyForRepositoryId()
            Dim values = release.Values.ToDictionary(Function(v) v.Destination, Function(v) v.Value)
            Assert.Equal("4711", values("Doc"))
            Assert.Equal("North", values("Area"))
            Assert.Equal("B1", values("Batch"))
            Assert.Equal("ID=R-9", values("Ref"))
            Assert.Equal("4711", release.Values("Doc").Value)

            ' With a single-page type, each page is copied byte for byte, and ReleasedDirectory
            ' holds the target folder.
            release.ImageFiles.Copy(target, AC_IMAGE_TYPE.TIFF_G4)
            Assert.Equal(target, release.ImageFiles.ReleasedDirectory)
            Assert.Equal(File.ReadAllBytes(Path.Combine(fixture.Folder, "p2.tif")), File.ReadAllBytes(Path.Combine(target, "2.TIF")))
            release.ImageFiles.Copy(target, AC_IMAGE_TYPE.MTIFF_G4)
            ' With a multi-page type, ReleasedDirectory holds the file path instead, and the file
            ' name matches 26 written as eight hex digits.
            Assert.Equal(Path.Combine(target, "0000001A.TIF"), release.ImageFiles.ReleasedDirectory)
            ' Both pages, each as it was, in one multi-page TIFF.
            Using image As Drawing.Image = Drawing.Image.FromFile(release.ImageFiles.ReleasedDirectory)
                Assert.Equal(2, image.GetFrameCount(Drawing.Imaging.FrameDimension.Page))
                ' Frame index 1 is the second page.
                image.SelectActiveFrame(Drawing.Imaging.FrameDimension.Page, 1)
                Assert.Equal(16, image.Width)
            End Using
        End Using
    End Sub
End Class
