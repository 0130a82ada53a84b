Imports System.IO
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib
Imports Xunit

Public Class GeneralUtilTests

    <Fact>
    Public Sub IndexFieldKinds()
        Using setup As New ReleaseSetupDataAdapter(New BatchClassFixture().Setup())
            ' The fixture's three index fields are expected in order as a plain field, a folder
            ' field and a table field, so each predicate is true for just one position.
            Assert.Equal(New Boolean() {False, True, False}, setup.IndexFields.Select(Function(f) GeneralUtil.IsFolderIndexField(f)).ToArray())
            Assert.Equal(New Boolean() {False, False, True}, setup.IndexFields.Select(Function(f) GeneralUtil.IsTableIndexField(f)).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ImageTypesGiveExtensionAndDocumentStructure()
        ' Multi-page TIFF variants map to the plain "TIF" extension, while NONE gives an empty
        ' string rather than an error.
        Assert.Equal("TIF", GeneralUtil.GetImageExtension(AC_IMAGE_TYPE.MTIFF_LZW))
        Assert.Equal("JPG", GeneralUtil.GetImageExtension(AC_IMAGE_TYPE.JPG_JPEG))
        Assert.Equal("PDF", GeneralUtil.GetImageExtension(AC_IMAGE_TYPE.GALTARIX_PDF))
        Assert.Equal(String.Empty, GeneralUtil.GetImageExtension(AC_IMAGE_TYPE.NONE))
        ' The structure follows the image type: MTIFF_G4 is multi-page, TIFF_G4 is single page,
        ' and the PDF type has its own kind.
        Assert.Equal(TAPConstants.DocumentStructure.MULTI_PAGE, GeneralUtil.GetDocumentType(AC_IMAGE_TYPE.MTIFF_G4))
        Assert.Equal(TAPConstants.DocumentStructure.SINGLE_PAGE, GeneralUtil.GetDocumentType(AC_IMAGE_TYPE.TIFF_G4))
        Assert.Equal(TAPConstants.DocumentStructure.PDF, GeneralUtil.GetDocumentType(AC_IMAGE_TYPE.GALTARIX_PDF))
        Assert.Equal(TAPConstants.DocumentStructure.NONE, GeneralUtil.GetDocumentType(AC_IMAGE_TYPE.NONE))
    End Sub

    <Fact>
    Public Sub WorkingFoldersAndNames()
        Dim root As String = New BatchClassFixture().Folder
        ' Two calls on the same root must create two distinct folders, and both must be direct
        ' children of root.
        Dim first As String = GeneralUtil.TAPCreateUniqueSubDir(root)
        Dim second As String = GeneralUtil.TAPCreateUniqueSubDir(root)
        Assert.True(Directory.Exists(first) AndAlso Directory.Exists(second))
        Assert.NotEqual(first, second)
        Assert.Equal(root, Path.GetDirectoryName(first))
        ' The slash, colon and question mark each become an underscore, while the dot before the
        ' extension is kept.
        Assert.Equal("a_b_c_d.txt", GeneralUtil.ReplaceFileFolderNameInvalidCharacters("a/b:c?d.txt"))
    End Sub

    <Fact>
    Public Sub LinkSourcesSavedAtSetupGiveTheirValuesAtRelease()
        Dim fixture As New BatchClassFixture()
        Const text As String = "{Batch Name}-{@Number}_{$Region}.xml"
        Using setup As New ReleaseSetupDataAdapter(fixture.Setup())
            GeneralUtil.SaveLinkSources(setup.Links, "old", "Link_Custom_FileName")
            ' Saving again under the same name replaces "old", so reading it back returns only the
            ' new text.
            GeneralUtil.SaveLinkSources(setup.Links, text, "Link_Custom_FileName")
            Assert.Equal(text, GeneralUtil.GetLinkSources2(setup.Links, "Link_Custom_FileName"))
            ' Apply commits the setup, so the release adapter built from the same fixture can see
            ' the saved links.
            setup.Apply()
        End Using
        Using release As New ReleaseDataAdapter(fixture.Release())
            ' Each braced token resolves from the release values: {Batch Name} gives B1, {@Number}
            ' gives 4711 and {$Region} gives North, and the literal "-", "_" and ".xml" are kept
            ' as they are.
            Assert.Equal("B1-4711_North.xml", GeneralUtil.GetLinkValues(release.Values, "Link_Custom_FileName"))
        End Using
    End Sub
End Class
