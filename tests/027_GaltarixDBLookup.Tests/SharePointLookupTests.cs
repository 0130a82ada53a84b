/*
 * Checks a table lookup against a list of a site whose data lives as XML files in a folder store
 * that the connector reads. The constructor saves the StoreFolder app setting of the connector
 * assembly's configuration, points it at a fresh temporary folder and writes a site.xml with one
 * user, one content type (Title, VendorId and City fields) and one library, plus one properties
 * file per item. Dispose restores the setting and deletes the folder. The test reads the library
 * through Connector, serializes it with DataContractSerializer as the lookup's table data, and
 * hands that to DbLookup in its list mode instead of a table name.
 */
using System;
using System.Configuration;
using System.Data;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;
using System.Text;
using System.Xml.Linq;
using Galtarix.RENLETEC.Xml;
using Galtarix.SharePoint.Connector;
using Xunit;

namespace Galtarix.DBLookup.Tests
{
    /// <summary>
    /// A list of a site in the connector stand-in's store; the store folder setting of the
    /// connector's configuration file points at a temporary folder for the test's length.
    /// </summary>
    public class SharePointLookupTests : IDisposable
    {
        private const string ListId = "3c0d7e52-9a41-4f2b-8e16-5d2a7b9c0f34";
        /// <summary>
        /// A fresh folder per instance; xUnit builds one instance per test, so no store carries
        /// over between tests.
        /// </summary>
        private readonly string _store = Path.Combine(Path.GetTempPath(), "sp027-" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// Opens the .config file that belongs to the connector's assembly, not the test runner's
        /// own configuration.
        /// </summary>
        private readonly Configuration _config = ConfigurationManager.OpenExeConfiguration(typeof(Connector).Assembly.Location);
        private readonly string _storeSetting;

        public SharePointLookupTests()
        {
            // The StoreFolder key has to exist in that file, since a missing key gives null here
            // and the Value access throws.
            _storeSetting = _config.AppSettings.Settings["StoreFolder"].Value;
            _config.AppSettings.Settings["StoreFolder"].Value = _store;
            // Save writes the changed value to the configuration file on disk.
            _config.Save();

            // The folder path follows the test site's address: host name, then each path segment,
            // with the Vendors library as a subfolder.
            string strSite = Path.Combine(_store, "localhost", "sites", "sales");
            Directory.CreateDirectory(Path.Combine(strSite, "Vendors"));
            // Local helper that makes a field definition with Name and Type attributes.
            XElement Field(string strName, string strType) => new XElement("Field", new XAttribute("Name", strName), new XAttribute("Type", strType));
            // The current user signs in with Windows credentials, as the library defaults do.
            new XElement("Site",
                new XElement("User", new XAttribute("Name", Environment.UserName), new XAttribute("Windows", "true")),
                new XElement("ContentType", new XAttribute("Id", "0x01"), new XAttribute("Name", "Item"), Field("Title", "Text"), Field("VendorId", "Number"), Field("City", "Text")),
                new XElement("Library", new XAttribute("Title", "Vendors"), new XAttribute("Id", ListId), new XAttribute("BaseType", "GenericList"), new XElement("ContentType", new XAttribute("Id", "0x01"))))
                .Save(Path.Combine(strSite, "site.xml"));
            // Each item is VendorId, Title, City, and two of the three are in Paris.
            string[][] items = { new[] { "1", "Acme", "Paris" }, new[] { "2", "Globex", "Berlin" }, new[] { "3", "Initech", "Paris" } };
            foreach (string[] item in items)
            {
                // One properties file per item, named by its VendorId, holding the content type
                // and one Field element per value.
                new XElement("Properties", new XAttribute("ContentTypeId", "0x01"),
                    new XElement("Field", new XAttribute("Name", "VendorId"), new XAttribute("Value", item[0])),
                    new XElement("Field", new XAttribute("Name", "Title"), new XAttribute("Value", item[1])),
                    new XElement("Field", new XAttribute("Name", "City"), new XAttribute("Value", item[2])))
                    .Save(Path.Combine(strSite, "Vendors", item[0] + ".properties.xml"));
            }
        }

        public void Dispose()
        {
            // The old setting goes back before the folder is deleted, so a failing delete still
            // leaves the configuration restored.
            _config.AppSettings.Settings["StoreFolder"].Value = _storeSetting;
            _config.Save();
            Directory.Delete(_store, true);
        }

        [Fact]
        public void ListLookup_ReturnsTheItemsWhoseMatchColumnEqualsTheValue_AndRefusesAnUnknownMatchColumn()
        {
            var oSite = new Uri("http://localhost/sites/sales/");
            // The list as a setup keeps it: read through the connector and serialized.
            var oConnector = new Connector();
            // Connects to the site first; GetLibrary below reads through this connection.
            oConnector.Connect(null, null, oSite, null, true, null, null, false);
            // BackendField and BackendContainer are given as known types so that members of those
            // types inside the library serialize.
            var oSerializer = new DataContractSerializer(typeof(BackendLibrary), new[] { typeof(BackendField), typeof(BackendContainer) });
            var oStream = new MemoryStream();
            oSerializer.WriteObject(oStream, oConnector.GetLibrary(new Uri(oSite, "Vendors/")));
            // Encoding.Default turns the serializer's bytes into the string that the lookup takes
            // as table data.
            string strTableData = Encoding.Default.GetString(oStream.ToArray());

            var oColumns = new DataElement();
            // Columns are named by InternalName here, not Name, and City carries the match flag.
            oColumns.SetXmlString("<Lookup><Column InternalName=\"Title\"/><Column InternalName=\"VendorId\"/><Column InternalName=\"City\" Match=\"1\"/></Lookup>");

            using (var oLookup = new DbLookup(DbLookup.KfxDbType.KfxDbTypeSharePoint, oSite.ToString(), null, null, null))
            {
                // No connection string and no table name: the serialized library alone describes
                // the list, and City is the match column.
                DbLookupCommand oCommand = oLookup.GetTableCommand(null, null, strTableData, "City", oColumns.FindAllChildElementsByName("Column"));

                DataTable oRows = oLookup.ExecuteCommand(oCommand, "Paris");

                Assert.Equal(new[] { "Title", "VendorId", "City" }, oRows.Columns.Cast<DataColumn>().Select(c => c.ColumnName));
                // Acme and Initech, in that order, are the two Paris items.
                Assert.Equal(new[] { "Acme", "Initech" }, oRows.Rows.Cast<DataRow>().Select(r => (string)r["Title"]));
                // Town is not a field of the list, so building a command with it as the match
                // column throws.
                Assert.Throws<DBLookupException>(() => oLookup.GetTableCommand(null, null, strTableData, "Town", oColumns.FindAllChildElementsByName("Column")));
            }
        }
    }
}
