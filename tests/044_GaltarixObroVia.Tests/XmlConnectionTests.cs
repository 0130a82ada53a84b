/*
 * Exercises the XML database engine through its Connection. Each test builds a DataSet file with
 * its schema in a private temporary folder, opens it, and drives it with SQL text: Execute for
 * changes and GetDataReader for queries. Close writes changes back to the file, as the reopening
 * checks confirm. The tests cover the accepted grammar and what it refuses, conditions,
 * subselects, joins, transactions, and the helpers that export selected rows to XML and import
 * them into another database.
 */
using System;
using System.Data;
using System.IO;
using Galtarix.IKfxDb;
using Galtarix.IObroVia;
using Galtarix.ObroVia;
using Galtarix.ObroVia.Dbms.Xml;
using Xunit;

public class XmlConnectionTests : IDisposable
{
    /// <summary>
    /// xUnit makes a new instance for each test, so every test gets its own folder, which Dispose
    /// deletes.
    /// </summary>
    readonly string m_strFolder = Path.Combine(Path.GetTempPath(), "obrovia-" + Guid.NewGuid().ToString("N"));

    public XmlConnectionTests() { Directory.CreateDirectory(m_strFolder); }
    public void Dispose() { Directory.Delete(m_strFolder, true); }

    // A database file: DataSet XML with its schema, one table keyed on ID.
    string CreateDatabase(string strName, params object[][] rows)
    {
        var oDataSet = new DataSet("BatchRuntime");
        var oTable = oDataSet.Tables.Add("Users");
        oTable.Columns.Add("ID", typeof(int));
        oTable.Columns.Add("Name", typeof(string));
        oTable.Columns.Add("Active", typeof(bool));
        oTable.PrimaryKey = new[] { oTable.Columns["ID"] };
        oTable.Columns["ID"].AutoIncrement = true;
        foreach (var row in rows) oTable.Rows.Add(row);
        // Rights has no primary key, so one user may hold several modules.
        var oRights = oDataSet.Tables.Add("Rights");
        oRights.Columns.Add("UserID", typeof(int));
        oRights.Columns.Add("Module", typeof(string));
        string strFile = Path.Combine(m_strFolder, strName);
        // Writing with the schema keeps the column types, the ID key and its auto number in the
        // file, so an opened database knows them.
        oDataSet.WriteXml(strFile, XmlWriteMode.WriteSchema);
        return strFile;
    }

    /// <summary>
    /// Reads the first field of each row from the reader's current position to the end, adding a
    /// semicolon after each, then closes the reader; with no rows it returns an empty string.
    /// </summary>
    static string Names(IDorvolinDataReader oReader)
    {
        string s = "";
        for (; !oReader.IsEOF(); oReader.MoveNextRow()) s += oReader.GetFieldValue(0) + ";";
        oReader.CloseReader();
        return s;
    }

    [Fact]
    public void InsertUpdateDeleteSelect_AreSavedByCloseAndKeepTheirCase()
    {
        string strFile = CreateDatabase("db.xml", new object[] { 1, "Admin", true });
        var oConnection = new Connection(strFile, null);
        // A doubled quote stands for one quote inside a literal, and both 0 and TRUE are accepted
        // for the bool column.
        oConnection.Execute("INSERT INTO Users (ID, Name, Active) VALUES (2, 'O''Neil', 0)", false);
        oConnection.Execute("INSERT INTO Users VALUES (3, 'Zoe', TRUE);", false);
        oConnection.Execute("UPDATE Users SET Name = 'Root', Active = 0 WHERE ID = 1", false);
        oConnection.Execute("DELETE FROM Users WHERE ID = 3", false);
        // a column with an auto number may be left out
        oConnection.Execute("INSERT INTO Users (Name, Active) VALUES ('Zed', 1)", false);
        // IDs 1 to 3 were used and 3 was deleted, yet the auto number gives 4, so a deleted number
        // is not reused.
        Assert.Equal("Zed;", Names(oConnection.GetDataReader("SELECT Name FROM Users WHERE ID = 4")));
        // The update made row 1 inactive and row 2 was inserted inactive, so both match, in ID
        // order.
        Assert.Equal("Root;O'Neil;", Names(oConnection.GetDataReader("SELECT Name FROM Users WHERE Active = false ORDER BY ID")));
        // The names are O'Neil, Root and Zed, so TOP 1 keeps O'Neil.
        Assert.Equal("O'Neil;", Names(oConnection.GetDataReader("SELECT TOP 1 Name FROM Users ORDER BY Name")));
        // a doubled quote right before the closing quote, as a value that ends in a quote is stored
        oConnection.Execute("INSERT INTO Users (ID, Name, Active) VALUES (5, 'in ''triage''', 1)", false);
        oConnection.Execute("INSERT INTO Users (ID, Name, Active) VALUES (6, '''', 1)", false);
        // 'in ''triage''' reads as in 'triage', and '''' as a single quote, because a literal ends
        // at the first quote that is not doubled.
        Assert.Equal("in 'triage';';", Names(oConnection.GetDataReader("SELECT Name FROM Users WHERE ID > 4 ORDER BY ID")));
        oConnection.Close();

        var oReopened = new Connection(strFile, null);
        var oReader = oReopened.GetDataReader("SELECT * FROM Users WHERE ID = 2");
        // SELECT * returns all three columns, and the bool Active column reports the bit type.
        Assert.Equal(3, oReader.GetFieldCount());
        Assert.Equal("O'Neil", oReader.GetFieldValue(1));
        Assert.Equal(KfxDbDataTypeEnum.KfxDataBit, oReader.GetFieldDataType(2));
        // a row written by a Close and deleted after it, as an admin semaphore is taken and relinquished
        oReopened.Execute("INSERT INTO Users VALUES (9, 'Lock', 1)", false);
        oReopened.Close();
        // The connection is used again after Close, and a second Close saves the deletion, so the
        // fresh connection below finds no row 9.
        oReopened.Execute("DELETE FROM Users WHERE ID = 9", false);
        oReopened.Close();
        Assert.Equal("", Names(new Connection(strFile, null).GetDataReader("SELECT Name FROM Users WHERE ID = 9")));
    }

    [Fact]
    public void StatementsOutsideTheEngineGrammarAreRefused()
    {
        var oConnection = new Connection(CreateDatabase("db.xml", new object[] { 1, "Admin", true }), null);
        var oSyntax = Assert.Throws<ObroViaException>(() => oConnection.Execute("UPDATE Users Name = 'x'", false));
        // The mask keeps the low 16 bits of ErrorCode, which hold the cause compared here.
        Assert.Equal((int)ObroViaErrorEnum.ERR_KDB_PARSE_ERROR, oSyntax.ErrorCode & 0xffff);
        // every column of the table must be given, one value each
        var oCount = Assert.Throws<ObroViaException>(() => oConnection.Execute("INSERT INTO Users (ID, Name) VALUES (2, 'x', 1)", false));
        // Three values for two named columns is a data access error, not a parse error.
        Assert.Equal((int)ObroViaErrorEnum.ERR_KDB_DATA_ACCESS, oCount.ErrorCode & 0xffff);
        // Leaving out Active fails even when the counts match, unlike leaving out the
        // auto-numbered ID earlier.
        Assert.Throws<ObroViaException>(() => oConnection.Execute("INSERT INTO Users (ID, Name) VALUES (2, 'x')", false));
        Assert.Throws<ObroViaException>(() => oConnection.GetDataReader("DELETE FROM Users"));
        Assert.Throws<ObroViaException>(() => oConnection.Execute("SELECT * FROM Users", false));
    }

    [Fact]
    public void Select_CountsRowsAndReadsConditionsAndSubSelects()
    {
        var oConnection = new Connection(CreateDatabase("db.xml",
            new object[] { 1, "Admin", true }, new object[] { 2, "", false }, new object[] { 3, null, true }), null);
        // as a custom module counts the pages of a batch
        var oReader = oConnection.GetDataReader("SELECT COUNT(*) FROM Users WHERE ID>=1 AND (Name='' OR name IS NULL)");
        Assert.Equal(2, oReader.GetFieldValue(0));
        // ID<>2 keeps rows 1 and 3, and row 3's null name fails LEN>0, which leaves 1; the alias
        // names the column.
        oReader = oConnection.GetDataReader("SELECT COUNT(*) AS Total FROM Users WHERE ID<>2 AND LEN(Name)>0");
        Assert.Equal("Total", oReader.GetFieldName(0));
        Assert.Equal(1, oReader.GetFieldValue(0));
        // as the profiles procedures read one table through another
        Assert.Equal("1;3;", Names(oConnection.GetDataReader("SELECT ID AS UserKey FROM Users WHERE ID IN (SELECT ID FROM Users WHERE Active = true) ORDER BY ID")));
        Assert.Equal("2;", Names(oConnection.GetDataReader("SELECT ID FROM Users WHERE ID NOT IN (SELECT ID FROM Users WHERE Active = true)")));
        // The parenthesis and the doubled quote inside the literal must not end the subselect
        // early; no name matches, so nothing is returned.
        Assert.Equal("", Names(oConnection.GetDataReader("SELECT ID FROM Users WHERE ID IN (SELECT ID FROM Users WHERE Name = 'no (such'' one)')")));
    }

    [Fact]
    public void Select_JoinsTablesOnEqualColumns()
    {
        var oConnection = new Connection(CreateDatabase("db.xml",
            new object[] { 1, "Admin", true }, new object[] { 2, "Op", true }, new object[] { 3, "Guest", false }), null);
        // Rights now pairs user 1 with Scan and Export, user 2 with Scan and user 3 with Verify.
        oConnection.Execute("INSERT INTO Rights VALUES (1, 'Scan')", false);
        oConnection.Execute("INSERT INTO Rights VALUES (1, 'Export')", false);
        oConnection.Execute("INSERT INTO Rights VALUES (2, 'Scan')", false);
        oConnection.Execute("INSERT INTO Rights VALUES (3, 'Verify')", false);
        // as a custom module finds the index fields that a batch's documents lack
        var oReader = oConnection.GetDataReader("SELECT Rights.Module, Users.Name FROM ((Users INNER JOIN Rights ON Users.ID = Rights.UserID)) " +
            "WHERE Users.Active = true AND Rights.Module NOT IN (SELECT Module FROM Rights INNER JOIN Users ON Rights.UserID = Users.ID WHERE Users.Name = 'Op')");
        // Joining the active users gives Scan/Admin, Export/Admin and Scan/Op, and Op's only
        // module is Scan, so NOT IN leaves Export/Admin; a qualified column is named without its
        // table.
        Assert.Equal("Name", oReader.GetFieldName(1));
        Assert.Equal("Admin", oReader.GetFieldValue(1));
        // Names starts at the row already read, so it still returns Export.
        Assert.Equal("Export;", Names(oReader));
        // The comma form joins through the equality in WHERE; Scan belongs to users 1 and 2.
        Assert.Equal("Admin;Op;", Names(oConnection.GetDataReader("SELECT Users.Name FROM Users, Rights WHERE Users.ID = Rights.UserID AND Rights.Module = 'Scan'")));
    }

    [Fact]
    public void UpdateAndDelete_WithAConditionOtherThanTheKey_ActOnTheRowsItSelects()
    {
        var oConnection = new Connection(CreateDatabase("db.xml",
            new object[] { 1, "Admin", true }, new object[] { 2, "Op", false }, new object[] { 3, "Guest", false }), null);
        // Only row 3 is inactive with an ID above 2; the words in and order inside the literal are
        // not read as keywords.
        oConnection.Execute("UPDATE Users SET Name = 'Off in order' WHERE Active = false AND ID > 2", false);
        oConnection.Execute("DELETE FROM Users WHERE ID IN (SELECT ID FROM Users WHERE Name = 'Op')", false);
        Assert.Equal("Admin;Off in order;", Names(oConnection.GetDataReader("SELECT Name FROM Users ORDER BY ID")));
        oConnection.Execute("DELETE FROM Users WHERE Active = true", false);
        Assert.Equal("Off in order;", Names(oConnection.GetDataReader("SELECT Name FROM Users ORDER BY ID")));
    }

    [Fact]
    public void Rollback_UndoesHeldAndFlushedStatements_CommitKeepsThem()
    {
        var oConnection = new Connection(CreateDatabase("db.xml", new object[] { 1, "Admin", true }), null);

        oConnection.BeginTransaction();
        Assert.True(oConnection.IsInTransaction());
        oConnection.Execute("INSERT INTO Users VALUES (2, 'Held', 1)", false);
        // a read flushes what is held, so it sees the insert
        Assert.Equal("Admin;Held;", Names(oConnection.GetDataReader("SELECT Name FROM Users ORDER BY ID")));
        oConnection.Execute("UPDATE Users SET Name = 'Changed' WHERE ID = 1", false);
        // Rollback drops both the insert that the read flushed and the held update, and it ends
        // the transaction.
        oConnection.RollbackTransaction();
        Assert.False(oConnection.IsInTransaction());
        Assert.Equal("Admin;", Names(oConnection.GetDataReader("SELECT Name FROM Users ORDER BY ID")));

        oConnection.BeginTransaction();
        oConnection.Execute("INSERT INTO Users VALUES (2, 'Kept', 1)", false);
        oConnection.CommitTransaction();
        Assert.Equal("Admin;Kept;", Names(oConnection.GetDataReader("SELECT Name FROM Users ORDER BY ID")));
        Assert.Throws<ObroViaException>(() => oConnection.CommitTransaction());
    }

    [Fact]
    public void ExportXml_ThenImportXml_CopiesTheSelectedRowsIntoAnotherDatabase()
    {
        var oSource = new Connection(CreateDatabase("source.xml", new object[] { 1, "Admin", true }, new object[] { 2, "Op", false }), null);
        var oTables = new KfxExportTables();
        // The export takes all three columns of Users but only rows meeting ID = 2, so only Op
        // leaves the source.
        oTables.AddTable("Users", "ID,Name,Active");
        oTables.AddWhereCondition("ID = 2");
        string strExport = Path.Combine(m_strFolder, "export.xml");
        KfxImportExportXml.ExportXml(oSource, strExport, "Export", oTables, null);

        var oTarget = new Connection(CreateDatabase("target.xml", new object[] { 1, "Other", true }), null);
        // The import adds Op with ID 2 beside the target's own row 1.
        KfxImportExportXml.ImportXml(oTarget, strExport, false, null, null);
        Assert.Equal("Other;Op;", Names(oTarget.GetDataReader("SELECT Name FROM Users ORDER BY ID")));

        // a failing statement is raised as the import error, and the import is rolled back
        var oFailure = Assert.Throws<KfxDbException>(() => KfxImportExportXml.ImportXml(oTarget, strExport, false, null, null));
        // Repeating the import fails because the row with ID 2 is already present; the failure
        // arrives as the import error, and no transaction is left open.
        Assert.Equal((int)KfxDbErrors.KFXDB_E_CANNOT_IMPORT_XML, oFailure.ErrorCode & 0xffff);
        Assert.False(oTarget.IsInTransaction());
    }

    [Fact]
    public void ImportXml_OverwritesEachRowOfATwoColumnKey_AndExportXmlTakesTwoConditionsAndAnEmptyDate()
    {
        var oTarget = new Connection(CreateDatabase("target.xml"), null);
        oTarget.Execute("INSERT INTO Rights VALUES (1, 'Scan')", false);
        oTarget.Execute("INSERT INTO Rights VALUES (1, 'Export')", false);
        oTarget.Execute("INSERT INTO Rights VALUES (2, 'Scan')", false);
        var oImport = new DataSet("Import");
        var oRights = oImport.Tables.Add("Rights");
        oRights.Columns.Add("UserID", typeof(int));
        oRights.Columns.Add("Module", typeof(string));
        // Only the import file keys Rights on both columns; the target's Rights has no key.
        oRights.PrimaryKey = new[] { oRights.Columns["UserID"], oRights.Columns["Module"] };
        oRights.Rows.Add(1, "Scan");
        oRights.Rows.Add(1, "Export");
        string strImport = Path.Combine(m_strFolder, "import.xml");
        oImport.WriteXml(strImport, XmlWriteMode.WriteSchema);
        // With true, the import overwrites by that key: both imported pairs already exist in the
        // target, so the three rows stay three and 2/Scan is untouched.
        KfxImportExportXml.ImportXml(oTarget, strImport, true, null, null);
        Assert.Equal("Export;Scan;Scan;", Names(oTarget.GetDataReader("SELECT Module FROM Rights ORDER BY Module")));

        var oSource = new DataSet("BatchRuntime");
        var oBatches = oSource.Tables.Add("Batches");
        oBatches.Columns.Add("ID", typeof(int));
        oBatches.Columns.Add("Closed", typeof(DateTime));
        oBatches.Rows.Add(1, new DateTime(2024, 5, 1));
        oBatches.Rows.Add(2, DBNull.Value);
        oBatches.Rows.Add(3, DBNull.Value);
        string strSource = Path.Combine(m_strFolder, "source.xml");
        oSource.WriteXml(strSource, XmlWriteMode.WriteSchema);
        var oTables = new KfxExportTables();
        oTables.AddTable("Batches", "ID,Closed");
        oTables.AddWhereCondition("Closed IS NULL");
        // Both conditions must hold: Closed IS NULL picks rows 2 and 3 and ID < 3 picks rows 1 and
        // 2, so only row 2 is exported, with its empty date read back as DBNull.
        oTables.AddWhereCondition("ID < 3");
        string strExport = Path.Combine(m_strFolder, "export.xml");
        KfxImportExportXml.ExportXml(new Connection(strSource, null), strExport, "Export", oTables, null);
        var oExported = new DataSet();
        oExported.ReadXml(strExport, XmlReadMode.ReadSchema);
        Assert.Equal(1, oExported.Tables["Batches"].Rows.Count);
        Assert.Equal(DBNull.Value, oExported.Tables["Batches"].Rows[0]["Closed"]);
    }
}
