' Stand-in declarations of the release module's ReleaseLib type library (seeded from 024's fragment).
Imports Galtarix.SharePoint.Export
Namespace Global.Galtarix.ReleaseLib

	''' <summary>
	''' The GUID and each DispId must match the COM type library, so keep the uneven numbers 1, 11
	''' and 12 as given.
	''' </summary>
	<System.Runtime.InteropServices.ComImport()> _
	<System.Runtime.InteropServices.Guid("90990001-BEF2-11CF-9EB0-00AA0017B76A")> _
	Public Interface IIndexField

        ' Properties:
        <System.Runtime.InteropServices.DispId(1)> _
        ReadOnly Property Name() As String

        <System.Runtime.InteropServices.DispId(11)> _
        ReadOnly Property FolderClassName() As String

        <System.Runtime.InteropServices.DispId(12)> _
        ReadOnly Property FolderIndexFieldName() As String

        ReadOnly Property Type() As KfxIndexFieldType
        ReadOnly Property FieldID() As Integer
        ReadOnly Property FieldTypeName() As String
        ReadOnly Property FieldTypeDescription() As String
        ReadOnly Property FieldTypeLength() As Short
        ReadOnly Property FieldTypePrecision() As Short
        ReadOnly Property FieldTypeScale() As Short
        ReadOnly Property TableName() As String
    End Interface


    <System.Runtime.InteropServices.ComImport()> _
    <System.Runtime.InteropServices.Guid("90990004-BEF2-11CF-9EB0-00AA0017B76A")> _
  Public Interface ILink

        ' Properties:
        <System.Runtime.InteropServices.DispId(1)> _
        Property Source() As String

        <System.Runtime.InteropServices.DispId(2)> _
        Property SourceType() As Galtarix.ReleaseLib.KfxLinkSourceType

        <System.Runtime.InteropServices.DispId(3)> _
        ReadOnly Property Destination() As String
    End Interface


    ''' <summary>
    ''' DispId 6 follows 2 here; like the GUID, it is fixed by the COM library, not by declaration
    ''' order.
    ''' </summary>
    <System.Runtime.InteropServices.ComImport()> _
    <System.Runtime.InteropServices.Guid("90990002-BEF2-11CF-9EB0-00AA0017B76A")> _
  Public Interface IValue

        ' Properties:
        <System.Runtime.InteropServices.DispId(1)> _
        ReadOnly Property Destination() As String

        <System.Runtime.InteropServices.DispId(2)> _
        ReadOnly Property Value() As String

        <System.Runtime.InteropServices.DispId(6)> _
        ReadOnly Property SourceName() As String

        ReadOnly Property SourceType() As KfxLinkSourceType
    End Interface


  
	''' <summary>
	''' Values are explicit and cross COM as integers; an unset variable is 0, which reads as
	''' KFX_REL_DOCCLASS_RENAME rather than undefined.
	''' </summary>
	Public Enum KfxActionValue
		KFX_REL_UNDEFINED_ACTION = -1
        KFX_REL_DOCCLASS_RENAME = 0
        KFX_REL_BATCHCLASS_RENAME = 1
        KFX_REL_INDEXFIELD_DELETE = 2
        KFX_REL_INDEXFIELD_INSERT = 3
        KFX_REL_INDEXFIELD_RENAME = 4
        KFX_REL_BATCHFIELD_DELETE = 5
        KFX_REL_BATCHFIELD_INSERT = 6
        KFX_REL_BATCHFIELD_RENAME = 7
        KFX_REL_RELEASESETUP_DELETE = 8
        KFX_REL_IMPORT = 9
        KFX_REL_UPGRADE = 10
        KFX_REL_PUBLISH_CHECK = 11
        KFX_REL_START = 12
        KFX_REL_END = 13
        KFX_REL_FOLDERCLASS_INSERT = 14
        KFX_REL_FOLDERCLASS_RENAME = 15
        KFX_REL_FOLDERCLASS_DELETE = 16
        KFX_REL_TABLE_DELETE = 17
        KFX_REL_TABLE_INSERT = 18
        KFX_REL_TABLE_RENAME = 19
        ' The names 061 uses for the same actions.
        kEventUnknown = KFX_REL_UNDEFINED_ACTION
        kEventDocTypeRename = KFX_REL_DOCCLASS_RENAME
        kEventFieldDelete = KFX_REL_INDEXFIELD_DELETE
        kEventFieldRename = KFX_REL_INDEXFIELD_RENAME
        kEventSetupBeforeDone = KFX_REL_RELEASESETUP_DELETE
        kEventQueryUpgrade = KFX_REL_UPGRADE
        kEventSetupBeforeApply = KFX_REL_PUBLISH_CHECK
        kEventBeforeFirst = KFX_REL_START
        kEventSetupAfterLast = KFX_REL_END
        kEventContainerTypeRename = KFX_REL_FOLDERCLASS_RENAME
        kEventLookupTableDelete = KFX_REL_TABLE_DELETE
        kEventLookupTableRename = KFX_REL_TABLE_RENAME

    End Enum


    Public Enum KfxInfoReturnValue
        KFX_REL_NO_DOC_MESSAGE = -1
        KFX_REL_DOC_MESSAGE = 0
        KFX_REL_DOC_ERROR = 1
        KFX_REL_DOC_QUEUED = 2
        KFX_REL_DOC_RELEASED = 3
        kfxINFO_ERROR = KFX_REL_DOC_ERROR
    End Enum

    Public Enum KfxLinkSourceType
        KFX_REL_UNDEFINED_LINK = -1
        KFX_REL_INDEXFIELD = 0
        KFX_REL_TEXTCONSTANT = 1
        KFX_REL_VARIABLE = 2
        KFX_REL_BATCHFIELD = 3
        KFX_REL_DOCUMENTID = 4
        ' The names the scripts use for the same sources.
        KFX_REL_LOOKUPFIELD = KFX_REL_INDEXFIELD
        KfxDocField = KFX_REL_INDEXFIELD
        KfxTextConst = KFX_REL_TEXTCONSTANT
        KfxCaptureValue = KFX_REL_VARIABLE
        KfxBatchField = KFX_REL_BATCHFIELD
        KFX_REL_VALUE = KFX_REL_BATCHFIELD
        KFX_REL_INIFUNCTION = KFX_REL_VARIABLE
        KfxLinkSourceDocField = KFX_REL_INDEXFIELD
        KfxLinkSourceIndexField = KFX_REL_INDEXFIELD
        KFXLINK_SOURCE_INDEX_VALUE = KFX_REL_INDEXFIELD
        KFXLINK_SOURCE_TYPE_DICTIONARY = KFX_REL_INDEXFIELD
        KFX_LNSRC_DOC_LEVEL_INDEX_FIELD = KFX_REL_INDEXFIELD
        KFX_SOURCETYPE_INDEXFIELD = KFX_REL_INDEXFIELD
        KfxLST_IndexField = KFX_REL_INDEXFIELD
        SourceDocumentField = KFX_REL_INDEXFIELD
        KfxLinkSrcDocumentIndexField = KFX_REL_INDEXFIELD
        KfxLinkSourceConstString = KFX_REL_TEXTCONSTANT
        KfxLinkSourceStaticValue = KFX_REL_TEXTCONSTANT
        KfxLinkSourceTextConstant = KFX_REL_TEXTCONSTANT
        KFXLINK_SOURCE_USER_INPUT = KFX_REL_TEXTCONSTANT
        KFXLINK_SOURCE_TYPE_CONSTANT = KFX_REL_TEXTCONSTANT
        SOURCE_TYPE_STRING = KFX_REL_TEXTCONSTANT
        KFX_LNSRC_CONSTANT = KFX_REL_TEXTCONSTANT
        KfxLST_Other = KFX_REL_TEXTCONSTANT
        TYPE_CONSTANT = KFX_REL_TEXTCONSTANT
        SourceLiteral = KFX_REL_TEXTCONSTANT
        KfxLinkSourceKFS = KFX_REL_VARIABLE
        KfxLinkSourceValues = KFX_REL_VARIABLE
        KfxLinkSourceGaltarixValue = KFX_REL_VARIABLE
        KFXLINK_SOURCE_GALTARIX_KEY = KFX_REL_VARIABLE
        KFXLINK_SOURCE_TYPE_SYSTEM = KFX_REL_VARIABLE
        KFX_LNSRC_BATCHVARIABLE = KFX_REL_VARIABLE
        kfxLinkSourceValue = KFX_REL_VARIABLE
        SourceValue = KFX_REL_VARIABLE
        KfxLinkSourceBatchField = KFX_REL_BATCHFIELD
        KFXLINK_SOURCE_BATCH_FIELD_VALUE = KFX_REL_BATCHFIELD
        KFXLINK_SOURCE_TYPE_BATCH = KFX_REL_BATCHFIELD
        KFX_LNSRC_DOC_BATCHFIELD = KFX_REL_BATCHFIELD
        KfxLinkSrcBatchField = KFX_REL_BATCHFIELD
        kfxLinkSourceUnknown = KFX_REL_UNDEFINED_LINK
        KfxLinkSrcUnknown = KFX_REL_UNDEFINED_LINK
        TYPE_EMPTY = KFX_REL_UNDEFINED_LINK
    End Enum


    ''' <summary>
    ''' A zero default reads as KFX_REL_SUCCESS, so set the result explicitly; KFX_REL_ERROR is
    ''' listed last but still equals -1.
    ''' </summary>
    Public Enum KfxReturnValue
        KFX_REL_SUCCESS = 0
        KFX_REL_REINIT = 1
        KFX_REL_STOPPED = 2
        KFX_REL_QUEUED = 3
        KFX_REL_UNSUPPORTED = 4
        KFX_REL_ERROR = -1
        KFX_REL_DOCCLASSERROR = -2
        KFX_REL_FATALERROR = -3
        KFX_REL_FATALBATCHERROR = -4
        Success = KFX_REL_SUCCESS
        kfxRV_OK = KFX_REL_SUCCESS
        KFX_ACTION_DONE = KFX_REL_SUCCESS
        KFX_TRUE = KFX_REL_SUCCESS
        kfxRV_ERROR = KFX_REL_ERROR
    End Enum

End Namespace
