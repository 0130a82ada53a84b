using System;
using System.Data;

namespace Galtarix.ObroVia
{
	/// <summary>
	/// Wraps an ADO.NET data reader as an IKfxDataReader; the DBMS connections know it as
	/// DorvolinDataReader.
	/// </summary>
	internal class KfxDataReader : Galtarix.IKfxDb.IKfxDataReader, IDorvolinDataReader
	{

		#region Internal

		#region Internal constructors

		/// <summary>
		/// Initializes a new instance of the <see cref="KfxDataReader"/> class.
		/// </summary>
		/// <param name="oDataReader">The o data reader.</param>
		internal KfxDataReader(IDataReader oDataReader)
		{
			try
			{
				m_oDataReader = oDataReader;
				// Reads the first row at once so IsEOF is correct before any MoveNextRow; an empty
				// result sets EOF immediately.
				m_bEOF	= !m_oDataReader.Read();
			}
			catch(Exception)
			{
				// On failure the reader passed in is closed here before the exception is rethrown,
				// since no wrapper is left to close it.
				oDataReader.Close();
				m_oDataReader = null;
				throw;
			}
		}

		#endregion

		#region Internal ADO Methods

		/// <summary>
		/// Gets the value of the given field.
		/// </summary>
		/// <param name="strFieldName">The field name.</param>
		/// <returns></returns>
		internal object GetFieldValue(string strFieldName)
		{
			try
			{
				// GetOrdinal failures are reported as GettingFieldValue errors, the same as a
				// failure reading the value.
				int nField = m_oDataReader.GetOrdinal(strFieldName);
				return GetFieldValueFromReader(nField);
			}
			catch (Exception e)
			{
				KfxDbException.Raise(Galtarix.IKfxDb.KfxDbErrorEnum.GettingFieldValue, e);
			}
			// Reached only if Raise returns without throwing; the same holds for the fallback
			// returns in the other members.
			return null;
		}

		#endregion

		#endregion

		#region IKfxDataReader Members
		/// <summary>
		/// Determines whether EOF.
		/// </summary>
		/// <returns>
		/// 	<c>true</c> if we are at the end of the database data; otherwise, <c>false</c>.
		/// </returns>
		public bool IsEOF()
		{
			return m_bEOF;
		}
		
		/// <summary>
		/// Gets the number of active fields
		/// </summary>
		/// <returns></returns>
		public int GetFieldCount()
		{
			try
			{
				return m_oDataReader.FieldCount;
			}
			catch (Exception e)
			{
				KfxDbException.Raise(Galtarix.IKfxDb.KfxDbErrorEnum.GettingFieldCount, e);
			}
			return 0;
		}

		/// <summary>
		/// Returns the name of the field at index nField.
		/// </summary>
		/// <param name="nField">field index</param>
		/// <returns></returns>
		public string GetFieldName(int nField)
		{
			try
			{
				return m_oDataReader.GetName(nField);
			}
			catch (Exception e)
			{
				KfxDbException.Raise(Galtarix.IKfxDb.KfxDbErrorEnum.GettingFieldName, e);
			}
			return "";
		}
		/// <summary>
		/// Gets the value of the given field.
		/// </summary>
		/// <param name="nField">The field index.</param>
		/// <returns></returns>
		public object GetFieldValue(int nField)
		{
			try
			{
				return GetFieldValueFromReader(nField);
			}
			catch (Exception e)
			{
				KfxDbException.Raise(Galtarix.IKfxDb.KfxDbErrorEnum.GettingFieldValue, e);
			}
			return null;
		}

        
        /// <summary>
		/// Move to the next row.
		/// </summary>
		/// <returns></returns>
		public bool MoveNextRow()
		{
			try
			{
				m_bEOF = !m_oDataReader.Read();
			}
			catch (Exception e)
			{
				KfxDbException.Raise(Galtarix.IKfxDb.KfxDbErrorEnum.GettingNextRow, e);
			}
			// Returns the EOF flag, so true means no more rows; this is the reverse of the XML
			// reader's MoveNextRow.
			return m_bEOF;
		}

		/// <summary>
		/// Close the data reader.
		/// </summary>
		public void CloseReader()
		{
			try
			{
				// Moves past any remaining result sets before closing; if either call fails the
				// reader is still closed without error and the failure is then raised.
				m_oDataReader.NextResult();
				m_oDataReader.Close();
			}
			catch (Exception e)
			{
				CloseNoError();
				KfxDbException.Raise(Galtarix.IKfxDb.KfxDbErrorEnum.ClosingReader, e);
			}
		}
		
		/// <summary>
		/// Closes the specified record set (without throwing exception).
		/// </summary>
		public void CloseNoError()
		{
			try
			{
				m_oDataReader.Close();
			}
			catch (Exception) 
			{
			}
		}

		/// <summary>
		/// Gets the type of the field data.
		/// </summary>
		/// <param name="nField">The N field.</param>
		/// <returns></returns>
		public Galtarix.IKfxDb.KfxDbDataTypeEnum GetFieldDataType(int nField)
		{
			try
			{
				Type oType = m_oDataReader.GetFieldType(nField);

				if (oType == typeof(System.String))
                    return Galtarix.IKfxDb.KfxDbDataTypeEnum._kfxTypeString;
				if (oType == typeof(System.Boolean))
                    return Galtarix.IKfxDb.KfxDbDataTypeEnum._kfxTypeBoolean;
				if (oType == typeof(System.Byte))
                    return Galtarix.IKfxDb.KfxDbDataTypeEnum._kfxTypeTinyInt;
				if (oType == typeof(System.Int16))
                    return Galtarix.IKfxDb.KfxDbDataTypeEnum._kfxTypeSignedSmallInt;
				// Int32, Int64 and Decimal all map to the signed int type, so wide or fractional
				// values are reported as int.
				if (oType == typeof(System.Int32) ||
					oType == typeof(System.Int64) ||
					oType == typeof(System.Decimal))
                    return Galtarix.IKfxDb.KfxDbDataTypeEnum._kfxTypeSignedInt;
				if (oType == typeof(System.DateTime))
                    return Galtarix.IKfxDb.KfxDbDataTypeEnum._kfxTypeDateTime;
				if (oType == typeof(System.Single))
                    return Galtarix.IKfxDb.KfxDbDataTypeEnum._kfxTypeSingle;
				if (oType == typeof(System.Double))
                    return Galtarix.IKfxDb.KfxDbDataTypeEnum._kfxTypeDouble;

				// Any other field type, such as Guid or byte array, is reported as
				// CannotRetrieveColumnDefinition.
				throw new Exception(string.Format("Unexpected type returned: {0}", oType));
			}
			catch (Exception e)
			{
				KfxDbException.Raise(Galtarix.IKfxDb.KfxDbErrorEnum.CannotRetrieveColumnDefinition, e);
			}
			
            return Galtarix.IKfxDb.KfxDbDataTypeEnum._kfxTypeString;
		}

		/// <summary>
		/// Gets the field value, narrowing Int64 values that fit into an Int32.
		/// </summary>
		/// <param name="nField">The N field.</param>
		/// <returns></returns>
		private object GetFieldValueFromReader(int nField)
		{
			object oValue = m_oDataReader.GetValue(nField);
			// DBNull is not null, so database nulls pass through unchanged as DBNull.Value.
			if (oValue != null)
			{
				if (oValue.GetType().Equals(typeof(System.Int64)))
				{
					Int64 nVal = (Int64)oValue;
					// The upper bound is exclusive: Int32.MaxValue itself stays Int64, while -5
					// becomes Int32 -5.
					if (nVal >= Int32.MinValue && nVal < Int32.MaxValue)
					{
						oValue = System.Convert.ToInt32(nVal);
					}
				}
			}
			return oValue;
		}		

		#endregion
				
		#region members

		System.Data.IDataReader 	        m_oDataReader;
		private bool				m_bEOF;

		#endregion
		
	}
}
