namespace Galtarix.DBLookup
{
    /// <summary>
    /// Command of the ODBC/Access look-up: one text for a value, bound to its "?" parameter, and one
    /// for a null value.
    /// </summary>
    internal class OdbcDbCommand : DbLookupCommand
    {
        private readonly string _strCommandText;
        private readonly string _strNullCommandText;

        internal OdbcDbCommand(string strDataType, string strCommandText, string strNullCommandText)
            : base(strDataType)
        {
            _strCommandText = strCommandText;
            _strNullCommandText = strNullCommandText;
        }

        internal string GetCommandText(object oValue)
        {
            return oValue == null ? _strNullCommandText : _strCommandText;
        }
    }
}
