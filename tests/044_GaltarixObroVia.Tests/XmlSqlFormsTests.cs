/*
 * Creates a small XML database of two keyed tables in a temporary folder and runs SQL strings
 * against it through Connection, checking the rows each reader yields and the row counts Execute
 * returns. The constructor writes a DataSet with its inline schema to db.xml and opens the
 * connection on it. Since xUnit builds a new instance for each test, every test starts from the
 * same four BatchFilter and two StatsAuditKey rows, in a folder of its own that Dispose deletes.
 * Rows turns a whole result into one string, so each query is checked in a single assertion. Tests
 * that change data then read back what their earlier statements left.
 */
using System;
using System.Data;
using System.IO;
using Galtarix.IObroVia;
using Galtarix.ObroVia;
using Galtarix.ObroVia.Dbms.Xml;
using Xunit;

// The SQL forms that the database utility, the upgraders and the copy tool send to the XML engine,
// run as the IKdoLib stand-in runs them: Execute and GetDataReader of the connection.
public class XmlSqlFormsTests : IDisposable
{
    /// <summary>
    /// The GUID in "N" form is 32 hex digits without hyphens, so no two instances share a folder,
    /// whether they run in parallel or one after another.
    /// </summary>
    readonly string m_strFolder = Path.Combine(Path.GetTempPath(), "obrovia-" + Guid.NewGuid().ToString("N"));
    readonly Connection m_oConnection;

    public XmlSqlFormsTests()
    {
        // The folder must exist before WriteXml can create db.xml inside it.
        Directory.CreateDirectory(m_strFolder);
        var oDataSet = new DataSet("Suite");
        var oFilter = oDataSet.Tables.Add("BatchFilter");
        oFilter.Columns.Add("FilterID", typeof(int));
        oFilter.Columns.Add("UserID", typeof(string));
        oFilter.Columns.Add("UserProfile", typeof(string));
        oFilter.Columns.Add("ProcessID", typeof(int));
        // The primary keys go into the file's schema. They are what make a second row with key 1
        // fail, both in the transaction check and on the reopened connection.
        oFilter.PrimaryKey = new[] { oFilter.Columns["FilterID"] };
        // UserProfile is null in all four rows, so COUNT(UserProfile) counts 0 and the rows copied
        // with the star show an empty third field.
        oFilter.Rows.Add(1, "admin", null, 20000);
        // Rows 2 and 3 share one GUID-shaped UserID and differ only in ProcessID, which the
        // DISTINCT and LIKE checks depend on.
        oFilter.Rows.Add(2, "0f8fad5b-d9cb-469f-a165-70867728950e", null, 20000);
        oFilter.Rows.Add(3, "0f8fad5b-d9cb-469f-a165-70867728950e", null, 100);
        oFilter.Rows.Add(4, "operator", null, 20000);
        var oKeys = oDataSet.Tables.Add("StatsAuditKey");
        oKeys.Columns.Add("AuditKeyID", typeof(int));
        oKeys.Columns.Add("AuditText", typeof(string));
        oKeys.PrimaryKey = new[] { oKeys.Columns["AuditKeyID"] };
        oKeys.Rows.Add(1, "successful logon");
        oKeys.Rows.Add(2, "failed logon");
        string strFile = Path.Combine(m_strFolder, "db.xml");
        // WriteSchema writes the inline schema ahead of the data, so the column types and keys
        // travel in the file together with the rows.
        oDataSet.WriteXml(strFile, XmlWriteMode.WriteSchema);
        m_oConnection = new Connection(strFile, null);
    }

    public void Dispose() { Directory.Delete(m_strFolder, true); }

    /// <summary>
    /// Reads every row of a query into one string and closes the reader afterwards. Fields are
    /// joined by ',' and each row ends in ';', e.g. "20000,2;20000,1;". An empty result gives "".
    /// </summary>
    string Rows(string strSQL)
    {
        var oReader = m_oConnection.GetDataReader(strSQL);
        string s = "";
        for (; !oReader.IsEOF(); oReader.MoveNextRow())
        {
            // Convert.ToString yields an empty string for null and DBNull, so an empty column
            // shows as nothing between separators, e.g. "2,;" for a key without a matching audit
            // text.
            for (int i = 0; i < oReader.GetFieldCount(); i++)
                s += (i > 0 ? "," : "") + Convert.ToString(oReader.GetFieldValue(i));
            s += ";";
        }
        oReader.CloseReader();
        return s;
    }

    [Fact]
    public void Select_DistinctAggregatesAndSeveralSortColumns()
    {
        // as the database utility reads the version, and the upgraders the profiles in use
        Assert.Equal("20000;100;", Rows("SELECT DISTINCT ProcessID FROM BatchFilter"));
        // AND binds tighter than OR. Row 3 passes the first part (3 > 1 and 100 <> 20000) and row
        // 4 the second, while rows 1 and 2 fail both, so DISTINCT leaves those two pairs in table
        // order.
        Assert.Equal("0f8fad5b-d9cb-469f-a165-70867728950e,100;operator,20000;",
            Rows("SELECT DISTINCT UserID, ProcessID FROM BatchFilter WHERE FilterID > 1 AND ProcessID <> 20000 OR UserID = 'operator'"));
        // as the utility finds the next auto number, and the copy tool the last page
        Assert.Equal("4;", Rows("SELECT MAX(FilterID) FROM BatchFilter"));
        // Only rows 1, 2 and 4 have a ProcessID above 100. That gives MAX 20000, MIN FilterID 1, a
        // COUNT of 0 over the all-null UserProfile and COUNT(*) 3. The AS aliases, written in
        // either case, become the field names, and a qualified column works inside MAX.
        var oReader = m_oConnection.GetDataReader("SELECT Max(BatchFilter.ProcessID) AS Highest, MIN(FilterID), COUNT(UserProfile), Count(*) As RecCount FROM BatchFilter WHERE ProcessID > 100");
        Assert.Equal("Highest", oReader.GetFieldName(0));
        Assert.Equal("RecCount", oReader.GetFieldName(3));
        Assert.Equal(new object[] { 20000, 1, 0, 3 }, new[] { oReader.GetFieldValue(0), oReader.GetFieldValue(1), oReader.GetFieldValue(2), oReader.GetFieldValue(3) });
        // No row has ProcessID 1, and an aggregate over no rows yields DBNull rather than zero or
        // an empty reader.
        Assert.Equal(DBNull.Value, m_oConnection.GetDataReader("SELECT MAX(FilterID) FROM BatchFilter WHERE ProcessID = 1").GetFieldValue(0));
        // the columns stand as the select list names them
        Assert.Equal("20000,2;20000,1;20000,4;100,3;",
            Rows("SELECT ProcessID, FilterID FROM BatchFilter Order By BatchFilter.ProcessID DESC, UserID ASC"));
        // A constant in the select list becomes a column of its own, 0 in each row, and ORDER BY
        // can sort by AuditKeyID even though it is not selected.
        Assert.Equal("0,successful logon;0,failed logon;", Rows("SELECT 0 as ReadOnly, AuditText FROM StatsAuditKey ORDER BY AuditKeyID"));
        // as the copy tool exports the users: all columns of one table, one of them taken from another
        Assert.Equal("2,failed logon,,20000;1,successful logon,,20000;",
            Rows("SELECT DISTINCT BatchFilter.*, StatsAuditKey.AuditText AS UserID FROM BatchFilter JOIN StatsAuditKey ON BatchFilter.FilterID = StatsAuditKey.AuditKeyID ORDER BY FilterID DESC"));
        // In the join above, the alias UserID takes the place of BatchFilter's own UserID inside
        // the star, so each row keeps four fields, and only keys 1 and 2 find an audit key.
        // Deleting key 2 here leaves key 1 as the only match for the outer join below.
        m_oConnection.Execute("DELETE FROM StatsAuditKey WHERE AuditKeyID = 2", false);
        // LEFT OUTER JOIN keeps every BatchFilter row, and rows 2 to 4, which have no
        // StatsAuditKey row now, read an empty AuditText.
        Assert.Equal("1,successful logon;2,;3,;4,;",
            Rows("SELECT BatchFilter.FilterID, StatsAuditKey.AuditText FROM BatchFilter LEFT OUTER JOIN StatsAuditKey ON BatchFilter.FilterID = StatsAuditKey.AuditKeyID ORDER BY FilterID"));
        // an unqualified column of the joined tables, as the 9.0 upgrader reads its profiles
        Assert.Equal("1,0,successful logon;", Rows("SELECT BatchFilter.FilterID, 0 as ReadOnly, AuditText FROM BatchFilter, StatsAuditKey " +
            "WHERE BatchFilter.FilterID = StatsAuditKey.AuditKeyID AND AuditText LIKE 'succ%' AND ProcessID > 100"));
    }

    [Fact]
    public void Select_ComparesAStringColumnWithANumberAsTheDbms_AndKeepsTheAliasesOfSameNamedJoinedColumns()
    {
        // BatchDefID is a string column, yet the queries below compare it with bare numbers.
        m_oConnection.Execute("CREATE TABLE BatchDef (BatchDefID NVARCHAR(10) NOT NULL, Name NVARCHAR(40), CONSTRAINT PK_BatchDef PRIMARY KEY (BatchDefID))", false);
        m_oConnection.Execute("CREATE TABLE DocumentDef (BatchDefID NVARCHAR(10), Name NVARCHAR(40))", false);
        foreach (string strID in new[] { "1", "2", "5", "9", "10", "16", "17" })
            m_oConnection.Execute("INSERT INTO BatchDef VALUES ('" + strID + "', 'Class " + strID + "')", false);
        m_oConnection.Execute("INSERT INTO DocumentDef VALUES ('17', 'Invoice')", false);
        m_oConnection.Execute("INSERT INTO DocumentDef VALUES ('9', 'Order')", false);
        // as 051's rights upgrader looks for a right before it adds it
        Assert.Equal("17,Class 17;", Rows("SELECT * FROM BatchDef WHERE BatchDefID = 17"));
        // The comparison is numeric: '17' equals 17, and of the seven IDs only '10', '16' and '17'
        // are above 9, so three rows change. Compared as text, '10' and '16' would fall below '9'.
        Assert.Equal(3, m_oConnection.Execute("UPDATE BatchDef SET Name = 'Done' WHERE BatchDefID > 9", false));
        // Both tables have a Name column, and each keeps its own alias. ID 9 was not updated and
        // keeps 'Class 9', ID 17 reads 'Done', and DName DESC puts 'Order' before 'Invoice'.
        Assert.Equal("Class 9,Order;Done,Invoice;", Rows("SELECT BatchDef.Name AS BName, DocumentDef.Name AS DName FROM BatchDef " +
            "JOIN DocumentDef ON BatchDef.BatchDefID = DocumentDef.BatchDefID ORDER BY DName DESC"));
    }

    [Fact]
    public void UpdateDeleteInsert_TakeColumnsSubSelectsAndNamedLiterals_AndCountTheirRows()
    {
        // the 11.2 upgrader: a column takes another column's value
        Assert.Equal(4, m_oConnection.Execute("UPDATE BatchFilter SET UserProfile=UserID", false));
        // With no WHERE, all four rows count, and row 1 now holds its own UserID.
        Assert.Equal("admin;", Rows("SELECT UserProfile FROM BatchFilter WHERE FilterID = 1"));
        // qualified columns and a sub-select of the row
        Assert.Equal(1, m_oConnection.Execute("UPDATE BatchFilter SET BatchFilter.UserProfile = " +
            "(SELECT TOP 1 StatsAuditKey.AuditText FROM StatsAuditKey WHERE BatchFilter.FilterID = StatsAuditKey.AuditKeyID) WHERE BatchFilter.FilterID = 2", false));
        // The correlated sub-select pairs row 2 with audit key 2, TOP 1 keeps it to a single
        // value, and the outer WHERE limits the update to one row.
        Assert.Equal("failed logon;", Rows("SELECT UserProfile FROM BatchFilter WHERE FilterID = 2"));
        // an expression of the row's columns, as a counter is moved on
        Assert.Equal(2, m_oConnection.Execute("UPDATE BatchFilter SET ProcessID = BatchFilter.ProcessID + FilterID, UserProfile = 'n(' + UserID + ')' WHERE FilterID > 2", false));
        Assert.Equal("20004,n(operator);", Rows("SELECT ProcessID, UserProfile FROM BatchFilter WHERE FilterID = 4"));
        // the 11.0 upgraders: a national literal, the _ wildcard, a negative number
        Assert.Equal(1, m_oConnection.Execute("DELETE FROM BatchFilter WHERE UserID LIKE N'________-____-____-____-____________' AND ProcessID > 15000", false));
        // The minus sign is read as part of the number, giving key -1.
        Assert.Equal(1, m_oConnection.Execute("INSERT INTO StatsAuditKey(AuditKeyID, AuditText) VALUES(-1, 'Not set')", false));
        // INSERT ... SELECT
        Assert.Equal(2, m_oConnection.Execute("INSERT INTO StatsAuditKey(AuditText, AuditKeyID) SELECT UserID, ProcessID FROM BatchFilter WHERE UserID <> 'admin'", false));
        Assert.Equal("-1,Not set;1,successful logon;2,failed logon;103,0f8fad5b-d9cb-469f-a165-70867728950e;20004,operator;",
            Rows("SELECT AuditKeyID, AuditText FROM StatsAuditKey ORDER BY AuditKeyID"));
        // Three rows remain after row 2 was deleted, and a DELETE without WHERE counts them all.
        Assert.Equal(3, m_oConnection.Execute("DELETE FROM BatchFilter", false));
    }

    [Fact]
    public void Definitions_MakeChangeAndDropTables_AndAreWrittenWithTheFile()
    {
        // the 11.1 upgrader's insert of a missing key, a SELECT of constants alone
        Assert.Equal(1, m_oConnection.Execute("INSERT INTO StatsAuditKey(AuditKeyID, AuditText) SELECT 120,N'batch class: disabled' WHERE NOT EXISTS(SELECT * FROM StatsAuditKey WHERE AuditKeyID=120)", false));
        // NOT EXISTS now finds key 120 from the statement before, so the constant row is not
        // inserted and the count is 0.
        Assert.Equal(0, m_oConnection.Execute("INSERT INTO StatsAuditKey(AuditKeyID, AuditText) SELECT 120,'again' WHERE NOT EXISTS(SELECT * FROM StatsAuditKey WHERE AuditKeyID=120)", false));
        // as the upgraders change the shape of tables
        m_oConnection.Execute("CREATE TABLE Users (ProfilePrimaryKey INT NOT NULL, USERPWD NVARCHAR(40) DEFAULT '', CONSTRAINT PK_Users PRIMARY KEY (ProfilePrimaryKey))", false);
        // Only the key is given, so USERPWD takes its DEFAULT '', which the reopened connection
        // reads back.
        m_oConnection.Execute("INSERT INTO Users (ProfilePrimaryKey) VALUES (1)", false);
        m_oConnection.Execute("CREATE TABLE AuditKey (AuditKeyID INT)", false);
        // AuditKey's name is the end of StatsAuditKey. The query below checks that
        // StatsAuditKey.AuditKeyID in the sub-select still binds to StatsAuditKey, whose 'failed
        // logon' row has key 2, matching AuditKey's only row.
        m_oConnection.Execute("INSERT INTO AuditKey VALUES (2)", false);
        // a table whose name ends another's leaves that other's columns in a sub-select
        Assert.Equal("2;", Rows("SELECT AuditKeyID FROM AuditKey WHERE AuditKeyID IN (SELECT StatsAuditKey.AuditKeyID FROM StatsAuditKey WHERE StatsAuditKey.AuditText = 'failed logon')"));
        // The table was created as Users, so table names match without regard to case. The wider
        // column holds up to 80 characters, so the 81-character insert after reopening is refused.
        m_oConnection.Execute("ALTER TABLE USERS ALTER COLUMN USERPWD nvarchar(80)", false);
        // One ADD makes three columns. On the existing rows, the reopened reads show the NOT NULL
        // columns Area and Rate with their defaults -1 and 1.5, while the nullable Note reads
        // DBNull despite its DEFAULT ''.
        m_oConnection.Execute("ALTER TABLE StatsAuditKey ADD Area INT NOT NULL DEFAULT -1, Note NVARCHAR(max) DEFAULT '', Rate FLOAT NOT NULL DEFAULT 1.5", false);
        m_oConnection.Execute("ALTER TABLE BatchFilter DROP COLUMN UserProfile", false);
        // Once the table is dropped, the reopened connection's read of it fails with an error that
        // names BatchFilter.
        m_oConnection.Execute("DROP TABLE BatchFilter", false);
        // a definition the engine keeps none of (a view) is formatted as no statement
        Assert.Equal(0, m_oConnection.Execute("", false));
        // The reopened connection reads db.xml anew, so every check after Close shows what these
        // changes left in the file, keys and column widths included.
        m_oConnection.Close();

        var oReopened = new Connection(Path.Combine(m_strFolder, "db.xml"), null);
        var oReader = oReopened.GetDataReader("SELECT * FROM Users");
        Assert.Equal("", oReader.GetFieldValue(1));
        // Key 1 is already in Users, so this refusal shows the primary key survived the reopen.
        Assert.Throws<ObroViaException>(() => oReopened.Execute("INSERT INTO Users VALUES (1, 'x')", false));
        Assert.Throws<ObroViaException>(() => oReopened.Execute("INSERT INTO Users VALUES (2, '" + new string('x', 81) + "')", false));
        oReader = oReopened.GetDataReader("SELECT AuditKeyID, Area, Note, Rate FROM StatsAuditKey WHERE AuditKeyID = 120");
        Assert.Equal(new object[] { 120, -1, DBNull.Value, 1.5 }, new[] { oReader.GetFieldValue(0), oReader.GetFieldValue(1), oReader.GetFieldValue(2), oReader.GetFieldValue(3) });
        Assert.Contains("BatchFilter", Assert.Throws<ObroViaException>(() => oReopened.GetDataReader("SELECT * FROM BatchFilter")).Message);
    }

    [Fact]
    public void Errors_NameTheTableOrColumn_AndAFailedInsertRollsBackItsTransaction()
    {
        var oNoTable = Assert.Throws<ObroViaException>(() => m_oConnection.GetDataReader("SELECT * FROM BatchFilters"));
        // Only the low 16 bits of ErrorCode are compared with the data access code; the bits above
        // are masked off.
        Assert.Equal((int)ObroViaErrorEnum.ERR_KDB_DATA_ACCESS, oNoTable.ErrorCode & 0xffff);
        Assert.Contains("BatchFilters", oNoTable.Message);
        var oNoValue = Assert.Throws<ObroViaException>(() => m_oConnection.Execute("INSERT INTO StatsAuditKey (AuditText) VALUES ('x')", false));
        // AuditKeyID is the primary key and is not given, so the insert fails with a message that
        // names the column.
        Assert.Contains("AuditKeyID", oNoValue.Message);
        // AuditName exists in no table, and both UPDATE and SELECT name it in their messages.
        Assert.Contains("AuditName", Assert.Throws<ObroViaException>(() => m_oConnection.Execute("UPDATE StatsAuditKey SET AuditName = 'x'", false)).Message);
        Assert.Contains("AuditName", Assert.Throws<ObroViaException>(() => m_oConnection.GetDataReader("SELECT AuditName FROM StatsAuditKey")).Message);

        // as a batch import runs its statements: the second row is refused, and neither stays
        m_oConnection.BeginTransaction();
        m_oConnection.Execute("INSERT INTO StatsAuditKey VALUES (3, 'new')", false);
        // Neither insert is refused when it runs, though key 1 already exists; the clash shows
        // only at CommitTransaction, whose message names the table.
        m_oConnection.Execute("INSERT INTO StatsAuditKey VALUES (1, 'twice')", false);
        var oDuplicate = Assert.Throws<ObroViaException>(() => m_oConnection.CommitTransaction());
        Assert.Contains("StatsAuditKey", oDuplicate.Message);
        // After the failed commit, RollbackTransaction drops the pending rows, and the read below
        // shows only keys 1 and 2, so key 3 is gone as well.
        m_oConnection.RollbackTransaction();
        Assert.Equal("1;2;", Rows("SELECT AuditKeyID FROM StatsAuditKey ORDER BY AuditKeyID"));
    }
}
