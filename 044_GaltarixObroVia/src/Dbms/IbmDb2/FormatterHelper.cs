/*
 * Formats DB2 date literals and escapes single quotes in national-character string literals.
 */
using System;
using Galtarix.RENLETEC.Error;
using Galtarix.IObroVia;

namespace Galtarix.ObroVia.Dbms.IbmDb2
{
    internal class FormatterHelper : DorvolinSqlFormatterHelper
    {
        public override string DateFormat(
            string strDate)
        {
            // Values shorter than 26 characters get ".000000" appended, so a 19-character value
            // becomes 26 characters; longer values are only quoted.
            string strFormattedDate = String.Format(
                    (strDate.Length < 26) ? "'{0}.000000'" : "'{0}'", strDate
                );
            return strFormattedDate;
        }
        /// <summary>
        /// This progammed is used in queries that pass in NChar/NVarchar parameters
        /// </summary>
        public override string ReplaceSingleQuotes(string strValue)
        {
            // Example: a'b becomes a' || '''' || N'b.
            string strFormatted = strValue.Replace("'", "' || '''' || N'");
            return strFormatted;
        }
    }
}
