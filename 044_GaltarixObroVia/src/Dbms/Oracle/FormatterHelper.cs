/*
 * Formats date and GUID values as Oracle SQL literals for the shared SQL formatter.
 */
namespace Galtarix.ObroVia.Dbms.Oracle
{
	internal class FormatterHelper : Galtarix.ObroVia.DorvolinSqlFormatterHelper
	{
       
        public override string DateFormat(string strDate)
        {
            // '0' gives NULL and 'SYSDATE' gives today's date without time through TRUNC; any
            // other text must be in year-month-day, 24-hour time form for TO_DATE.
            if (strDate == "0")
            {
                return "NULL";
            }
            if (strDate == "SYSDATE")
            {
                return "TRUNC(SYSDATE)";
            }
            return string.Format("TO_DATE('{0}','YYYY-MM-DD HH24:MI:SS')", strDate);
        }

        public override string GuidFormat(string strValue)
        {
            string strTemp;
            // Null or empty GUID text becomes NULL instead of going to the base formatter.
            if (string.IsNullOrEmpty(strValue))
            {
                strTemp = "NULL";
            }
            else
            {
                strTemp = base.GuidFormat(strValue);
            }
            return strTemp;
        }
	}
}
