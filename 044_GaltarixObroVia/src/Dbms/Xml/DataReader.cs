using System;
using System.Data;

namespace Galtarix.ObroVia.Dbms.Xml
{
	/// <summary>
	/// Data reader over an array of in-memory data rows.
	/// </summary>
	internal class DataReader : Galtarix.IKfxDb.IKfxDataReader
	{

		#region Internal

		#region Internal constructors

		/// <summary>
		/// Initializes a new instance of the <see cref="DataReader"/> class.
		/// </summary>
		/// <param name="oDataRows">The o data rows.</param>
		/// <param name="oColumns">The o columns.</param>
		internal DataReader(DataRow[] oDataRows, DataColumnCollection oColumns)
		{
			using (Galtarix.RENLETEC.Log.KdbLog oLog = new Galtarix.RENLETEC.Log.KdbLog())
			{
				oLog.Assert(oDataRows != null, "KfxXmlDataReader internal constructor precondition\"oDataRows != null\" not satisfied.");
				oLog.Assert(oDataRows != null, "KfxXmlDataReader internal constructor precondition\"oColumns != null\" not satisfied.");

				m_oDataRows = oDataRows;
				m_oColumns	= oColumns;
				// The cursor starts on the first row, so callers read values before the first
				// MoveNextRow; with an empty array IsEOF is true at once.
				m_nCurRow	= 0;
			}
		}

		#endregion

		#endregion

		#region private members

		private System.Data.DataRow[]	m_oDataRows;
		private int						m_nCurRow;
		private System.Data.DataColumnCollection m_oColumns;		

		#endregion

		#region IKfxDataReader Members

		/// <summary>
		/// Gets the value of the given field.
		/// </summary>
		/// <param name="strFieldName">The field name.</param>
		/// <returns></returns>
		public object GetFieldValue(string strFieldName)
		{
			// Reads the current row without an EOF check, so calling this after the last row
			// throws an index error.
			return m_oDataRows[m_nCurRow][strFieldName];
		}

		/// <summary>
		/// Gets the value of the given field.
		/// </summary>
		/// <param name="nField">The field index.</param>
		/// <returns></returns>
		public object GetFieldValue(int nField)
		{
            // Values are looked up by column name taken from the column collection, so the index
            // follows the column order, not the row's own layout.
            string strFieldName = this.GetFieldName(nField);
			return m_oDataRows[m_nCurRow][strFieldName];
        }

		/// <summary>
		/// Move to the next row.
		/// </summary>
		/// <returns></returns>
		public bool MoveNextRow()
		{
			// Returns true while a row remains, unlike KfxDataReader.MoveNextRow, which returns
			// the EOF flag.
			m_nCurRow ++;
			return !IsEOF();
		}

		/// <summary>
		/// Determines whether EOF.
		/// </summary>
		/// <returns>
		/// 	<c>true</c> if we are at the end of the database data; otherwise, <c>false</c>.
		/// </returns>
		public bool IsEOF()
		{
			return m_nCurRow >= m_oDataRows.Length;
		}

		/// <summary>
		/// Gets the number of active fields
		/// </summary>
		/// <returns></returns>
		public int GetFieldCount()
		{
            return m_oColumns.Count;
		}

		/// <summary>
		/// Returns the name of the field at index nField.
		/// </summary>
		/// <param name="nField">field index</param>
		/// <returns></returns>
		public string GetFieldName(int nField)
		{
			return m_oColumns[nField].ColumnName;
		}

		/// <summary>
		/// Close the data reader.
		/// </summary>
		public void CloseReader()
		{			
		}

		/// <summary>
		/// The type of the column, mapped as KfxDataReader maps provider types; any other column
		/// type raises CannotRetrieveColumnDefinition.
		/// </summary>
		public Galtarix.IKfxDb.KfxDbDataTypeEnum GetFieldDataType(int nField)
		{
			Type oType = m_oColumns[nField].DataType;
			if (oType == typeof(System.String))
				return Galtarix.IKfxDb.KfxDbDataTypeEnum._kfxTypeString;
			if (oType == typeof(System.Boolean))
				return Galtarix.IKfxDb.KfxDbDataTypeEnum._kfxTypeBoolean;
			if (oType == typeof(System.Byte))
				return Galtarix.IKfxDb.KfxDbDataTypeEnum._kfxTypeTinyInt;
			if (oType == typeof(System.Int16))
				return Galtarix.IKfxDb.KfxDbDataTypeEnum._kfxTypeSignedSmallInt;
			if (oType == typeof(System.Int32) || oType == typeof(System.Int64) || oType == typeof(System.Decimal))
				return Galtarix.IKfxDb.KfxDbDataTypeEnum._kfxTypeSignedInt;
			if (oType == typeof(System.DateTime))
				return Galtarix.IKfxDb.KfxDbDataTypeEnum._kfxTypeDateTime;
			if (oType == typeof(System.Single))
				return Galtarix.IKfxDb.KfxDbDataTypeEnum._kfxTypeSingle;
			if (oType == typeof(System.Double))
				return Galtarix.IKfxDb.KfxDbDataTypeEnum._kfxTypeDouble;
			Exception exc = new Exception();
			throw new KfxDbException(Galtarix.IKfxDb.KfxDbErrorEnum.CannotRetrieveColumnDefinition, oType.ToString(), exc.Source, exc.StackTrace);
		}

		#endregion
	}
}
