' Defines the integer IDs of the macros. Each ID becomes MacroEntry.Id and, through MainModule,
' the digits of the resource key for the macro's localized name.
Option Strict On
Option Explicit On


''' <summary>
''' Globally visible resource constants
''' </summary>
Friend Module Resource

    ''' <summary>
    ''' Values from 2000 hold macros needing no batch or document, values from 2100 batch macros,
    ''' from 2200 document macros, and from 2400 sequence and UTC values.
    ''' </summary>
    Public Const ID_MACRO_TIME As Integer = 2000

    Public Const ID_MACRO_DATE As Integer = 2001

    Public Const ID_MACRO_USER_NAME As Integer = 2002

    Public Const ID_MACRO_STATION_ID As Integer = 2003

    Public Const ID_MACRO_SITE_ID As Integer = 2004

    ''' <summary>
    ''' This value lies among the document IDs even though AddMacros registers it with flag 0.
    ''' Macros are looked up by name, so the order of the values has no effect.
    ''' </summary>
    Public Const ID_MACRO_STATION_ID_COMMON_NAME As Integer = 2217

    Public Const ID_MACRO_BATCH_ID As Integer = 2100

    Public Const ID_MACRO_BATCH_NAME As Integer = 2101

    Public Const ID_MACRO_BATCH_DESC As Integer = 2102

    Public Const ID_MACRO_BATCH_REFERENCE_ID As Integer = 2103

    Public Const ID_MACRO_BATCH_DATE As Integer = 2110

    Public Const ID_MACRO_BATCH_TIME As Integer = 2111

    Public Const ID_MACRO_BATCH_CR_ID As Integer = 2120

    Public Const ID_MACRO_BATCH_SCAN_ID As Integer = 2121

    Public Const ID_MACRO_BATCH_INDEX_ID As Integer = 2122

    Public Const ID_MACRO_BATCH_INDEX_OLD_ID As Integer = 2123

    Public Const ID_MACRO_BATCH_SCAN_USER_ID As Integer = 2124

    Public Const ID_MACRO_BATCH_CLASS As Integer = 2130

    Public Const ID_MACRO_DOC_COUNT As Integer = 2140

    Public Const ID_MACRO_SEQUENCE_NUMBER As Integer = 2400

    Public Const ID_MACRO_UTC_OFFSET As Integer = 2401

    Public Const ID_MACRO_DOC_ID As Integer = 2200

    Public Const ID_MACRO_DOC_FORM As Integer = 2201

    Public Const ID_MACRO_DOC_CLASS As Integer = 2202

    Public Const ID_MACRO_DOC_THIN_CLIENT_VALIDATION_USER As Integer = 2203

    Public Const ID_MACRO_DOC_FIRST_PAGE_ORIGINAL_FILE_NAME As Integer = 2204

    Public Const ID_MACRO_REPOSITORY_DOCUMENT_ID As Integer = 2205

    ''' <summary>
    ''' This value sits beside the two custom-field IDs (2300 and 2301) rather than among the other
    ''' document IDs.
    ''' </summary>
    Public Const ID_MACRO_DOC_GUID As Integer = 2302

    Public Const ID_MACRO_FIRST_ENDORSER As Integer = 2210

    Public Const ID_MACRO_FIRST_IMAGE_ADDRESS As Integer = 2211

    Public Const ID_MACRO_FIRST_ROLL_NUMBER As Integer = 2212

    Public Const ID_MACRO_OPERATOR_USERID As Integer = 2213

    Public Const ID_MACRO_OPERATOR_USERNAME As Integer = 2214

    Public Const ID_MACRO_OPERATOR_USERDESCRIPTION As Integer = 2215

    ''' <summary>
    ''' Every custom batch field gets this same ID from InitBatchField, and every environment field
    ''' gets 2301 from InitEnvField. Id therefore cannot tell two custom fields apart; their names
    ''' and the IsBatchField and IsEnvField flags do.
    ''' </summary>
    Public Const ID_MACRO_BATCH_FIELD As Integer = 2300

    Public Const ID_MACRO_ENV_FIELD As Integer = 2301

    ''' <summary>
    ''' These two constants are Short rather than Integer, and AddMacros does not register them as
    ''' macros.
    ''' </summary>
    Public Const IDS_UTC_PREFIX As Short = 2402

    Public Const IDS_UTC_POSTFIX As Short = 2403

    Public Const ID_MACRO_QUEUE As Integer = 2501

End Module
