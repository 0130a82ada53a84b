using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;
using System.Text;
using System.Xml;
using Galtarix.RENLETEC.Xml;
using Galtarix.SharePoint.Connector;
using Galtarix.SharePoint.Connector.UI;
using Galtarix.SharePoint.ConnectorInterface;

namespace Galtarix.DBLookup
{
    /// <summary>
    /// Lookup over a SharePoint list through the connector. It has no query text, so custom
    /// commands are not supported.
    /// </summary>
    internal class SharePointLookup : IDbLookup
    {
        public static string GetConnectionIdentifier(string dataSource)
        {
            return dataSource;
        }

        private readonly IConnector _connector = new Connector();

        internal SharePointLookup(string connectionId)
        {
            // A connection id that is not an absolute URI makes the Uri constructor throw before
            // any connect attempt.
            var uri = new Uri(connectionId);
            // Make sure site path is removed from RecentlyUsedPathList
            RecentlyUsedPathList.Remove(uri.ToString());
            // Try to use current credentials and/or cookies
            if (_connector.IsConnected)
            {
                return;
            }
            try
            {
                // Use library defaults first
                _connector.Connect(null, null, uri, null, true, false, null, false);
            }
            catch (UnauthorizedException)
            {
                // Use SharePoint Server 2013 and Office 365 (Online) compatible login with claims authentication using support from Galtarix.SharePoint.Connector library
                var login = new Login();
                // If the claims login returns no cookies, the original UnauthorizedException is
                // rethrown, and any other connect failure is not caught.
                var cookies = login.ClaimsBasedWebLogin(uri);
                if (cookies != null)
                {
                    // If cookies are available, connect again using the cookies
                    _connector.Connect(null, null, uri, null, false, true, cookies, false);
                }
                else
                {
                    // Cascade exception
                    throw;
                }
            }
        }

        public void Dispose()
        {
        }

        public bool IsValid()
        {
            return (_connector.IsConnected);
        }

        public DbLookupCommand GetTableCommand(string strTableOwner, string strTableName, string strTableData, string strMatchColumn, List<DataElement> oColumnElements)
        {
            // Empty table data returns a null list, and the next line then throws when it reads
            // list.Fields.
            IBackendLibrary list = DeserializeLibrary(strTableData);

            // A match column that is no list field's name throws here, and DbLookup reports it as
            // a failed table command.
            IBackendField matchField = list.Fields.Where(f => f.Name == strMatchColumn).First();
            // The join keeps the column order and drops columns whose InternalName is not a field
            // name in the list.
            List<IBackendField> fields = oColumnElements.Join(list.Fields, c => c.GetStringAttribute("InternalName"), f => f.Name, (c, f) => f).ToList();

            return new SharePointCommand(list, matchField, fields);
        }

        public DbLookupCommand GetCustomCommand(string strTableData, string strCommandText, string strDataType)
        {
            throw new NotSupportedException();
        }

        public DataTable ExecuteCommand(DbLookupCommand oCommand, object oValue)
        {
            SharePointCommand sharePointCommand = (SharePointCommand)oCommand;

            if (oValue == null)
            {
                // The value is stored on the shared field object, so the command is not safe for
                // concurrent executions.
                sharePointCommand.MatchField.ValueString = null;
            }
            else
            {
                // Formatting the value for locale makes it hard to match user input
                sharePointCommand.MatchField.ValueString = oValue.ToString();
            }
            // An empty or null value skips the query and returns an empty table with no columns.
            if (string.IsNullOrEmpty(sharePointCommand.MatchField.ValueString))
            {
                return new DataTable();
            }

            // At most 2000 items are requested.
            DataSet dataSet = _connector.GetListItems(_connector.SiteURL, sharePointCommand.ListId, sharePointCommand.MatchField, new[] { sharePointCommand.MatchField.ValueString }, sharePointCommand.SelectFields, 2000, string.Empty, false);

            // The result table is looked up by the match value. If no table has that name, the
            // result is null rather than an empty table.
            return dataSet.Tables[sharePointCommand.MatchField.ValueString];
        }

        private static IBackendLibrary DeserializeLibrary(string data)
        {
            if (String.IsNullOrEmpty(data))
            {
                return null;
            }

            Type[] knownTypes = new Type[] { typeof(BackendField), typeof(BackendContainer) };
            var dataContractSerializer = new DataContractSerializer(typeof(BackendLibrary), knownTypes);

            // The data is turned into UTF-8 bytes, which is the encoding the XML reader expects.
            var stream = new MemoryStream(Encoding.UTF8.GetBytes(data));
            XmlDictionaryReader reader = XmlDictionaryReader.CreateTextReader(stream, new XmlDictionaryReaderQuotas());

            return (IBackendLibrary)dataContractSerializer.ReadObject(reader);
        }
    }
}
