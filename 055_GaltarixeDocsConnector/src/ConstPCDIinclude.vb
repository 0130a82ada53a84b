''' <summary>
''' Shared constants for the connector: default form names, trustee type codes, a full-rights mask
''' and many "%"-prefixed token strings. Every member is a Const, so each value is fixed when the
''' code is compiled and is read as ConstPCDIinclude.Name without creating an instance.
''' </summary>
Public Class ConstPCDIinclude


    Public Const PCDDEFAULT_SEARCH_FORM As String = "cyd_defqbe"
    Public Const PCDDEFAULT_LOOKUP_FORM As String = "def_qbe"
    Public Const PCDDEFAULT_APPLICATION_FORM As String = "cyd_cmnapps"
    Public Const PCDDEFAULT_DOCUMENTTYPES_FORM As String = "v_typesdoc"
    Public Const PCDDEFAULT_VERSIONS As String = "cyd_cmnversions"
    'Trustee types
    Public Const PCD_TRUSTEE_GROUP_TYPE As Int16 = 1
    ''' <summary>
    ''' Here a group is 1 and a person is 2, but CAP_SECURITY_USER_TYPE in Enums.vb uses 0 for a
    ''' user and 1 for a group, so one coding can't stand in for the other without mapping.
    ''' </summary>
    Public Const PCD_TRUSTEE_PERSON_TYPE As Int16 = 2
    ''' <summary>
    ''' 255 is 1+2+4+8+16+32+64+128, every enuAccessRights bit up to CONTROLACCESS but not
    ''' VIEWPUBLISHEDONLY (256); BackendTrustee.VerifyRights demands exactly these bits once
    ''' CONTROLACCESS is set.
    ''' </summary>
    Public Const PCD_RIGHTS_FULL As Int16 = 255
    Public Const PCD_TARGET_LIBRARY_TOKEN As String = "%TARGET_LIBRARY"
    Public Const PCD_DOCUMENT_NUMBER_TOKEN As String = "%DOCUMENT_NUMBER"
    Public Const PCD_VERSION_ID_TOKEN As String = "%VERSION_ID"
    Public Const PCD_OBJECT_IDENTIFIER_TOKEN As String = "%OBJECT_IDENTIFIER"
    Public Const PCD_STATUS_TOKEN As String = "%STATUS"
    Public Const PCD_LOCK_TOKEN As String = "%LOCK"
    Public Const PCD_UNLOCK_TOKEN As String = "%UNLOCK"
    Public Const PCD_VERSION_DIRECTIVE_TOKEN As String = "%VERSION_DIRECTIVE"
    Public Const PCD_DELETE_VERSION_TOKEN As String = "%PCD_DELETE_VERSION"
    Public Const PCD_NEW_VERSION_TOKEN As String = "%PCD_NEW_VERSION"
    Public Const PCD_KEYWORD_DIRECTIVE_TOKEN As String = "%KEYWORD"
    Public Const PCD_FULLTEXT_DIRECTIVE_NAME As String = "FULLTEXT"
    ''' <summary>
    ''' Holds the enum member's name as text, not its value 3.
    ''' </summary>
    Public Const PCD_FULLTEXT_DIRECTIVE_DATATYPE As String = "CAP_DATA_TYPE_BOOLEAN"
    Public Const PCD_VERSION_COMMENT_TOKEN As String = "%VERSION_COMMENT"
    Public Const PCD_PRIMARY_KEY_TOKEN As String = "%PRIMARY_KEY"
    Public Const PCD_VERIFY_ONLY_TOKEN As String = "%VERIFY_ONLY"
    Public Const PCD_YES_TOKEN As String = "%YES"
    Public Const PCD_CONTENT_TOKEN As String = "%CONTENT"
    Public Const PCD_FORM_LIST_TYPE_TOKEN As String = "%FORM_LIST_TYPE"
    Public Const PCD_FORM_NAME_TOKEN As String = "%FORM_NAME"
    Public Const PCD_FORM_TITLE_TOKEN As String = "%FORM_TITLE"
    Public Const PCD_FORM_DEFAULT_PRIMARY_TOKEN As String = "%FORM_DEFAULT_PRIMARY"
    Public Const PCD_FORM_PROFILE_DEFAULTS_TOKEN As String = "%FORM_PROFILE_DEFAULTS"
    Public Const PCD_PROFILE_FORM_LIST_TOKEN As String = "%PROFILE"
    'OTD-51587/TASK-20621
    Public Const PCD_ATTACHMENT_ID As String = "%ATTACHMENT_ID"
    Public Const PCD_ATTACHMENT_ADD As String = "%ADD_ATTACHMENT"

End Class
