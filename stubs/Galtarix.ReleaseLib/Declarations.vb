' Stand-in declarations of the ReleaseLib types that 024's fragment lacks.

Namespace Global.Galtarix.ReleaseLib

    ''' <summary>
    ''' Data type of an index or batch field; the values are the ODBC SQL type codes.
    ''' </summary>
    Public Enum KfxIndexFieldType
        KFX_REL_UNDEFINED = 0
        KFX_REL_CHAR = 1
        KFX_REL_DECIMAL = 3
        kfxFieldTypeUndefined = KFX_REL_UNDEFINED
        kfxIFT_Default = KFX_REL_UNDEFINED
        SQL_CHAR = KFX_REL_CHAR
        TYPE_STRING = KFX_REL_CHAR
        KFX_FIELDDATATYPE_CHAR_STRING = KFX_REL_CHAR
        kfxFieldTypeValue = KFX_REL_CHAR
    End Enum

    ''' <summary>
    ''' What holds an index field: nothing (the document), a folder class or an index table.
    ''' </summary>
    Public Enum FieldContainerType
        KfxFCTNone = 0
        KfxFCTFolder = 1
        KfxFCTTable = 2
    End Enum

    Public Enum KfxStorageType
        kfxStorageFile = 0
    End Enum

    Public Interface IBatchField
        ReadOnly Property Name() As String
        ReadOnly Property Type() As KfxIndexFieldType
    End Interface

    Public Interface IBatchFields
        Inherits IEnumerable
        ReadOnly Property Count() As Integer
    End Interface

    Public Interface ICustomProperty
        ReadOnly Property Name() As String
        Property Value() As String
    End Interface

    Public Interface IImageFile
        ReadOnly Property FileName() As String
        ReadOnly Property ImageType() As Integer
        ReadOnly Property NonImageFileExtension() As String
        ReadOnly Property RawOriginalFileName() As String
        Sub Copy(Optional ByVal Directory As String = "")
        Sub Delete(Optional ByVal Directory As String = "")
    End Interface

    Public Interface ITextFile
        ReadOnly Property FileName() As String
    End Interface

End Namespace
