Imports System.IO
Imports System.Xml
Imports Galtarix.DBCopy
Imports Galtarix.IKdoLib
Imports Galtarix.RENLETEC.Configuration
Imports Xunit

' Every test works on databases in a server folder that the registry names (ServerPath), so they share one class.
Public Class DBCopyTests
    Implements IDisposable

    ''' <summary>
    ''' Shared, so the path is computed once and every test instance uses the same folder; Dispose
    ''' deletes it after each test, and the next constructor calls Create on it again.
    ''' </summary>
    Private Shared ReadOnly sm_strServer As String = Path.Combine(Path.GetTempPath(), "dbcopy-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Read before the constructor changes ServerPath, so Dispose can restore it or, when it reads
    ''' back empty, delete the value.
    ''' </summary>
    Private ReadOnly m_strPrevious As String = AscentInfo.GetRegistrySetting("ServerPath", True)
    Private ReadOnly m_oDb As KdoDatabase

    Public Sub New()
        ' ServerPath must name the folder before Create, because NewDatabase and the clean-pair
        ' test later copy Database\ACSystem.xml out of this folder.
        AscentInfo.SetRegistrySetting("ServerPath", sm_strServer, True)
        m_oDb = New KdoDatabase()
        m_oDb.Create()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The database is closed before the folder is deleted so its files are no longer in use;
        ' the recursive delete also removes every export and copy the test wrote.
        m_oDb.Close()
        If m_strPrevious = "" Then Microsoft.Win32.Registry.CurrentUser.OpenSubKey(AscentInfo.AscentHKCU, True)?.DeleteValue("ServerPath", False) Else AscentInfo.SetRegistrySetting("ServerPath", m_strPrevious, True)
        Directory.Delete(sm_strServer, True)
    End Sub

    Private Function NewDatabase(ByVal strName As String) As KdoDatabase
        ' Named apart from the export files: an export written over the database's file is a change to the database.
        Dim strFile As String = Path.Combine(sm_strServer, "new-" & strName & ".xml")
        ' Copies the database file as it stands at this moment, so rows added to the source later
        ' are absent from the copy; True overwrites an existing file of that name.
        File.Copy(Path.Combine(Path.Combine(sm_strServer, "Database"), "ACSystem.xml"), strFile, True)
        Dim oDb As KdoDatabase = New KdoDatabase()
        oDb.OpenXmlFile(strFile)
        ' The caller owns the returned database and must Close it, which every test here does in a
        ' Finally.
        Return oDb
    End Function

    Private Sub AddBatchClass(ByVal oDb As KdoDatabase, ByVal strName As String)
        ' Adds a batch class and one document class named "Invoice" under it.
        Dim oRs As KdoRecordset = oDb.OpenTable("BatchDef")
        oRs.AddNew()
        oRs.FieldValue("Name") = strName
        oRs.Update()
        ' The new BatchDefID is read from the first row of an unfiltered query, so the helper
        ' relies on this class being the only BatchDef row in that database.
        oRs = oDb.OpenRecordset("SELECT * FROM BatchDef")
        Dim nID As Integer = oRs.FieldValueLong("BatchDefID")
        oRs = oDb.OpenTable("DocumentDef")
        oRs.AddNew()
        ' The document class points at that ID, which ties it to the class.
        oRs.FieldValue("BatchDefID") = nID
        oRs.FieldValue("Name") = "Invoice"
        oRs.Update()
    End Sub

    <Fact>
    Public Sub SetupData_ExportedToXml_ImportsIntoANewDatabase()
        ' Made before the class is added to the source, so any Orders row found in it afterwards
        ' came from the XML.
        Dim oNew As KdoDatabase = NewDatabase("copy")
        AddBatchClass(m_oDb, "Orders")
        Dim strXml As String = Path.Combine(sm_strServer, "setup.xml")
        Using oConverter As New DbXmlConverter()
            ' The export holds each batch class as a BatchClass element with a Name attribute,
            ' which the XPath below reads.
            oConverter.ExportSetupToXml(m_oDb, strXml, 0, 0)
        End Using
        Dim oDoc As New XmlDocument()
        oDoc.Load(strXml)
        Assert.Equal("Orders", oDoc.SelectSingleNode("//BatchClass/@Name").Value)

        Try
            Using oConverter As New DbXmlConverter()
                oConverter.ImportSetupFromXml(oNew, strXml, 0)
            End Using
            Dim oRs As KdoRecordset = oNew.OpenRecordset("SELECT * FROM BatchDef")
            Assert.False(oRs.EOF)
            Assert.Equal("Orders", oRs.FieldValueString("Name"))
            ' The document class is looked up under the imported class's BatchDefID, so the check
            ' shows that the import kept it linked to its batch class.
            oRs = oNew.OpenRecordset("SELECT * FROM DocumentDef WHERE BatchDefID = " & oRs.FieldValueLong("BatchDefID"))
            Assert.Equal("Invoice", oRs.FieldValueString("Name"))
        Finally
            oNew.Close()
        End Try
    End Sub

    ' A marked batch class exported in universal format from a batch database is written to the file.
    <Fact>
    Public Sub MarkedSetup_ExportedInUniversalFormatFromABatchDatabase_IsWritten()
        AddBatchClass(m_oDb, "Orders")
        Dim strXml As String = Path.Combine(sm_strServer, "marked.xml")
        Using oConverter As New DbXmlConverter()
            ' The database type and universal format are set before marking; only the object
            ' marked by table and name is then written.
            oConverter.DatabaseType = DbXmlConverter.KfxAcDatabaseType.KfxAcDbBatch
            oConverter.UseUniversalFormat = True
            oConverter.MarkMdbSetupObject(m_oDb, "BatchDef", "Orders")
            oConverter.ExportMarkedSetupObjects(strXml)
        End Using
        Dim oDoc As New XmlDocument()
        oDoc.Load(strXml)
        Assert.Equal("Orders", oDoc.SelectSingleNode("//BatchClass/@Name").Value)
    End Sub

    ' An import of a batch class whose name the database holds already follows the transfer mode.
    <Theory>
    <InlineData(DbXmlConverter.KfxAcTransferModes.SkipDuplicates, 1, "old")>
    <InlineData(DbXmlConverter.KfxAcTransferModes.UpdateDuplicates, 1, "new")>
    <InlineData(DbXmlConverter.KfxAcTransferModes.RenameDuplicates, 2, "old")>
    Public Sub SetupImport_OfADuplicateName_FollowsTheTransferMode(ByVal eMode As DbXmlConverter.KfxAcTransferModes, ByVal nRows As Integer, ByVal strOrdersDir As String)
        ' Made first, so its only batch class is the one added next, which the helper's first-row
        ' lookup relies on.
        Dim oNew As KdoDatabase = NewDatabase("dup")
        AddBatchClass(oNew, "Orders")
        ' The UPDATEs touch every BatchDef row, which here is the single Orders class: 'old' in
        ' the target and 'new' in the source.
        oNew.Execute("UPDATE BatchDef SET ImageDir = 'old'", False)
        AddBatchClass(m_oDb, "Orders")
        m_oDb.Execute("UPDATE BatchDef SET ImageDir = 'new'", False)
        Dim strXml As String = Path.Combine(sm_strServer, "dup.xml")
        Using oConverter As New DbXmlConverter()
            oConverter.ExportSetupToXml(m_oDb, strXml, 0, 0)
        End Using
        Try
            Using oConverter As New DbXmlConverter()
                oConverter.TransferMode = eMode
                oConverter.ImportSetupFromXml(oNew, strXml, 0)
            End Using
            Dim oRs As KdoRecordset = oNew.OpenRecordset("SELECT * FROM BatchDef")
            ' Skip leaves one row at 'old', Update leaves one row overwritten to 'new', and Rename
            ' brings the import in as a second row, so the row still named Orders reads 'old'.
            Assert.Equal(nRows, oRs.RowCount)
            oRs = oNew.OpenRecordset("SELECT * FROM BatchDef WHERE Name = 'Orders'")
            Assert.Equal(strOrdersDir, oRs.FieldValueString("ImageDir"))
            ' The standard processes that the export carries stay single, under their own IDs, in every mode.
            Assert.Equal(5, oNew.OpenRecordset("SELECT * FROM Processes").RowCount)
            Assert.Equal("Scan", oNew.OpenRecordset("SELECT * FROM Processes WHERE ProcessID = 1").FieldValueString("UniqueID"))
        Finally
            oNew.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RuntimeData_OfABatch_IsExportedToXml()
        Dim oRs As KdoRecordset = m_oDb.OpenTable("Batch")
        oRs.AddNew()
        oRs.FieldValue("Name") = "Batch 7"
        oRs.Update()
        ' The ID is read from the first Batch row, which is the only one in this database.
        Dim nBatchID As Integer = m_oDb.OpenRecordset("SELECT * FROM Batch").FieldValueLong("BatchID")
        Dim strXml As String = Path.Combine(sm_strServer, "runtime.xml")
        Using oConverter As New DbXmlConverter()
            oConverter.ExportRuntimeToXml(m_oDb, strXml, 0, nBatchID)
        End Using
        Dim oDoc As New XmlDocument()
        oDoc.Load(strXml)
        ' The runtime export holds the batch as a Batch element under the root, keyed by its Name
        ' attribute.
        Assert.NotNull(oDoc.SelectSingleNode("/AscentCaptureRuntime/Batch[@Name='Batch 7']"))
    End Sub

    <Fact>
    Public Sub Catalog_ExportedToXml_ImportsIntoAnotherDatabase()
        ' As 003's install and 022's change password call it: the catalog and its DTD go to BatchDb/Catalog.
        Dim strXml As String = Path.Combine(Directory.CreateDirectory(Path.Combine(sm_strServer, "BatchDb", "Catalog")).FullName, "BatchCat.xml")
        Using oConverter As New AcisDbXmlConverter()
            oConverter.SimpleExportCatalogToXml()
        End Using
        Dim oDoc As New XmlDocument()
        oDoc.Load(strXml)
        Assert.NotNull(oDoc.SelectSingleNode("/AscentCaptureAdministrativeCatalog/Processes[@Name='Scan']"))

        Dim oNew As KdoDatabase = NewDatabase("catalog")
        Try
            ' One process is deleted from the target first; after the UpdateDuplicates import,
            ' both Export and Scan have exactly one row, so a missing process is added and an
            ' existing one is not doubled.
            oNew.Execute("DELETE FROM Processes WHERE ProcessID = 7", False)
            Using oConverter As New AcisDbXmlConverter()
                oConverter.TransferMode = DbXmlConverter.KfxAcTransferModes.UpdateDuplicates
                oConverter.ImportCatalogFromXml(oNew, strXml)
            End Using
            Assert.Equal(1, oNew.OpenRecordset("SELECT * FROM Processes WHERE Name = 'Export'").RowCount)
            Assert.Equal(1, oNew.OpenRecordset("SELECT * FROM Processes WHERE Name = 'Scan'").RowCount)
        Finally
            oNew.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SchemaGenerate_WritesTheDtdAndHtmlDefinitions()
        Dim strPath As String = Path.Combine(sm_strServer, "defs")
        Directory.CreateDirectory(strPath)
        Using oConverter As New DbXmlConverter()
            ' SchemaGenerate writes the AcSetup, AcDocs and BatchCat DTDs and the AcSetup HTML
            ' reference into the folder, where the checks below read them.
            oConverter.SchemaGenerate(m_oDb.Schema, strPath)
            ' The converter's own definition type (DTD) holds again for the next export.
            oConverter.ExportSetupDataDefinition(m_oDb, Path.Combine(strPath, "Next.dtd"))
        End Using
        Assert.Contains("<!ELEMENT BatchClass", File.ReadAllText(Path.Combine(strPath, "AcSetup.dtd")))
        Assert.Contains("<!ELEMENT Document", File.ReadAllText(Path.Combine(strPath, "AcDocs.dtd")))
        Assert.Contains("BatchClass", File.ReadAllText(Path.Combine(strPath, "AcSetup.htm")))
        Assert.StartsWith("<!DOCTYPE HTML", File.ReadAllText(Path.Combine(strPath, "AcSetup.htm")))
        ' The reference gives a long column as an integer and a character column as a string.
        Assert.Contains("<TD>RelVersion&nbsp</TD>" & vbCrLf & "       <TD>Integer (Long)&nbsp</TD>", File.ReadAllText(Path.Combine(strPath, "AcSetup.htm")))
        ' The HTML is matched exactly, including "&nbsp" without a semicolon, a CRLF and seven
        ' spaces of indent, so any change to the page layout fails these checks.
        Assert.Contains("<TD>ImageDir&nbsp</TD>" & vbCrLf & "       <TD>String&nbsp</TD>", File.ReadAllText(Path.Combine(strPath, "AcSetup.htm")))
        Assert.True(File.Exists(Path.Combine(strPath, "BatchCat.dtd")))
        Assert.Contains("<!ELEMENT BatchClass", File.ReadAllText(Path.Combine(strPath, "Next.dtd")))
    End Sub

    <Fact>
    Public Sub SetupDataDefinition_IsWrittenAsXmlSchema()
        Dim strFile As String = Path.Combine(sm_strServer, "setup.xsd")
        Using oConverter As New DbXmlConverter()
            ' Choosing the XML schema type makes ExportSetupDataDefinition write a schema document
            ' rather than a DTD.
            oConverter.DataDefinitionType = DbXmlConverter.KfxAcXmlDataDefType.KfxAcXmlSchema
            oConverter.ExportSetupDataDefinition(m_oDb, strFile)
        End Using
        Dim oDoc As New XmlDocument()
        oDoc.Load(strFile)
        ' local-name() matches the Schema and ElementType elements whatever namespace prefix they
        ' carry.
        Assert.NotNull(oDoc.SelectSingleNode("/*[local-name()='Schema']/*[local-name()='ElementType'][@name='BatchClass']"))
    End Sub

    <Fact>
    Public Sub RegionalConverter_ReadsTheUsersRegionalSettings()
        Dim oPrevious As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' de-DE uses "," as its decimal symbol and dd.MM.yyyy as its short date; the old culture
        ' is restored in Finally so later tests on the thread are unaffected.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim oConverter As New RegionalConverter()
            Assert.Equal(",", oConverter.DecimalSymbol)
            Assert.Equal("dd.MM.yyyy", oConverter.DateFormat)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = oPrevious
        End Try
    End Sub
    <Fact>
    Public Sub SiteProfiles_ExportedToXml_ImportIntoAnotherDatabase()
        ' The new database is made before the source holds the rows.
        Dim oNew As KdoDatabase = NewDatabase("siteprofiles")
        ' A site profile with PollingInterval 15 is added to the source only.
        m_oDb.Execute("INSERT INTO AcisCProfile (Name, Description, PollingInterval) VALUES ('Branches', 'Branch offices', 15)", False)
        Dim strXml As String = Path.Combine(sm_strServer, "siteprofiles.xml")
        Using oConverter As New AcisDbXmlConverter()
            oConverter.ExportAcisSiteProfilesToXml(m_oDb, strXml)
        End Using
        Try
            Using oConverter As New AcisDbXmlConverter()
                oConverter.TransferMode = DbXmlConverter.KfxAcTransferModes.UpdateDuplicates
                oConverter.ImportAcisSiteProfilesFromXml(oNew, strXml)
            End Using
            Dim oRs As KdoRecordset = oNew.OpenRecordset("SELECT * FROM AcisCProfile WHERE Name = 'Branches'")
            Assert.Equal(15, oRs.FieldValueLong("PollingInterval"))
            ' The target's own Default profile is still present once, so the import adds profiles
            ' rather than replacing the table.
            Assert.Equal(1, oNew.OpenRecordset("SELECT * FROM AcisCProfile WHERE Name = 'Default'").RowCount)
        Finally
            oNew.Close()
        End Try
    End Sub

    ' Two users, the first in the group Clerks (added after it) and in Everyone; returns the export file.
    Private Function ExportUserProfiles(ByVal oConverter As AcisDbXmlConverter) As String
        ' The membership in Everyone uses the fixed key 2 rather than a looked-up key, and only
        ' the first user gets a right: '4' of table type 1.
        m_oDb.Execute("INSERT INTO Profiles (IsGroup, UserID, Name, Description) VALUES (false, 'jdoe', 'John Doe', 'Clerk')", False)
        m_oDb.Execute("INSERT INTO Profiles (IsGroup, UserID, Name, Description) VALUES (true, '', 'Clerks', 'The clerks')", False)
        m_oDb.Execute("INSERT INTO Profiles (IsGroup, UserID, Name, Description) VALUES (false, 'asmith', 'Ann Smith', 'Clerk')", False)
        ' Both keys are read back by UserID and by Name after the inserts.
        Dim nUser As Integer = m_oDb.OpenRecordset("SELECT * FROM Profiles WHERE UserID = 'jdoe'").FieldValueLong("ProfilePrimaryKey")
        Dim nGroup As Integer = m_oDb.OpenRecordset("SELECT * FROM Profiles WHERE Name = 'Clerks'").FieldValueLong("ProfilePrimaryKey")
        m_oDb.Execute("INSERT INTO UserGroups (UserProfilePrimaryKey, GroupProfilePrimaryKey) VALUES (" & nUser & ", 2)", False)
        m_oDb.Execute("INSERT INTO UserGroups (UserProfilePrimaryKey, GroupProfilePrimaryKey) VALUES (" & nUser & ", " & nGroup & ")", False)
        m_oDb.Execute("INSERT INTO ProfileRights (ProfilePrimaryKey, RightID, TableType) VALUES (" & nUser & ", '4', 1)", False)
        Dim strXml As String = Path.Combine(sm_strServer, "userprofiles.xml")
        ' Exporting with the caller's converter fills its UserProfileNames and GroupProfileNames,
        ' which the tests read afterwards.
        oConverter.ExportUserProfilesToXml(m_oDb, strXml)
        Return strXml
    End Function

    <Fact>
    Public Sub UserProfiles_ExportedToXml_ImportIntoAnotherDatabase()
        ' The new database is made before the source holds the rows.
        Dim oNew As KdoDatabase = NewDatabase("userprofiles")
        Try
            Using oConverter As New AcisDbXmlConverter()
                Dim strXml As String = ExportUserProfiles(oConverter)
                ' After the export the name lists cover every profile in the source, including the
                ' Administrator and Everyone rows it already held.
                Assert.Equal({"Administrator", "jdoe", "asmith"}, oConverter.UserProfileNames)
                Assert.Equal({"Everyone", "Clerks"}, oConverter.GroupProfileNames)
                oConverter.TransferMode = DbXmlConverter.KfxAcTransferModes.UpdateDuplicates
                oConverter.ImportUserProfilesFromXml(oNew, strXml)
                ' After the import the same lists hold only the profiles added to the target;
                ' Administrator and Everyone were already there and are left out.
                Assert.Equal({"jdoe", "asmith"}, oConverter.UserProfileNames)
                Assert.Equal({"Clerks"}, oConverter.GroupProfileNames)
            End Using
            Dim oRs As KdoRecordset = oNew.OpenRecordset("SELECT * FROM Profiles WHERE UserID = 'jdoe'")
            Assert.Equal("Clerk", oRs.FieldValueString("Description"))
            Dim nNew As Integer = oRs.FieldValueLong("ProfilePrimaryKey")
            Dim nGroup As Integer = oNew.OpenRecordset("SELECT * FROM Profiles WHERE Name = 'Clerks'").FieldValueLong("ProfilePrimaryKey")
            ' Memberships come over under the user's new key: one to key 2 and one to the Clerks
            ' key as numbered in the target.
            Assert.Equal(1, oNew.OpenRecordset("SELECT * FROM UserGroups WHERE UserProfilePrimaryKey = " & nNew & " AND GroupProfilePrimaryKey = 2").RowCount)
            Assert.Equal(1, oNew.OpenRecordset("SELECT * FROM UserGroups WHERE UserProfilePrimaryKey = " & nNew & " AND GroupProfilePrimaryKey = " & nGroup).RowCount)
            Assert.Equal("4", oNew.OpenRecordset("SELECT * FROM ProfileRights WHERE ProfilePrimaryKey = " & nNew).FieldValueString("RightID"))
            ' The target held two profiles when it was copied (Administrator and Everyone, as the
            ' export lists show), plus the three imported: 2 + 3 = 5.
            Assert.Equal(5, oNew.OpenRecordset("SELECT * FROM Profiles").RowCount)
        Finally
            oNew.Close()
        End Try
    End Sub

    <Fact>
    Public Sub UserProfiles_AMembershipWhoseGroupIsMissing_IsRefusedWithWhatIsMissing()
        Dim oNew As KdoDatabase = NewDatabase("nogroup")
        Try
            Using oConverter As New AcisDbXmlConverter()
                Dim strXml As String = ExportUserProfiles(oConverter)
                ' The export names the group in GroupProfilePrimaryKey ("Clerks") rather than
                ' giving a number; swapping in Typists, which no target profile has, makes that
                ' lookup fail.
                File.WriteAllText(strXml, File.ReadAllText(strXml).Replace("GroupProfilePrimaryKey=""Clerks""", "GroupProfilePrimaryKey=""Typists"""))
                Dim oError As Exception = Assert.ThrowsAny(Of Exception)(Sub() oConverter.ImportUserProfilesFromXml(oNew, strXml))
                ' Only the start of the message is fixed, so any text after it may vary.
                Assert.StartsWith("The value Typists of GroupProfilePrimaryKey has no ProfilePrimaryKey in table Profile.", oError.Message)
            End Using
        Finally
            oNew.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Fields come as name, value pairs, e.g. ("Name", "Region", "Value", "North"); with an odd
    ''' count, the value that the last name expects at nIndex + 1 lies past the array's end.
    ''' </summary>
    Private Sub AddRow(ByVal oDb As KdoDatabase, ByVal strTable As String, ByVal ParamArray aoValues As Object())
        Dim oRs As KdoRecordset = oDb.OpenTable(strTable)
        oRs.AddNew()
        For nIndex As Integer = 0 To aoValues.Length - 1 Step 2
            oRs.FieldValue(aoValues(nIndex)) = aoValues(nIndex + 1)
        Next
        oRs.Update()
    End Sub

    <Fact>
    Public Sub TrackingStatistics_OfATransfer_ExportedToXml_ImportIntoAnotherDatabase()
        ' The new database is made before the source holds the rows.
        Dim oNew As KdoDatabase = NewDatabase("tracking")
        ' Braced GUIDs ("B" format) serve as the transfer ID and the module launch ID.
        Dim strTid As String = Guid.NewGuid().ToString("B")
        Dim strLaunch As String = Guid.NewGuid().ToString("B")
        AddRow(m_oDb, "StatsModuleLaunch", "ModuleLaunchID", strLaunch, "ModuleName", "Scan", "StationID", "ST1", "CompletedTID", strTid)
        ' A second launch from another station with no CompletedTID, so the export by transfer ID
        ' leaves it out.
        AddRow(m_oDb, "StatsModuleLaunch", "ModuleLaunchID", Guid.NewGuid().ToString("B"), "ModuleName", "Scan", "StationID", "ST2")
        AddRow(m_oDb, "StatsBatch", "ExternalBatchID", 7, "BatchName", "Monday", "TransferID", strTid)
        AddRow(m_oDb, "StatsBatchModule", "BatchModuleID", Guid.NewGuid().ToString("B"), "ExternalBatchID", 7, "ModuleLaunchID", strLaunch, "TransferID", strTid)
        Dim strML As String = Path.Combine(sm_strServer, "ml.xml")
        Dim strBatch As String = Path.Combine(sm_strServer, "batchstats.xml")
        Using oConverter As New AcisDbXmlConverter()
            ' Both exports select rows by the transfer ID, which is why only the ST1 launch comes
            ' over.
            oConverter.ExportMLTrackingToXml(strTid, m_oDb, strML)
            oConverter.ExportBatchTrackingToXml(strTid, m_oDb, strBatch)
        End Using
        Try
            Using oConverter As New AcisDbXmlConverter()
                oConverter.ImportMLTrackingFromXml(oNew, strML)
            End Using
            Using oConverter As New AcisDbXmlConverter()
                ' The 9 and "Monday" passed here are the ExternalBatchID and name that the
                ' imported StatsBatch row ends up with, in place of the exported 7, as the check
                ' below shows.
                oConverter.ImportBatchTrackingFromXml(Date.Now, 1, 2, "", 5, 0, 0, 0, 0, "", 9, "Monday", oNew, strBatch)
            End Using
            Dim oRs As KdoRecordset = oNew.OpenRecordset("SELECT * FROM StatsModuleLaunch")
            Assert.Equal(1, oRs.RowCount)
            Assert.Equal("ST1", oRs.FieldValueString("StationID"))
            Assert.Equal("Monday", oNew.OpenRecordset("SELECT * FROM StatsBatch WHERE ExternalBatchID = 9").FieldValueString("BatchName"))
            ' The module row keeps the launch ID that links it to the imported launch.
            Assert.Equal(strLaunch, oNew.OpenRecordset("SELECT * FROM StatsBatchModule").FieldValueString("ModuleLaunchID"))
        Finally
            oNew.Close()
        End Try
    End Sub
    ' A batch with a batch field and one document (of form type 1) with its index field and its page; returns the batch ID.
    Private Function AddBatch(ByVal oDb As KdoDatabase, ByVal strName As String, ByVal strValue As String) As Integer
        AddRow(oDb, "Batch", "Name", strName)
        ' The batch ID is looked up by name, so batch names must differ within one database.
        Dim nBatchID As Integer = oDb.OpenRecordset("SELECT * FROM Batch WHERE Name = '" & strName & "'").FieldValueLong("BatchID")
        AddRow(oDb, "UserField", "BatchID", nBatchID, "Name", "Region", "Value", strValue)
        ' FormDefID 1 must already exist; the caller adds that form type first.
        AddRow(oDb, "BatchDocument", "BatchID", nBatchID, "OrderNumber", 1, "FormDefID", 1)
        Dim nDocID As Integer = oDb.OpenRecordset("SELECT * FROM BatchDocument WHERE BatchID = " & nBatchID).FieldValueLong("DocID")
        ' The index field value is the batch value plus "-1" (e.g. North-1), and the page file is
        ' the value plus ".tif" (North.tif).
        AddRow(oDb, "BatchField", "BatchID", nBatchID, "DocID", nDocID, "Name", "Invoice Number", "Value", strValue & "-1")
        AddRow(oDb, "BatchPage", "BatchID", nBatchID, "DocID", nDocID, "ImageFile", strValue & ".tif")
        Return nBatchID
    End Function

    <Fact>
    Public Sub RuntimeData_OfTwoBatches_ExportedToXml_ImportIntoTheirBatchesOfANewDatabase()
        ' Both databases hold the batch class with its form type; the new one is made before the source holds the batches.
        AddBatchClass(m_oDb, "Invoices")
        ' The form type takes ID 1 and the DocDefID of the first DocumentDef, the one
        ' AddBatchClass made; both come before NewDatabase, so the copy holds them too.
        AddRow(m_oDb, "FormDef", "FormDefID", 1, "DocDefID", m_oDb.OpenRecordset("SELECT * FROM DocumentDef").FieldValueLong("DocDefID"), "Name", "Invoice")
        Dim oNew As KdoDatabase = NewDatabase("runtime")
        ' Both batches are added after the copy, so the target starts with none.
        Dim anBatches As Integer() = {AddBatch(m_oDb, "Monday", "North"), AddBatch(m_oDb, "Tuesday", "South")}
        Try
            For Each nBatchID As Integer In anBatches
                Dim strXml As String = Path.Combine(sm_strServer, "batch" & nBatchID & ".xml")
                Using oConverter As New DbXmlConverter()
                    oConverter.ExportRuntimeToXml(m_oDb, strXml, 0, nBatchID)
                End Using
                Dim oDoc As New XmlDocument()
                oDoc.Load(strXml)
                ' Each batch's file carries only its own single index field, not the other
                ' batch's.
                Assert.Equal(1, oDoc.SelectNodes("/AscentCaptureRuntime/Batch/Documents/Document/IndexFields/IndexField").Count)
                Using oConverter As New DbXmlConverter()
                    ' Each file is imported into the batch of the same ID, one batch at a time.
                    oConverter.ImportRuntimeFromXml(oNew, strXml, 0, nBatchID)
                End Using
            Next
            For Each strName As String In New String() {"Monday", "Tuesday"}
                Dim oRs As KdoRecordset = oNew.OpenRecordset("SELECT * FROM Batch WHERE Name = '" & strName & "'")
                Assert.Equal(1, oRs.RowCount)
                Dim nBatchID As Integer = oRs.FieldValueLong("BatchID")
                ' Monday carries North, so its checks expect North, North-1 and North.tif; Tuesday
                ' expects the same with South.
                Dim strValue As String = If(strName = "Monday", "North", "South")
                oRs = oNew.OpenRecordset("SELECT * FROM UserField WHERE BatchID = " & nBatchID)
                Assert.Equal(1, oRs.RowCount)
                Assert.Equal(strValue, oRs.FieldValueString("Value"))
                Dim nDocID As Integer = oNew.OpenRecordset("SELECT * FROM BatchDocument WHERE BatchID = " & nBatchID).FieldValueLong("DocID")
                Assert.Equal(strValue & "-1", oNew.OpenRecordset("SELECT * FROM BatchField WHERE DocID = " & nDocID).FieldValueString("Value"))
                Assert.Equal(strValue & ".tif", oNew.OpenRecordset("SELECT * FROM BatchPage WHERE DocID = " & nDocID).FieldValueString("ImageFile"))
            Next
        Finally
            oNew.Close()
        End Try
    End Sub

    ' A universal-format setup import gives a number of a suggested value the user's decimal symbol.
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub SetupImport_InUniversalFormat_GivesSuggestedNumbersTheLocalDecimalSymbol(ByVal bFromXml As Boolean)
        Dim oNew As KdoDatabase = NewDatabase("universal")
        ' A FieldDef of Type 2 named Amount gets a MenuItem whose text is "1.5", written with a
        ' period.
        AddRow(m_oDb, "FieldDef", "Name", "Amount", "Type", 2)
        AddRow(m_oDb, "MenuItem", "FieldDefID", m_oDb.OpenRecordset("SELECT * FROM FieldDef WHERE Name = 'Amount'").FieldValueLong("FieldDefID"), "Text", "1.5")
        Dim strXml As String = Path.Combine(sm_strServer, "universal.xml")
        Using oConverter As New DbXmlConverter()
            ' The export runs before the culture change, so the file keeps "1.5".
            oConverter.ExportSetupToXml(m_oDb, strXml, 0, 0)
        End Using
        Dim oPrevious As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Using oConverter As New DbXmlConverter()
                oConverter.UseUniversalFormat = True
                ' The same conversion is expected both from the XML file and straight from the
                ' source database.
                If bFromXml Then oConverter.ImportSetupFromXml(oNew, strXml, 0) Else oConverter.ImportSetupFromDb(m_oDb, oNew, 0)
            End Using
            Dim nFieldDefID As Integer = oNew.OpenRecordset("SELECT * FROM FieldDef WHERE Name = 'Amount'").FieldValueLong("FieldDefID")
            ' Under de-DE the suggested value "1.5" is stored as "1,5".
            Assert.Equal("1,5", oNew.OpenRecordset("SELECT * FROM MenuItem WHERE FieldDefID = " & nFieldDefID).FieldValueString("Text"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = oPrevious
            oNew.Close()
        End Try
    End Sub

    ' Cleaning a database pair copies the batch class and the batch and closes both databases, so neither stays in use.
    <Fact>
    Public Sub CleanDatabasePair_CopiesTheBatchClassAndClosesBothDatabases()
        Dim strDb As String = Path.Combine(sm_strServer, "Database", "ACSystem.xml")
        Dim strDest As String = Path.Combine(sm_strServer, "clean-dest.xml")
        ' The destination is copied before the batch class and batch exist; the source copy below
        ' is taken after them, so only it holds them.
        File.Copy(strDb, strDest)
        AddBatchClass(m_oDb, "Orders")
        AddRow(m_oDb, "FormDef", "FormDefID", 1, "DocDefID", m_oDb.OpenRecordset("SELECT * FROM DocumentDef").FieldValueLong("DocDefID"), "Name", "Invoice")
        Dim nBatchID As Integer = AddBatch(m_oDb, "Monday", "North")
        Dim strSrc As String = Path.Combine(sm_strServer, "clean-src.xml")
        File.Copy(strDb, strSrc)
        Using oConverter As New DbXmlConverter()
            ' Cleaning copies from the source file into the destination for batch nBatchID.
            oConverter.CleanDAODatabase(strSrc, strDest, 0, nBatchID)
        End Using
        For Each strFile As String In New String() {strSrc, strDest}
            ' Each database file has a companion file with ".users" appended; ReadAllLines throws
            ' if it is missing, and no line of it may equal this process's ID, which shows that
            ' both files were released.
            Assert.DoesNotContain(Process.GetCurrentProcess().Id.ToString(), File.ReadAllLines(strFile & ".users"))
        Next
        Dim oDest As New KdoDatabase()
        oDest.OpenXmlFile(strDest)
        Try
            Assert.Equal("Orders", oDest.OpenRecordset("SELECT * FROM BatchDef").FieldValueString("Name"))
            ' The destination, reopened from its file, now holds the Orders class and the Monday
            ' batch's field value North.
            Assert.Equal("North", oDest.OpenRecordset("SELECT * FROM UserField").FieldValueString("Value"))
        Finally
            oDest.Close()
        End Try
    End Sub

End Class
