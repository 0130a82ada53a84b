using System;
using System.Text;

namespace Galtarix.ObroVia.Dbms.AdoAccess
{
    /// <summary>
    /// SQL Formatter for Access
    /// </summary>
    internal class FormatterHelper : DorvolinSqlFormatterHelper
    {
        #region DorvolinSQLFormatter Members

        /// <summary>
        /// Formats a date.
        /// </summary>
        /// <param name="strDate">string</param>
        /// <returns>string</returns>
        public override string DateFormat(string strDate)
        {
            // Access date literals are delimited by '#'; for example, "2/3/2004" becomes
            // #2/3/2004#. The date text itself is not changed.
            return new StringBuilder()
                                    .Append("#")
                                    .Append(strDate)
                                    .Append("#")
                                    .ToString();
        }

        /// <summary>
        /// Formats a boolean.
        /// </summary>
        /// <param name="bValue">bool</param>
        /// <returns>string</returns>
        public override string BooleanFormat(bool bValue)
        {
            if(bValue == false)
            {
                // The Access words Yes and No replace the 1 and 0 used by the base class.
                return "No";
            }

            return "Yes";
        }

        /// <summary>
        /// Formats a string.
        /// </summary>
        /// <param name="strValue">string</param>
        /// <returns>string</returns>
        public override string StringFormat(String strValue)
        {
            // No N prefix is used, because Jet SQL does not accept it. Quotes inside the value
            // must be doubled beforehand.
            string strFormatedData = string.Format("'{0}'", strValue);
            
            return strFormatedData;
        }

        #endregion

        #region Protected Methods

        // This method removes inconsistencies between the AC System SQL Server database and the Access database.
        // '[' and ']' are required for Access column names because some have reserved words in them.
        // Currently required for the 'Note', 'Value' and 'TableID' columns.
        /// <summary>
        /// Formats a column name
        /// </summary>
        /// <param name="strColumnName">string</param>
        /// <returns>string</returns>
        public override string FormatColumnName(string strColumnName)
        {
            // The list of reserved words that must be enclosed in brackets
            for (int i = 0; i < cm_strAccessKeywordArray.Length; i++)
            {
				// The match is case-insensitive and on the whole name, so "value" gets brackets
				// but "ValueX" does not.
				if(strColumnName.Equals(cm_strAccessKeywordArray[i], StringComparison.InvariantCultureIgnoreCase ))
				{
					return "[" + strColumnName + "]";
				}
            }

            // The column name is not part of the list of reserved words.
            return strColumnName;
        }
        #endregion

        /// <summary>
        /// Adding a reserved column name to this list makes FormatColumnName bracket it; names not
        /// listed pass through unchanged.
        /// </summary>
        private static readonly string[] cm_strAccessKeywordArray = {"Note", "Value", "TableID"};
        
    }
}
