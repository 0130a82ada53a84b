''' <summary>
''' Shared constants for the connector: backend error codes, profile field and property names,
''' lookup table specifiers, and SQL fragments. Callers join the query fragments with a table owner
''' and quoted values to build lookups by document name. Every member is Const, so no instance is
''' needed.
''' </summary>
Public Class Constants

    ''' <summary>
    ''' These hex literals have the high bit set, so VB stores them as negative Integers, and they
    ''' compare equal to signed error codes.
    ''' </summary>
    Public Const ERR_VERSION_FULL As Integer = &H800401C7
    Public Const ERR_DUPLICATE_DOCUMENT As Integer = &H800401DB
    Public Const ERR_DEFINED_LOGIN_LIBRARIES As Integer = &H800401B6
    Public Const ERR_PROFILENOTFOUND As Integer = &H800401B4
    Public Const ERR_DOESNOTHAVEPERMISSIONTOCREATEDOCUMENT = &H8004013A
    Public Const ERR_DOESNOTHAVEPERMISSIONTOCREATEFOLDER = &H8004013A
    Public Const ERR_UNABLETOCOMMUNICATEWITHBACKENDSERVER = &H800401FB
    Public Const ERR_UNABLETOADDDUPEATTACHMENT = &H8004031F
    Public Const ERR_UNABLETOCONNECTTOLIBRARY = &H800401B8
    Public Const ERR_UNABLETOCREATEDOCUMENT = &H800401FF
    Public Const ERR_INVALIDPROPERTY = &H800401CA
    Public Const ERR_INVALIDKEYWORDPROPERTY = &H800401D8
    Public Const ERR_UNABLETOCONNECTTOSERVER = &H80040447
    Public Const ERR_UNABLETOLOCATEDOCUMENTVERSION As Integer = &H80040135

    Public Const REQ_APPLICATION_LINK As String = "APPLICATION"
    Public Const REQ_AUTHOR_LINK As String = "AUTHOR_ID"
    Public Const REQ_DOCNAME_LINK As String = "DOCNAME"
    Public Const REQ_DOCTYPE_LINK As String = "TYPE_ID"
    Public Const REQ_TYPIST_LINK As String = "TYPIST_ID"
    Public Const REQ_TYPETIME_LINK As String = "TYPE_TIME"
    Public Const REQ_EDITTIME_LINK As String = "EDITING_TIME"
    Public Const REQ_APPLICATION_ID_LINK As String = "APP_ID"

    Public Const PRO_BILLABLE As String = "BILLABLE"
    Public Const PRO_STORAGETYPE As String = "STORAGETYPE"

    Public Const GEN_VER_DOC_BY_DOCNUM As String = "VerDocByDocNum"

    Public Const NO_ERROR As Integer = 0
    Public Const FIRST_ROW As Integer = 0
    Public Const FOLDER As String = "FOLDER"
    Public Const YES = "Y"
    Public Const NO = "N"

    'table strings for lookup in getlist
    Public Const TABLE_APPLICATIONS As String = "APPLICATION.APPLICATION;DOCSADM.APPS.SYSTEM_ID"
    ''' <summary>
    ''' Each table string holds two parts split by ";": the lookup field and the table key column it
    ''' resolves against.
    ''' </summary>
    Public Const TABLE_DOCUMENTTYPES As String = "DOCUMENTTYPE.TYPE_ID;DOCSADM.DOCUMENTTYPES.SYSTEM_ID"

    'Query strings for details lookup in getlist
    Public Const GET_DBOWNER_QUERY1 As String = "select dbo.sysusers.name from sysobjects, sysusers where sysusers.uid = sysobjects.uid and sysobjects.name = '"
    ''' <summary>
    ''' The whole query is QUERY1 &amp; tableName &amp; QUERY2, so for the name "profile" it reads
    ''' "... sysobjects.name = 'profile'".
    ''' </summary>
    Public Const GET_DBOWNER_QUERY2 As String = "'"
    Public Const DBOWNER As Integer = 1

    'Library level query
    Public Const LIBRARY_LEVEL_QUERY1 As String = "select docnumber from "
    ''' <summary>
    ''' Joined in order as QUERY1 &amp; owner &amp; QUERY2 &amp; docname &amp; QUERY3 &amp; owner
    ''' &amp; QUERY4 &amp; owner &amp; QUERY5, with the owner on the three table references. The
    ''' query returns profiles with that name whose docnumber is a folder that appears in no
    ''' folder_item row.
    ''' </summary>
    Public Const LIBRARY_LEVEL_QUERY2 As String = ".profile where docname = '"
    Public Const LIBRARY_LEVEL_QUERY3 As String = "' and docnumber in (select f.docnumber from "
    Public Const LIBRARY_LEVEL_QUERY4 As String = ".folder_item fi Right outer join "
    Public Const LIBRARY_LEVEL_QUERY5 As String = ".folder f on fi.docnumber = f.docnumber where (fi.docnumber is null))"

    'Folder level query
    Public Const FOLDER_LEVEL_QUERY1 As String = "select docnumber from "
    ''' <summary>
    ''' Joined as QUERY1 &amp; owner &amp; QUERY2 &amp; parentDocnumber &amp; QUERY3 &amp;
    ''' displayName &amp; QUERY4. For owner "DOCSADM", parent 42 and name "A", it becomes "select
    ''' docnumber from DOCSADM.folder_item where parent = 42 and displayname = 'A'".
    ''' </summary>
    Public Const FOLDER_LEVEL_QUERY2 As String = ".folder_item where parent = "
    Public Const FOLDER_LEVEL_QUERY3 As String = " and displayname = '"
    Public Const FOLDER_LEVEL_QUERY4 As String = "'"

    'EXCEPTION FOLDER QUERY
    Public Const EXCEPTION_FOLDER_QUERY1 As String = "select docname from "
    Public Const EXCEPTION_FOLDER_QUERY2 As String = ".profile p, "
    Public Const EXCEPTION_FOLDER_QUERY3 As String = ".documenttypes dt, "
    ''' <summary>
    ''' In SQL LIKE, "_" matches any single character, so this pattern also matches names that have
    ''' any character where the underscore stands.
    ''' </summary>
    Public Const EXCEPTION_FOLDER_QUERY4 As String = ".apps a where docname like 'EXCEPTION_%' and p.documenttype = dt.system_id and dt.type_id = 'FOLDER' and p.application = a.system_id and a.application = 'FOLDER'"

    'Library level/Folder level string indicator
    Public Const Library As Integer = 0

    'Error codes for LookupValues
    Public Const ERR_NONE = 0
    Public Const DOCNUMBER = 1
    Public Const DOCNAME = 1

    Public Const EXCEPTION_FOLDER As String = "EXCEPTION_"
    Public Const EXCEPTION_DOCUMENT As String = "EXCEPTION_"

    ''' <summary>
    ''' Separates entries when several custom properties are packed into one string.
    ''' </summary>
    Public Const STR_CUSTOMPROPERTIES_DELIMITER As String = ";"

End Class
