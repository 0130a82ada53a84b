/*
 * Keeps an ordered list of export tables, each holding a table name, a comma-separated column list
 * and optional ORDER BY columns, plus one WHERE clause built up from conditions.
 * FormatExportStatement combines one table with that shared WHERE clause, so every condition added
 * through AddWhereCondition applies to every statement built. Callers reach the tables through the
 * Tables list, which is hidden from COM.
 */
using System;
using System.Runtime.InteropServices;
using System.Collections;

using Galtarix.IKfxDb;

namespace Galtarix.ObroVia
{
    /// <summary>
	/// A table to export, with its columns and optional ORDER BY columns.
	/// </summary>
    public class KfxExportTable : Galtarix.IKfxDb.IKfxExportTable
    {
        public KfxExportTable(string strTableName, string strColumns)
            : this(strTableName, strColumns, "")
        { }

        /// <summary>
        /// strColumns and strOrderByColumns must not be null, because Split is called on the first
        /// and FormatOrderByClause reads the Length of the second.
        /// </summary>
        public KfxExportTable(string strTableName, string strColumns, string strOrderByColumns)
        {
            m_strTableName = strTableName;
            m_strColumns = strColumns;
            // The split does not trim, so "a, b" yields "a" and " b", and GetFieldName returns
            // entries with their spaces kept. An index past the end throws.
            m_strColumnsArray = strColumns.Split(',');
            m_strOrderByColumns = strOrderByColumns;
        }

        public string TableName
        {
            get { return m_strTableName; }
        }

        public string Columns
        {
            get { return m_strColumns; }            
        }

        public string OrderByColumns
        {
            get { return m_strOrderByColumns; }             
        }

        public string GetFieldName(int nFieldIndex)
        {
            return m_strColumnsArray[nFieldIndex];
        }

        private string m_strTableName = "";
        private string m_strColumns = "";
        private string m_strOrderByColumns = "";
        private string[] m_strColumnsArray;
    }

	/// <summary>
	/// The set of export tables and a shared WHERE clause used to build export statements.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	[ProgId("KfxDb.KfxExportTables")]
	[ComVisible(true)]
	[Guid("F9310064-FF9D-4cd5-A8CE-8374F4F7159E")]
	public class KfxExportTables : Galtarix.IKfxDb.IKfxExportTables
	{
		private System.Collections.ArrayList	m_oTables = new ArrayList();
		private string						m_strWhereClause = "";
		
		#region IKfxExportTables members

        public void AddTable(string strTable, string strColumns)
        {
            m_oTables.Add(new KfxExportTable(strTable, strColumns));
        }

        public void AddTable(string strTable, string strColumns, string strOrderByColumns)
        {
            KfxExportTable oExportTable = new KfxExportTable(strTable, strColumns, strOrderByColumns);
			m_oTables.Add(oExportTable);
        }

        /// <summary>
        /// nIndex follows ArrayList.Insert: it may range from 0 to Count, and any other value
        /// throws ArgumentOutOfRangeException.
        /// </summary>
        public void InsertTable(int nIndex, string strTable, string strColumns)
        {
            m_oTables.Insert(nIndex, new KfxExportTable(strTable, strColumns));
        }

        public void InsertTable(int nIndex, string strTable, string strColumns, string strOrderByColumns)
        {
            KfxExportTable oExportTable = new KfxExportTable(strTable, strColumns, strOrderByColumns);
            m_oTables.Insert(nIndex, oExportTable);
        }
        
        public void AddWhereCondition(string strWhereCondition)
		{
			// The first condition adds the WHERE keyword and later ones add AND with a space on
			// each side, e.g. "x=1" then "y=2" gives
			// "WHERE x=1 AND y=2".
			if (m_strWhereClause.Length == 0)
				m_strWhereClause = "WHERE ";
			else
				m_strWhereClause += " AND ";

			m_strWhereClause += strWhereCondition;
		}

		public string FormatExportStatement(IKfxExportTable oExportTable)
		{
            string strOrderByClause = FormatOrderByClause(oExportTable);
			// Empty parts still keep their spaces, e.g. columns "a,b" on table T with no WHERE and
			// no ORDER BY gives "SELECT a,b FROM T   " with three trailing spaces.
			return string.Format("SELECT {0} FROM {1} {2} {3} ", 
                oExportTable.Columns, 
                oExportTable.TableName, 
                m_strWhereClause, 
                strOrderByClause);
		}

        /// <summary>
        /// The ArrayList itself is returned, so adding or removing through it changes the tables
        /// this object formats.
        /// </summary>
        [ComVisible(false)]
		public System.Collections.ArrayList Tables
		{
			get { return m_oTables; }
		}
		#endregion

		#region Private

        private string FormatOrderByClause(IKfxExportTable oExportTable)
        {
            string strOrderByClause = "";
            string strOrderByColumns = oExportTable.OrderByColumns;

            // An empty OrderByColumns, which the two-argument constructor sets, gives no ORDER BY
            // clause. Otherwise "b,a" gives "ORDER BY b,a".
            if (strOrderByColumns.Length > 0)
            {
                strOrderByClause = string.Format("ORDER BY {0}", strOrderByColumns);
            }
            return strOrderByClause;
        }
		
		#endregion
	}
}
