namespace Galtarix.ObroVia.Dbms.Xml
{
	/// <summary>
	/// Formats literals for the XML engine's SQL: strings are quoted without the N prefix that its
	/// scanner does not know.
	/// </summary>
	internal class FormatterHelper : DorvolinSqlFormatterHelper
	{
		public override string StringFormat(string strValue)
		{
			return string.Format("'{0}'", strValue);
		}
	}
}
