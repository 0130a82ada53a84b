' Builds and holds the catalogue of built-in macros that other code looks up by name. The module's
' Sub New runs once, before the module is first used, and calls AddMacros. For each resource ID,
' AddMacros fetches the macro's name in the current UI language and registers a MacroEntry under
' that name. It also records a pair of mappings between that localized name and a fixed English
' universal name. AddMacro fills the three dictionaries together, one entry in each per macro, and
' ClearMacros empties all three, so lookups by either name line up.
Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Runtime.InteropServices


''' <summary>
''' Holds the macro collections that support common string variable
''' processing in scanning and export applications.
''' This allows the application to
'''   Work with variable names independant of locale-specific language (e.g.,
'''     English) or version to version naming differences
'''   Be able to test for the existance of variables names when entering
'''     through a UI
''' </summary>
Module MainModule
#Region "Declarations and Constructors"
#Region "Constant Definitions"

    '''<summary>
    ''' Macro type Constants from AADB.h
    ''' </summary>
    Public Const lNeedsBatch As Integer = 1
    ''' <summary>
    ''' The need flags are separate bits (1, 2, 4, 8) so they can be combined with Or and tested
    ''' with And. For example, lNeedsBatch Or lNoDisplay gives 5, and 5 And lNoDisplay is 4, which
    ''' is nonzero, so the hidden bit is set.
    ''' </summary>
    Public Const lNeedsDoc As Integer = 2
    Public Const lNoDisplay As Integer = 4
    Public Const lNeedsBatchDef As Integer = 8
    ''' <summary>
    ''' These type codes end up in MacroEntry.SqlType. No constant here has the value 11, so
    ''' SQL_VARCHAR jumps to 12. InitEnvField always gives environment fields SQL_VARCHAR.
    ''' </summary>
    Public Const SQL_UNKNOWN_TYPE As Integer = 0
    Public Const SQL_CHAR As Integer = 1
    Public Const SQL_NUMERIC As Integer = 2
    Public Const SQL_DECIMAL As Integer = 3
    Public Const SQL_INTEGER As Integer = 4
    Public Const SQL_SMALLINT As Integer = 5
    Public Const SQL_FLOAT As Integer = 6
    Public Const SQL_REAL As Integer = 7
    Public Const SQL_DOUBLE As Integer = 8
    Public Const SQL_DATE As Integer = 9
    Public Const SQL_TIME As Integer = 10
    Public Const SQL_VARCHAR As Integer = 12

#End Region
#Region "Globals"

    ''' <summary>
    ''' Macros Collection
    ''' </summary>
    Public entryCollection As New SortedDictionary(Of String, MacroEntry)(StringComparer.InvariantCultureIgnoreCase)

    ''' <summary>
    ''' Search Name To Universal Name Mapping
    ''' </summary>
    Public searchToUniversalName As New SortedDictionary(Of String, String)(StringComparer.InvariantCultureIgnoreCase)

    ''' <summary>
    ''' Universal Name To Search Name Mapping
    ''' </summary>
    Public universalToSearchName As New SortedDictionary(Of String, String)(StringComparer.InvariantCultureIgnoreCase)
#End Region
#End Region
#Region "CONSTRUCTOR"
    '''<summary>
    ''' Constructor of the module
    '''</summary>
    Sub New()
        'Initialize Macro Collection
        AddMacros()
    End Sub
#End Region
#Region "Variables CTOR Support: AddMacros"
    ''' <summary>
    ''' Used by constructor to add macros
    ''' </summary>
    Public Sub AddMacros()
        ' Each call below passes four arguments and so resolves to the private overload, which
        ' looks up the localized name itself. Running this a second time without ClearMacros
        ' throws ArgumentException at the first repeated name, because SortedDictionary.Add
        ' rejects a key that is already present.
        Dim macroID As Integer

        ' Add all this version's legal (multi-lingual) macros to the variables
        ' collection. 
        macroID = Resource.ID_MACRO_TIME
        AddMacro(macroID, 0, SQL_TIME, "Current Time")

        macroID = Resource.ID_MACRO_DATE
        AddMacro(macroID, 0, SQL_DATE, "Current Date")

        macroID = Resource.ID_MACRO_USER_NAME
        AddMacro(macroID, 0, SQL_VARCHAR, "User Name")

        macroID = Resource.ID_MACRO_STATION_ID
        AddMacro(macroID, 0, SQL_VARCHAR, "Station ID")

        macroID = Resource.ID_MACRO_STATION_ID_COMMON_NAME
        AddMacro(macroID, 0, SQL_VARCHAR, "StationIDCommonName")

        macroID = Resource.ID_MACRO_SITE_ID
        AddMacro(macroID, 0, SQL_INTEGER, "Site ID")

        ' PR 119141
        macroID = Resource.ID_MACRO_SEQUENCE_NUMBER
        AddMacro(macroID, 0, SQL_INTEGER, "Sequence Number")

        macroID = Resource.ID_MACRO_UTC_OFFSET
        AddMacro(macroID, 0, SQL_VARCHAR, "UTC Offset")

        macroID = Resource.ID_MACRO_BATCH_ID
        AddMacro(macroID, lNeedsBatch, SQL_VARCHAR, "Batch ID")

        macroID = Resource.ID_MACRO_BATCH_NAME
        AddMacro(macroID, lNeedsBatch, SQL_VARCHAR, "Batch Name")

        macroID = Resource.ID_MACRO_BATCH_DESC
        AddMacro(macroID, lNeedsBatch, SQL_VARCHAR, "Batch Description")

        macroID = Resource.ID_MACRO_BATCH_REFERENCE_ID
        AddMacro(macroID, lNeedsBatch, SQL_VARCHAR, "Batch Reference ID")

        macroID = Resource.ID_MACRO_BATCH_DATE
        AddMacro(macroID, lNeedsBatch, SQL_DATE, "Batch Creation Date")

        macroID = Resource.ID_MACRO_BATCH_TIME
        AddMacro(macroID, lNeedsBatch, SQL_TIME, "Batch Creation Time")

        macroID = Resource.ID_MACRO_BATCH_CR_ID
        AddMacro(macroID, lNeedsBatch, SQL_VARCHAR, "Batch Creator's Station ID")

        macroID = Resource.ID_MACRO_BATCH_SCAN_ID
        AddMacro(macroID, lNeedsBatch, SQL_VARCHAR, "Scan Operator's Station ID")

        macroID = Resource.ID_MACRO_BATCH_SCAN_USER_ID
        AddMacro(macroID, lNeedsBatch, SQL_VARCHAR, "Scan Operator's User ID")


        macroID = Resource.ID_MACRO_BATCH_INDEX_ID
        AddMacro(macroID, lNeedsBatch, SQL_VARCHAR, "Validation Operator's Station ID")

        macroID = Resource.ID_MACRO_BATCH_INDEX_OLD_ID
        ' This entry and Queue carry lNoDisplay on top of lNeedsBatch (value 5). They are still
        ' registered and mapped like every other macro, so any hiding depends on code that reads
        ' Flags.
        AddMacro(macroID, lNeedsBatch Or lNoDisplay, SQL_VARCHAR, "Index Operator's Station ID")

        macroID = Resource.ID_MACRO_DOC_COUNT
        AddMacro(macroID, lNeedsBatch, SQL_INTEGER, "Document Count")

        macroID = Resource.ID_MACRO_BATCH_CLASS
        ' This is the only macro that uses lNeedsBatchDef rather than lNeedsBatch.
        AddMacro(macroID, lNeedsBatchDef, SQL_VARCHAR, "Batch Class Name")

        macroID = Resource.ID_MACRO_DOC_ID
        AddMacro(macroID, lNeedsDoc, SQL_INTEGER, "Document ID")

        macroID = Resource.ID_MACRO_DOC_FORM
        AddMacro(macroID, lNeedsDoc, SQL_VARCHAR, "Document Form Name")

        macroID = Resource.ID_MACRO_DOC_CLASS
        AddMacro(macroID, lNeedsDoc, SQL_VARCHAR, "Document Class Name")

        macroID = Resource.ID_MACRO_DOC_THIN_CLIENT_VALIDATION_USER
        AddMacro(macroID, lNeedsDoc, SQL_VARCHAR, "Remote Validation User ID")

        macroID = Resource.ID_MACRO_DOC_FIRST_PAGE_ORIGINAL_FILE_NAME
        AddMacro(macroID, lNeedsDoc, SQL_VARCHAR, "First Page Original File Name")

        macroID = Resource.ID_MACRO_DOC_GUID
        AddMacro(macroID, lNeedsDoc, SQL_VARCHAR, "Document GUID")

        macroID = Resource.ID_MACRO_FIRST_ENDORSER
        AddMacro(macroID, lNeedsDoc, SQL_VARCHAR, "First Page Endorsing String")

        macroID = Resource.ID_MACRO_FIRST_IMAGE_ADDRESS
        AddMacro(macroID, lNeedsDoc, SQL_INTEGER, "First Page Image Address")

        macroID = Resource.ID_MACRO_FIRST_ROLL_NUMBER
        AddMacro(macroID, lNeedsDoc, SQL_INTEGER, "First Page Roll Number")

        macroID = Resource.ID_MACRO_REPOSITORY_DOCUMENT_ID
        AddMacro(macroID, lNeedsDoc, SQL_VARCHAR, "Repository Document ID")

        ' The operator macros use flag 0, like the time and station macros, so they need neither a
        ' batch nor a document.
        macroID = Resource.ID_MACRO_OPERATOR_USERID
        AddMacro(macroID, 0, SQL_VARCHAR, "Operator User ID")

        macroID = Resource.ID_MACRO_OPERATOR_USERNAME
        AddMacro(macroID, 0, SQL_VARCHAR, "Operator Name")

        macroID = Resource.ID_MACRO_OPERATOR_USERDESCRIPTION
        AddMacro(macroID, 0, SQL_VARCHAR, "Operator Description")

        macroID = Resource.ID_MACRO_QUEUE
        AddMacro(macroID, lNeedsBatch Or lNoDisplay, SQL_VARCHAR, "Queue")

    End Sub
#End Region
#Region "Method: ClearMacros"
    ''' <summary>
    ''' Empties all three dictionaries together so they stay in step. After this, AddMacros can run
    ''' again and fetch names for the UI culture current at that moment without hitting duplicate
    ''' keys.
    ''' </summary>
    Public Sub ClearMacros()
        entryCollection.Clear()
        searchToUniversalName.Clear()
        universalToSearchName.Clear()
    End Sub
#End Region
#Region "Method: AddMacro"
    ''' <summary>
    ''' The parent of these functions doesn't really belong to the
    ''' ValvoNia definition but since each string resource has
    ''' to be individually added, a simple little helper function is 
    ''' implemented within this copy of the code.
    ''' </summary>
    Public Sub AddMacro(ByVal nStringResource As Integer, ByVal strLocalizedName As String, ByVal nFlags As Integer, ByVal nType As Integer, ByVal strUniversalName As String)
        ' The localized name and the universal name must both be new and non-null, compared
        ' case-insensitively. Add throws ArgumentException on a duplicate and
        ' ArgumentNullException on Nothing. Any dictionary already updated earlier in the same
        ' call keeps its new entry.
        Dim pEntry As MacroEntry

        pEntry = New Global.Galtarix.MacroInfo.MacroEntry
        pEntry.Init(nStringResource, strLocalizedName, nFlags, nType)
        ' Init stores strLocalizedName as Name, so entryCollection and searchToUniversalName share
        ' the same keys. A lookup in any letter case, such as "batch id" for "Batch ID", finds the
        ' entry.
        entryCollection.Add(pEntry.Name, pEntry)

        searchToUniversalName.Add(strLocalizedName, strUniversalName)


        ' The reverse map turns a fixed universal name into the name shown in the current
        ' language, and it must hold exactly one entry per universal name.
        universalToSearchName.Add(strUniversalName, strLocalizedName)
    End Sub

#End Region
#Region "Helper function used to redirect call to add macro"
    Private Sub AddMacro(ByRef lStringResource As Integer, ByVal lFlags As Integer, ByVal lType As Integer, ByVal strUniversalName As String)
        ' The resource key is "str" followed by the ID's digits, so ID_MACRO_TIME (2000) gives
        ' "str2000". GetString resolves the key for the current UI culture and returns Nothing
        ' when no such resource exists; AddMacro then fails at the first dictionary Add.
        Dim strLocalizedName As String = My.Resources.ResourceManager.GetString("str" & lStringResource)
        AddMacro(lStringResource, strLocalizedName, lFlags, lType, strUniversalName)
    End Sub
#End Region

End Module
