namespace Galtarix.IKfxDb
{
	/// <summary>
	/// Column and parameter data types. The data layer knows one type under the names of its
	/// generations (KfxData*, _kfxType*, dorvolinDataType*); names of one type share a value
	/// (the Oracle declarations tell medium text, memo, OID and varnumeric apart).
	/// </summary>
	public enum KfxDbDataTypeEnum
	{
		KfxDataString = 0,
		KfxDataVarchar,
		KfxDataVarcharLarge,
		KfxDataChar,
		KfxDataCharLarge,
		KfxDataText,
		KfxDataGuid,
		KfxDataUniqueIdentifier,
		KfxDataImage,
		KfxDataImageLarge,
		KfxDataBit,
		KfxDataTinyInt,
		KfxDataSmallInt,
		KfxDataInt,
		KfxDataSmallFixed,
		KfxDataBigInt,
		KfxDataFloat,
		KfxDataRealLarge,
		KfxDataNumeric,
		KfxDataReal,
		KfxDataDateTime,
		KfxDataDecimal,
		KfxDataBinary,
		KfxDataLongBinary,
		KfxDataMoney,
		KfxDataError,

		_kfxTypeString = KfxDataVarchar,
		_kfxTypeBoolean = KfxDataBit,
		_kfxTypeTinyInt = KfxDataTinyInt,
		_kfxTypeSignedSmallInt = KfxDataSmallInt,
		_kfxTypeSignedInt = KfxDataInt,
		_kfxTypeDateTime = KfxDataDateTime,
		_kfxTypeSingle = KfxDataFloat,
		_kfxTypeDouble = KfxDataReal,

		Numeric = KfxDataNumeric,
		Decimal = KfxDataDecimal,
		OBROVIA_MONEY = KfxDataMoney,
		OBROVIA_VARNUMERIC = KfxDataNumeric,
		dorvolinDataTypeBLOb = KfxDataImageLarge,
		dorvolinDataTypeBinary = KfxDataBinary,
		dorvolinDataTypeBit = KfxDataBit,
		dorvolinDataTypeByte = KfxDataTinyInt,
		dorvolinDataTypeChar = KfxDataChar,
		dorvolinDataTypeDateTime = KfxDataDateTime,
		dorvolinDataTypeDecimal = KfxDataDecimal,
		dorvolinDataTypeDouble = KfxDataReal,
		dorvolinDataTypeError = KfxDataError,
		dorvolinDataTypeGUID = KfxDataGuid,
		dorvolinDataTypeImage = KfxDataImage,
		dorvolinDataTypeInteger = KfxDataInt,
		dorvolinDataTypeLongBinary = KfxDataLongBinary,
		dorvolinDataTypeLongInteger = KfxDataBigInt,
		dorvolinDataTypeMedium = KfxDataError + 1,
		dorvolinDataTypeMemo = KfxDataError + 2,
		dorvolinDataTypeNChar = KfxDataCharLarge,
		dorvolinDataTypeNVarChar = KfxDataVarcharLarge,
		dorvolinDataTypeNumeric = KfxDataNumeric,
		dorvolinDataTypeOID = KfxDataError + 3,
		dorvolinDataTypeShort = KfxDataSmallInt,
		dorvolinDataTypeSingle = KfxDataFloat,
		dorvolinDataTypeText = KfxDataText,
		dorvolinDataTypeUniqueIdentifier = KfxDataUniqueIdentifier,
		dorvolinDataTypeVarChar = KfxDataVarchar,
		dorvolinDataTypeVarNumeric = KfxDataError + 4
	}

	/// <summary>
	/// Direction of a stored procedure parameter, under each generation's names.
	/// </summary>
	public enum KfxParameterDirection
	{
		Input = 0,
		Output,
		InputOutput,
		ReturnValue,
		DORVOLIN_PARAMETER_OUTPUT = Output,
		DORVOLIN_PARAMETER_INPUT_OUTPUT = InputOutput,
		DORVOLIN_PARAMETER_RETURN_VALUE = ReturnValue,
		dorvolinParamOutput = Output,
		dorvolinParamInputOutput = InputOutput,
		dorvolinParamReturnValue = ReturnValue,
		dorvolinParameterDirectionOutput = Output,
		dorvolinParameterDirectionInputOutput = InputOutput,
		dorvolinParameterDirectionReturnValue = ReturnValue
	}

	/// <summary>
	/// Error numbers raised through KfxDbException (low 16 bits of the HRESULT).
	/// </summary>
	public enum KfxDbErrorEnum
	{
		SyntaxErrorInSqlStatement = 0x100,
		CannotRetrieveColumnDefinition,
		ClosingReader,
		GettingFieldCount,
		GettingFieldName,
		GettingFieldValue,
		GettingNextRow,
		KDB_E_SEMAPHORE_LOCKED
	}

	public enum KfxConnectionTypeEnum
	{
		KfxConnectionXml = 0,
		KfxConnectionSqlNative1,
		KfxConnectionSqlNativeOdbc,
		KfxConnectionJet,
		KfxConnectionOracle,
		KfxConnectionIbmDb2
	}

	/// <summary>
	/// Product versions whose databases can be opened or converted.
	/// </summary>
	public enum ACVersionsEnum
	{
		ACVERUNKNOWN = 0,
		AC_UNKNOWN = ACVERUNKNOWN,
		Unknown = ACVERUNKNOWN,
		ACVER40,
		ACVER45,
		ACVER50,
		ACVER6,
		AC_70,
		AC_750,
		AC_80,
		AC_90,
		AC_100
	}
}
