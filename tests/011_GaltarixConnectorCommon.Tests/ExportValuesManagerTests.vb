Imports System.Xml.Linq
Imports Galtarix.Connector.Common
Imports Galtarix.ReleaseLib
Imports Xunit

Public Class ExportValuesManagerTests

    <Fact>
    Public Sub SetupLinksAreReadInIndexOrderAndSavedBack()
        ' Only the setup's links for the Path value are read. The folder path joins their
        ' displayed texts with backslashes and the file name joins them directly.
        Dim oSetupData As ReleaseSetupData = SetupFile.Load()
        Dim oManager As New ExportValuesManager("Path", oSetupData)

        Assert.Equal("C:\out\{$Scan Date}\{@Number}", oManager.BuildFolderDisplayedPath())
        Assert.Equal("C:\out{$Scan Date}{@Number}", oManager.BuildFileDisplayedName())

        oManager.Values.RemoveAt(1)
        oSetupData.Links.RemoveAll()
        ' After one value is removed, two links are saved with destinations Path#1#2 and Path#2#2,
        ' which are the value name, its 1-based index and the count.
        oManager.saveToSetupData(oSetupData)
        Assert.Equal({"Path#1#2", "Path#2#2"}, oSetupData.Links.Cast(Of ILink)().Select(Function(l) l.Destination))
        ' Reloading shows the removed value is gone, and a different value name finds no links.
        Assert.Equal("C:\out\{@Number}", New ExportValuesManager("Path", oSetupData).BuildFolderDisplayedPath())
        Assert.Empty(New ExportValuesManager("Other", oSetupData).Values)
    End Sub

    <Fact>
    Public Sub ReleaseValuesBuildThePathAndFileName_ReplacingInvalidCharactersOfFieldsOnly()
        Dim oSetupData As ReleaseSetupData = SetupFile.Load()
        Dim oBatch = XElement.Parse("<Batch><BatchFieldValue Name='Scan Date' Value='2024/05/01'/></Batch>")
        Dim oDocument = XElement.Parse("<Document><IndexValue Name='Number' Value='A:7'/></Document>")
        ' In the folder path the constant keeps its colon and backslash while the field values
        ' have their slash and colon replaced. In the file name the constant's colon and backslash
        ' become underscores as well.
        Dim oManager As New ExportValuesManager("Path", New ReleaseData(oSetupData, oBatch, oDocument))

        Assert.Equal("C:\out\2024_05_01\A_7", oManager.BuildFolderPath())
        Assert.Equal("C__out2024_05_01A_7", oManager.BuildFileName())
    End Sub

    <Fact>
    Public Sub DisplayedTextParsesBackToTheSourceTypeAndName()
        ' Parsing a displayed text and rebuilding it from SourceName and SourceType gives the same
        ' text back; text with an unclosed brace is a text constant.
        For Each strText In {"{@Invoice No}", "{$Scan Date}", "{Batch Name}", "plain {text"}
            Dim oValue As New ExportValue(strText)
            Assert.Equal(strText, oValue.GetDisplayedText())
            Assert.Equal(strText, New ExportValue(oValue.SourceName, oValue.SourceType).GetDisplayedText())
        Next
        Assert.Equal(KfxLinkSourceType.KFX_REL_INDEXFIELD, New ExportValue("{@Invoice No}").SourceType)
        Assert.Equal("Invoice No", New ExportValue("{@Invoice No}").SourceName)
        Assert.Equal(KfxLinkSourceType.KFX_REL_BATCHFIELD, New ExportValue("{$Scan Date}").SourceType)
        Assert.Equal(KfxLinkSourceType.KFX_REL_VARIABLE, New ExportValue("{Batch Name}").SourceType)
        Assert.Equal(KfxLinkSourceType.KFX_REL_TEXTCONSTANT, New ExportValue("plain {text").SourceType)
    End Sub

    <Fact>
    Public Sub FileFolderNameRules()
        ' Each invalid character becomes an underscore and empty input gives Nothing; a reserved
        ' device name counts only when bare, so con.txt is not reported.
        Assert.Equal("a_b_c_d", GeneralUtils.ReplaceFileFolderNameInvalidCharacters("a:b?c\d"))
        Assert.Null(GeneralUtils.ReplaceFileFolderNameInvalidCharacters(""))
        Assert.True(GeneralUtils.IsIllegalFileFolderName("a<b"))
        Assert.True(GeneralUtils.IsWindowsReservedCommand("COM1"))
        Assert.False(GeneralUtils.IsWindowsReservedCommand("con.txt"))
    End Sub
End Class
