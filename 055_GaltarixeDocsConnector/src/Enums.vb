''' <summary>
''' Numeric codes for project, install, user and group kinds, field data types, access-right bits
''' and folder-creation modes.
''' </summary>
Public Enum CAP_BACKEND_PROJECT_TYPE
    CAP_PROJECT_TYPE_DOCUMENT = 1
    CAP_PROJECT_TYPE_PROJECT = 2
End Enum

Public Enum CAP_BACKEND_INSTALLED_TYPE
    CAP_INSTALLED_TYPE_DFS_API = 1
    CAP_INSTALLED_TYPE_RM = 2
End Enum

Public Enum CAP_SECURITY_USER_TYPE
    CAP_USER_TYPE_USER = 0
    CAP_USER_TYPE_GROUP = 1
End Enum

Public Enum CAP_SECURITY_GROUP_TYPE
    CAP_SECURITY_GROUP_PROFILE = 0
    CAP_SECURITY_GROUP_PROJECT = 1
End Enum

Public Enum CAP_DFS_DATA_TYPE
    ''' <summary>
    ''' -1 marks an unknown type and the valid codes run 0 to 4, but they are listed in descending
    ''' order, so declaration order does not match numeric order.
    ''' </summary>
    CAP_DATA_TYPE_UNKNOWN = -1                    'ERROR
    CAP_DATA_TYPE_NUMBER = 4                      'Long
    CAP_DATA_TYPE_BOOLEAN = 3                     'Long
    CAP_DATA_TYPE_TIME = 2                        'Long
    CAP_DATA_TYPE_DATE = 1                        'Long
    CAP_DATA_TYPE_TEXT = 0                        'VB String
End Enum

''' <summary>
''' Each member is a distinct power of two, so rights fit in one Integer. BackendTrustee adds them
''' up or tests them with And, and all nine together give 511.
''' </summary>
Public Enum enuAccessRights
    RS_DM_ACCESSRIGHT_VIEWPROFILE = 1
    RS_DM_ACCESSRIGHT_EDITPROFILE = 2
    RS_DM_ACCESSRIGHT_VIEWDOCUMENT = 4
    RS_DM_ACCESSRIGHT_RETRIEVEDOCUMENT = 8
    RS_DM_ACCESSRIGHT_EDITCONTENT = 16
    RS_DM_ACCESSRIGHT_COPY = 32
    RS_DM_ACCESSRIGHT_DELETE = 64
    RS_DM_ACCESSRIGHT_CONTROLACCESS = 128
    RS_DM_ACCESSRIGHT_VIEWPUBLISHEDONLY = 256
End Enum 'Backend Rights Enum

Public Enum EnuFolderCreationOption

    FOLDER_CREATE_AS_NEW_FOLDER = 1         ' A new folder is created with new project name
    FOLDER_CREATE_AS_EXCEPTION_FOLDER = 2   ' Existing folders still get created

End Enum
