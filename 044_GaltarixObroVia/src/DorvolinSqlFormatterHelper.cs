using Galtarix.IObroVia;

namespace Galtarix.ObroVia
{
    /// <summary>
    /// Sql formatter helper impl that formats produced for SQL Server.
    /// </summary>
    internal class DorvolinSqlFormatterHelper : IDorvolinSQLFormatterHelper, Galtarix.IKfxDb.IKfxSQLFormatterHelper
    {
        /// <summary>
        /// Formats a date.
        /// </summary>
        /// <param name="strDate">string</param>
        /// <returns>string</returns>
        public virtual string DateFormat(string strDate)
        {
            // The date text is quoted as given; it is neither validated nor reformatted.
            string strFormatedData = string.Format("'{0}'", strDate);
            return strFormatedData;
        }

        /// <summary>
        /// Formats a boolean.
        /// </summary>
        /// <param name="bValue">bool</param>
        /// <returns>string</returns>
        public virtual string BooleanFormat(bool bValue)
        {
            if( bValue == false )
            {
                return "0";
            }

            return "1";
        }

        /// <summary>
        /// Formats a string.
        /// </summary>
        /// <param name="strValue">string</param>
        /// <returns>string</returns>
        public virtual string StringFormat(string strValue)
        {
            // The N prefix makes SQL Server treat the literal as Unicode. Embedded quotes are not
            // escaped here; callers use ReplaceSingleQuotes first.
            string strFormatedData = string.Format("N'{0}'", strValue);
            
            return strFormatedData;
        }

        /// <summary>
        /// Formats a column name.
        /// </summary>
        /// <param name="strColumnName">string</param>
        /// <returns>string</returns>
        public virtual string FormatColumnName(string strColumnName)
        {
            return strColumnName;
        }


        /// <summary>
        /// Replaces single quotes.
        /// </summary>
        /// <param name="strValue">string</param>
        /// <returns>string</returns>
        public virtual string ReplaceSingleQuotes(string strValue)
        {
            // Doubling each quote makes it a literal inside a quoted SQL string; for example,
            // O'Neil becomes O''Neil. A null value throws.
            return strValue.Replace("'", "''");
        }

        /// <summary>
        /// Formats a Guid
        /// </summary>
        /// <param name="strValue">string</param>
        /// <returns>string</returns>
        public virtual string GuidFormat(string strValue)
        {
            string strFormatedData = "'" + strValue + "'";

            // Guids are always formatted in lower case
            strFormatedData = strFormatedData.ToLowerInvariant();
            
            return strFormatedData;
	    }	
    }
}
