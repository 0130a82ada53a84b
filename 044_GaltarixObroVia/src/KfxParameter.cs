/*
 * Holds one stored procedure parameter and the table constraints of an import. A parameter's name
 * and value can change after construction, but its type, length and direction are fixed when it is
 * built. KfxTableConstraints keeps its constraints in the order they were added and finds one by
 * table name.
 */
using System;
using System.Runtime.InteropServices;
using Galtarix.IKfxDb;

namespace Galtarix.ObroVia
{
	/// <summary>
	/// A Galtarix datastore stored procedure parameter.
	/// </summary>
	public class KfxParameter : IKfxParameter
	{
		private string m_strName;
		private object m_oValue;
		private KfxDbDataTypeEnum m_eDataType;
		private int m_nLength;
		private KfxParameterDirection m_eDirection;

		public KfxParameter(string strName, object oValue, KfxDbDataTypeEnum eDataType, int nLength, KfxParameterDirection eDirection)
		{
			m_strName = strName;
			m_oValue = oValue;
			m_eDataType = eDataType;
			m_nLength = nLength;
			m_eDirection = eDirection;
		}

		public string Name { get { return m_strName; } set { m_strName = value; } }
		public object Value { get { return m_oValue; } set { m_oValue = value; } }
		public KfxDbDataTypeEnum DataType { get { return m_eDataType; } }
		public int Length { get { return m_nLength; } }
		public KfxParameterDirection Direction { get { return m_eDirection; } }

		/// <summary>
		/// name=value, for diagnostic trace output.
		/// </summary>
		public override string ToString()
		{
			// A null value formats as empty, giving "name=".
			return String.Format("{0}={1}", m_strName, m_oValue);
		}
	}

	/// <summary>
	/// The table constraints of a table import.
	/// </summary>
	public class KfxTableConstraints : IKfxTableConstraints
	{
		private System.Collections.ArrayList m_oTables = new System.Collections.ArrayList();

		public int Count { get { return m_oTables.Count; } }

		public void Add(IKfxTableConstraint oTableConstraint)
		{
			m_oTables.Add(oTableConstraint);
		}

		/// <summary>
		/// The constraint of the named table, or null.
		/// </summary>
		public IKfxTableConstraint GetTableConstraint(string strTableName)
		{
			// Linear scan with a case-insensitive compare; if two constraints share a table name,
			// the one added first wins.
			foreach (IKfxTableConstraint oConstraint in m_oTables)
				if (String.Compare(oConstraint.TableName, strTableName, true) == 0)
					return oConstraint;
			return null;
		}

		/// <summary>
		/// Hidden from COM clients; it hands out the live list, so adding to it changes Count and
		/// lookups.
		/// </summary>
		[ComVisible(false)]
		public System.Collections.ArrayList GetTables()
		{
			return m_oTables;
		}
	}
}
