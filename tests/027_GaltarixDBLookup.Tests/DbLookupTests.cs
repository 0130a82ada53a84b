/*
 * Checks the ODBC path of DbLookup against a small SQLite table built once for the test class.
 * LookupDatabase writes an odbc.ini into a fresh temporary folder, points ODBCINI at it and seeds
 * a Vendors table of four rows, one with a null Id. xUnit creates the fixture before the first
 * test of DbLookupTests and disposes it after the last, which deletes the folder. Each test opens
 * DbLookup on that DSN, builds a command with GetTableCommand or GetCustomCommand, runs it with
 * ExecuteCommand and inspects the returned DataTable or the error code of the DBLookupException
 * thrown.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Odbc;
using System.IO;
using System.Linq;
using Galtarix.DBLookup;
using Galtarix.RENLETEC.Xml;
using Xunit;

namespace Galtarix.DBLookup.Tests
{
    /// <summary>
    /// A SQLite database reached through a DSN of a private odbc.ini (unixODBC reads it once per
    /// process, so all tests share it).
    /// </summary>
    public class LookupDatabase : IDisposable
    {
        public const string Dsn = "GaltarixLookupTest";
        /// <summary>
        /// A new GUID in N form, 32 hex digits without dashes, keeps each fixture's folder apart
        /// from any other run's.
        /// </summary>
        private readonly string _folder = Path.Combine(Path.GetTempPath(), "dblookup-" + Guid.NewGuid().ToString("N"));

        public LookupDatabase()
        {
            Directory.CreateDirectory(_folder);
            string strIni = Path.Combine(_folder, "odbc.ini");
            // The DSN section names the SQLite3 driver and a database file in the same folder, so
            // Dispose removes both with one recursive delete.
            File.WriteAllText(strIni, $"[{Dsn}]\nDriver=SQLite3\nDatabase={Path.Combine(_folder, "lookup.db")}\n");
            // Must be set before the Open below, so that the DSN name resolves through this file.
            Environment.SetEnvironmentVariable("ODBCINI", strIni);

            using (var oConnection = new OdbcConnection("DSN=" + Dsn))
            {
                oConnection.Open();
                // The fourth row has a null Id, which lets the table test check that a null lookup
                // value finds the null row rather than nothing.
                foreach (string strSql in new[]
                {
                    "CREATE TABLE Vendors (Id INTEGER, Name TEXT, City TEXT)",
                    "INSERT INTO Vendors VALUES (1, 'Acme', 'Paris')",
                    "INSERT INTO Vendors VALUES (2, 'Globex', 'Berlin')",
                    "INSERT INTO Vendors VALUES (3, 'Initech', 'Paris')",
                    "INSERT INTO Vendors VALUES (NULL, 'Nobody', 'Rome')"
                })
                {
                    using (var oCommand = new OdbcCommand(strSql, oConnection))
                    {
                        oCommand.ExecuteNonQuery();
                    }
                }
            }
        }

        public void Dispose()
        {
            // Recursive delete removes the ini and the database file together.
            Directory.Delete(_folder, true);
        }
    }

    public class DbLookupTests : IClassFixture<LookupDatabase>
    {
        private const string Dsn = LookupDatabase.Dsn;

        /// <summary>
        /// Builds the column list a table lookup takes: Id carries Match="1", Name and City come
        /// along as returned columns, and each call parses a new DataElement.
        /// </summary>
        private static List<DataElement> Columns()
        {
            var oLookup = new DataElement();
            oLookup.SetXmlString("<Lookup><Column Name=\"Id\" Match=\"1\"/><Column Name=\"Name\"/><Column Name=\"City\"/></Lookup>");
            return oLookup.FindAllChildElementsByName("Column");
        }

        [Fact]
        public void TableLookup_ReturnsTheRowsWhoseMatchColumnEqualsTheValue_OrIsNullForNull()
        {
            using (var oLookup = new DbLookup(DbLookup.KfxDbType.KfxDbTypeODBC, Dsn, null, null, null))
            {
                // The same command object is reused for both lookups below, once with a value and
                // once with null.
                DbLookupCommand oCommand = oLookup.GetTableCommand(string.Empty, "Vendors", null, "Id", Columns());

                DataTable oRows = oLookup.ExecuteCommand(oCommand, 2);
                // The result keeps exactly the three listed columns, in the order the Column
                // elements give.
                Assert.Equal(new[] { "Id", "Name", "City" }, oRows.Columns.Cast<DataColumn>().Select(c => c.ColumnName));
                // Id 2 matches only Globex's row, so the joined text holds a single Name|City
                // pair.
                Assert.Equal("Globex|Berlin", string.Join("|", oRows.Rows.Cast<DataRow>().Select(r => r["Name"] + "|" + r["City"])));

                // A null value selects the one row whose Id is null; Single fails the test if no
                // row or more than one comes back.
                Assert.Equal("Nobody", oLookup.ExecuteCommand(oCommand, null).Rows.Cast<DataRow>().Single()["Name"]);
            }
        }

        [Fact]
        public void CustomLookup_BindsTheValueToTheGivenSql()
        {
            using (var oLookup = new DbLookup(DbLookup.KfxDbType.KfxDbTypeODBC, Dsn, null, null, null))
            {
                // The question mark is the ODBC positional parameter, and the last argument names
                // the .NET type the value is bound as.
                DbLookupCommand oCommand = oLookup.GetCustomCommand(null, "SELECT Name FROM Vendors WHERE City = ? ORDER BY Name", "System.String");

                DataTable oRows = oLookup.ExecuteCommand(oCommand, "Paris");

                // Two of the four rows are in Paris, and ORDER BY fixes the expected order as
                // Acme, then Initech.
                Assert.Equal(new[] { "Acme", "Initech" }, oRows.Rows.Cast<DataRow>().Select(r => (string)r["Name"]));
            }
        }

        [Fact]
        public void MissingTableOrDataSource_ThrowsDBLookupException()
        {
            using (var oLookup = new DbLookup(DbLookup.KfxDbType.KfxDbTypeODBC, Dsn, null, null, null))
            {
                // An unknown table already fails while the command is built, before anything is
                // executed.
                var oExc = Assert.Throws<DBLookupException>(() => oLookup.GetTableCommand(string.Empty, "NoSuchTable", null, "Id", Columns()));
                Assert.Equal((int)DBLookupException.ErrorsENUM.TableCommandFailed, oExc.Error);
            }

            // An unknown DSN fails in the constructor itself, with the ConnectionFailed code
            // rather than the table one.
            var oOpenExc = Assert.Throws<DBLookupException>(() => new DbLookup(DbLookup.KfxDbType.KfxDbTypeODBC, "NoSuchDsn", null, null, null));
            Assert.Equal((int)DBLookupException.ErrorsENUM.ConnectionFailed, oOpenExc.Error);
        }
    }
}
