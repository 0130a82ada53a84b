Imports System.IO
Imports Galtarix.ReleaseLib

''' <summary>
''' A batch class file of the ReleaseLib stand-in with one document class, as the release setup sees it.
''' </summary>
Friend Module SetupFile
    ''' <summary>
    ''' Single-quoted attributes keep the XML readable inside a VB string; the three Link elements
    ''' with destinations beginning with Path are the folder levels the folder dialog test reads, in
    ''' the order C:\out, Scan Date, Number.
    ''' </summary>
    Friend Const BatchClassXml As String =
        "<BatchClass Name='Invoices'>" &
        "<BatchField Name='Scan Date'/><BatchField Name='Operator'/>" &
        "<DocumentClass Name='Invoice'>" &
        "<IndexField Name='Number'/>" &
        "<IndexField Name='[Customer].Name' FolderClassName='Customer' FolderIndexFieldName='Name'/>" &
        "<IndexField Name='Vendor'/>" &
        "<IndexField Name='[Box].Label' FolderClassName='Box' FolderIndexFieldName='Label'/>" &
        "<ReleaseSetup Name='Export'>" &
        "<Link Source='Number' SourceType='0' Destination='Path#3#3'/>" &
        "<Link Source='C:\out' SourceType='1' Destination='Path#1#3'/>" &
        "<Link Source='Scan Date' SourceType='3' Destination='Path#2#3'/>" &
        "</ReleaseSetup></DocumentClass></BatchClass>"

    Friend Function Load() As ReleaseSetupData
        ' Each Load writes a new file under a fresh GUID name, so tests do not share or overwrite
        ' one file; nothing here deletes these files.
        Dim strPath As String = Path.Combine(Path.GetTempPath(), "bc-" & Guid.NewGuid().ToString("N") & ".xml")
        File.WriteAllText(strPath, BatchClassXml)
        ' Document class Invoice and release setup Export are the names in BatchClassXml; a name
        ' missing from the XML would not match any element.
        Return New ReleaseSetupData(New BatchClassFile(strPath), "Invoice", "Export")
    End Function
End Module
