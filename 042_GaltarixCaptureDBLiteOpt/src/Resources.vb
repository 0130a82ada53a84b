' Holds the error code constants, element attribute column names and the enumerations used across
' the module. It also provides two helpers: one builds numbered error messages from string
' resources, and the other rejects malformed GUID strings with error 12008.
Option Compare Text

Imports Galtarix.Capture.SDK.Data

Module Utility
    ' Error messages
    Public Const c_nSeverityError As Integer = 1
    Public Const c_nFacilityControl As Integer = 10 ' 0x00A0000  this comes from ACCustom.h

    ''' <summary>
    ''' Shifts have higher precedence than Or, so this is (1 &lt;&lt; 31) Or (10 &lt;&lt; 16), which
    ''' is &amp;H80000000 Or &amp;HA0000 = &amp;H800A0000, a negative Integer.
    ''' </summary>
    Public Const c_nHResultFilter As Integer = c_nSeverityError << 31 Or c_nFacilityControl << 16


    ' ElementData column names
    Public Const c_strATTRIB_NAME As String = "Name"
    Public Const c_strATTRIB_VALUE As String = "Value"


    Public Const c_strATTRIB_PAGENUMBER As String = "PageNumber"
    Public Const c_strATTRIB_CONFIDENCE As String = "Confidence"
    Public Const c_strATTRIB_ZONETOP As String = "ZoneTop"
    Public Const c_strATTRIB_RECOGNITIONTYPE As String = "RecognitionType"
    Public Const c_strATTRIB_ZONELEFT As String = "ZoneLeft"
    Public Const c_strATTRIB_ZONEWIDTH As String = "ZoneWidth"
    Public Const c_strATTRIB_ZONEHEIGHT As String = "ZoneHeight"
    Public Const c_strATTRIB_ROWNUMBER As String = "RowNumber"
    Public Const c_strATTRIB_AUTOINDEXED As String = "AutoIndexed"
    Public Const c_strATTRIB_MARKEDVALUE As String = "MarkedValue"
    Public Const c_strATTRIB_KEYSTROKES As String = "KeyStrokes"
    Public Const c_strATTRIB_CONFIDENTCHARS As String = "ConfidentChars"
    Public Const c_strATTRIB_VALID As String = "Valid"
    Public Const c_strATTRIB_USERCHANGED As String = "UserChanged"  ' 6.0 Changed Attribute


#Region "Error Throwing Functions"
    ''' <summary>
    ''' The text comes from resource "str" &amp; number, so 11001 reads "str11001". The result looks
    ''' like "[11001] Galtarix.Capture.DBLiteOpt: &lt;text&gt; (&lt;info&gt;)".
    ''' </summary>
    Public Function GetErrorMessage(ByVal lErrorNumber As Integer, ByVal strInfo As String) As String
        Dim strMsg As String

        strMsg = "[" & lErrorNumber & "] Galtarix.Capture.DBLiteOpt: " + RENLETEC.Error.KfxResourceManager.ReplaceProductTokens(My.Resources.ResourceManager.GetString("str" & lErrorNumber))

        ' An empty info string adds nothing, so GetErrorMessage(12008, "") ends right after the
        ' resource text.
        If strInfo <> "" Then
            strMsg &= " (" & strInfo & ")"
        End If

        Return strMsg
    End Function

#End Region

#Region "Generic Utility functions"
    ''' <summary>
    ''' Null and empty strings pass. Otherwise only a braced form that the Guid constructor accepts
    ''' passes; for example, "{" followed by 32 hex digits in 8-4-4-4-12 groups and then "}" returns
    ''' normally, while the same digits without braces throw 12008.
    ''' </summary>
    Friend Sub ValidateGuid(ByVal strGUID As String)
        ' If string is empty or null, just return, otherwise, throw if GUID is invalid.
        If String.IsNullOrEmpty(strGUID) Then
            Return
        End If

        Try
            If (strGUID.StartsWith("{") AndAlso strGUID.EndsWith("}")) Then
                Dim oGuid As New Guid(strGUID)
                Return
            End If
        Catch
            ' A braced string that the Guid constructor cannot parse ends up here and gets the
            ' same 12008 error as an unbraced string.
            Throw New Galtarix.Capture.SDK.Data.InvalidOperationException(GetErrorMessage(12008, ""), CType(12008, ACDataElementErrorValue))
        End Try
        Dim strMsg As String = GetErrorMessage(12008, "")
        Throw New Galtarix.Capture.SDK.Data.InvalidOperationException(strMsg, CType(12008, ACDataElementErrorValue))
    End Sub
#End Region
End Module

#Region "Enumerations"
''' <summary>
''' Numbering starts at 1 and counts up in declaration order, so PagesScanned is 2, Unknown is 16
''' and BatchFieldID is 17.
''' </summary>
Enum CustomFieldName
    DocDefID = 1
    PagesScanned
    PagesDeleted
    DocumentsCreated
    DocumentsDeleted
    ChangedFormTypes
    PagesReplaced
    Completed
    ManualKeystrokes
    IcrKeyStrokes
    OcrKeyStrokes
    OmrKeyStrokes
    BarKeyStrokes
    BitonalImageFile
    ProcessID
    Unknown
    BatchFieldID
    BatchDefFolderDefID
    BatchDefID
    BatchID
    Priority
    ImageFile
    Extension
    FormDefID
    FolderDefID
    DatabaseVersion
    Value
    MarkedValue
End Enum

''' <summary>
''' Member names must match table names exactly, because KfxTableWrapper parses the name into this
''' enum; BatchDocument is 5, BatchPage is 6 and Unknown is 8.
''' </summary>
Enum CustomTableName
    BatchTotal = 1
    ReleaseSetup
    PDFProperty
    Batch
    BatchDocument
    BatchPage
    BatchStatistics
    Unknown
    BatchField
    UserField
    BatchDef_DocDef
    FolderCreationRule
    BatchTable
    BatchTableRow
    BatchFolder
    IndexFields
    DocumentCustomStorageStrings
    TableRowField
End Enum

''' <summary>
''' Numbering starts at 1, so the bracketed members keep their order: Boolean is 4, Single is 9 and
''' Double is 10.
''' </summary>
Enum KfxDataTypeEnum
    AutoNumber = 1
    SharedAutoNumber
    MaxIdAutoNumber
    [Boolean]
    Int8
    Int16
    Int32
    Int64
    [Single]
    [Double]
    VarChar
    [DateTime]
    Blob
    Memo
    FieldMemo
    NoteMemo
    Table
    SetupAutoNumber
    BatchAutoNumber
    BatchID
    Signature
    ExtMemo
    UniqueIdentifier
    Shadowed
    Sid
    GenerateGUID
    Sysname
    GenerateUniqueIdentifier
    TimeStamp
    Interval
End Enum
#End Region
