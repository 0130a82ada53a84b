// Example caller of Galtarix.DBLookup: looks a value up over an ODBC DSN and prints the matching rows.
using System;
using System.Data;
using System.Linq;
using Galtarix.DBLookup;
using Galtarix.RENLETEC.Xml;

namespace Galtarix.DBLookup.Example
{
    internal static class Program
    {
        private static int Main(string[] args)
        {
            // Both forms take at least four arguments (DSN, table or -sql, match column or query,
            // value), so fewer prints the usage and returns exit code 2.
            if (args.Length < 4)
            {
                Console.Error.WriteLine("usage: DBLookupExample <DSN> <table> <match column> <value> [column ...]");
                Console.Error.WriteLine("       DBLookupExample <DSN> -sql \"<SELECT ... WHERE column = ?>\" <value>");
                return 2;
            }

            try
            {
                // The using disposes the lookup on every return from inside it, including when a
                // DBLookupException leaves the block.
                using (var oLookup = new DbLookup(DbLookup.KfxDbType.KfxDbTypeODBC, args[0], null, null, null))
                {
                    DbLookupCommand oCommand;
                    if (args[1] == "-sql")
                    {
                        // In the -sql form args[2] is the query and args[3] its value; any later
                        // arguments are ignored.
                        oCommand = oLookup.GetCustomCommand(null, args[2], "System.String");
                    }
                    else
                    {
                        // The look-up columns as a setup would keep them: one element per column.
                        var oColumns = new DataElement("Lookup");
                        // Arguments after the value name the returned columns: "DSN Customers Id 7
                        // Name City" adds the Column elements Name and City.
                        foreach (string strColumn in args.Skip(4))
                        {
                            oColumns.CreateChildElement("Column").SetStringAttribute("Name", strColumn);
                        }
                        oCommand = oLookup.GetTableCommand(string.Empty, args[1], null, args[2], oColumns.FindAllChildElementsByName("Column"));
                    }

                    DataTable oRows = oLookup.ExecuteCommand(oCommand, args[3]);
                    // Prints a tab-separated header of column names, then one tab-separated line
                    // per row.
                    Console.WriteLine(string.Join("\t", oRows.Columns.Cast<DataColumn>().Select(c => c.ColumnName)));
                    foreach (DataRow oRow in oRows.Rows)
                    {
                        Console.WriteLine(string.Join("\t", oRow.ItemArray));
                    }
                    return 0;
                }
            }
            catch (DBLookupException ex)
            {
                // Only lookup errors give exit code 1; other exceptions are not caught here.
                Console.Error.WriteLine(ex.MessageWithNumber);
                return 1;
            }
        }
    }
}
