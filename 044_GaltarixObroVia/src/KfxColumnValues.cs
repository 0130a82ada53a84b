/*
 * Stores values in a hashtable under a composite "table.column.lookup" string key and formats them
 * as SQL text through KfxSQLFormatter, using a caller-supplied default when nothing is stored.
 * AddValue and the public Format pass a null lookup value, so they read and write the same entries
 * as AddValue2 and the internal Format called with a null lookup.
 */
using System;
using System.Runtime.InteropServices;
using System.Collections;


namespace Galtarix.ObroVia
{
	/// <summary>
	/// Collects column values keyed by table, column and lookup value, and
	/// formats them for use in SQL statements.
	/// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("721F8669-3C3E-4385-99BB-1FCCAECBF368")]
    [ProgId("KfxDb.KfxColumnValues")]
    [ComVisible(true)]
    public class KfxColumnValues : Galtarix.IKfxDb.IKfxColumnValues
    {
        private Hashtable m_oColumnValues = new Hashtable();

        public void AddValue(string strTableName, string strColumnName, object oValue)
        {
            AddValue2(strTableName, strColumnName, null, oValue);
        }

        public void AddValue2(string strTableName, string strColumnName, object oLookupValue, object oValue)
        {
            string strKey = GenerateKey(strTableName, strColumnName, oLookupValue);

            // The first value stored under a key is kept and later values for the same key are
            // ignored, because Hashtable.Add would throw on a duplicate key.
            if (!m_oColumnValues.Contains(strKey))
            {
                m_oColumnValues.Add(strKey, oValue);
            }
        }
    
        public string Format(string strTable, string strColumnName, object oDefaultValue, Galtarix.IKfxDb.IKfxSQLFormatterHelper oFormatterHelper)
        {
            return this.Format(strTable, strColumnName, null, oDefaultValue, oFormatterHelper);
        }

        internal string Format(string strTable, string strColumnName, object oLookupValue, object oDefaultValue, Galtarix.IKfxDb.IKfxSQLFormatterHelper oFormatterHelper)
        {
            object oValue = GetValue(strTable, strColumnName, oLookupValue, oDefaultValue);
            KfxSQLFormatter oFormatter = new KfxSQLFormatter(oFormatterHelper);
            return oFormatter.Format(oValue);
        }

        internal object GetValue(string strTable, string strColumnName, object oLookupValue, object oDefaultValue)
        {
            string strKey = GenerateKey(strTable, strColumnName, oLookupValue);
            object oValue = m_oColumnValues[strKey];

            // The Hashtable indexer returns null for a missing key, so a missing entry and a
            // stored null both give oDefaultValue.
            if (oValue == null)
                return oDefaultValue;
            else
                return oValue;
        }

        private string GenerateKey(string strTableName, string strColumnName, object oLookUpValue)
        {
            // A null lookup formats as an empty string, e.g. ("Orders", "Id", null) gives
            // "Orders.Id." and ("Orders", "Id", 5) gives "Orders.Id.5".
            return string.Format("{0}.{1}.{2}", strTableName, strColumnName, oLookUpValue);
        }
    }            
}
