Imports System.IO
Imports Galtarix.ReleaseLib

''' <summary>
''' A batch class file in a folder of its own, with one document of two pages, as the host keeps it.
''' </summary>
Public Class BatchClassFixture
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "tap" & Guid.NewGuid().ToString("N"))
    Public ReadOnly File As BatchClassFile

    Public Sub New()
        Directory.CreateDirectory(Folder)
        ' Blank pages of two sizes.
        For Each page As Integer In {1, 2}
            Using image As New Drawing.Bitmap(8 * page, 8)
                image.Save(Path.Combine(Folder, "p" & page & ".tif"), Drawing.Imaging.ImageFormat.Tiff)
            End Using
        Next
        IO.File.WriteAllText(Path.Combine(Folder, "bc.xml"),
            "<BatchClass Name='Invoices' ID='7' Description='Incoming'>" &
            "<BatchField Name='Region' /><DocumentClass Name='Invoice' ID='3'>" &
            "<IndexField Name='Number' /><IndexField Name='[Client].Name' FolderClassName='Client' FolderIndexFieldName='Name' />" &
            "<IndexField Name='Amount' TableName='Lines' /></DocumentClass>" &
            "<Batch Name='B1'><BatchFieldValue Name='Region' Value='North' /><Document ID='26'>" &
            "<IndexValue Name='Number' Value='4711' /><Page File='p1.tif' /><Page File='p2.tif' /></Document></Batch></BatchClass>")
        File = New BatchClassFile(Path.Combine(Folder, "bc.xml"))
    End Sub

    Public Function Setup() As ReleaseSetupData
        Return New ReleaseSetupData(File, "Invoice", "Test Export")
    End Function

    ''' <summary>Release data of the batch's document, over the setup as last applied.</summary>
    Public Function Release() As ReleaseData
        Dim batch = File.Root.Element("Batch")
        Return New ReleaseData(Setup(), batch, batch.Element("Document"))
    End Function
End Class
