''' <summary>
''' Holds the integer codes and fixed strings that the profile code shares. `TableType` tells the
''' profile rights checks, such as `ProfileCapture.HasRight` and `ShowAssignedProfiles` with
''' `BatchDefIDTable`, which kind of item a right or assignment belongs to. `ProfileRight` numbers
''' the individual rights. The `PFResources` module adds integer identifiers for the user and group
''' profile pages and actions, along with the display names of the capture modules.
''' </summary>
Public Enum TableType
    RightsTable = 1
    ''' <summary>
    ''' `ProfileTable` is the same value as `RightsTable` (both 1), so any comparison or switch on
    ''' `TableType` treats the two names as one case.
    ''' </summary>
    ProfileTable = RightsTable
    ProcessTable = 2
    BatchDefIDTable = 3
End Enum

''' <summary>
''' The rights run from 1 to 12 with no gaps, so a new right takes the next number after 12.
''' </summary>
Public Enum ProfileRight
    AdminRight = 1
    AdminUtilityRight = 2
    ProfilesEditingRight = 3
    BatchEditingRight = 4
    TrackingChangeRight = 5
    ReportsRight = 6
    BatchRoutingEditRight = 7 ' ES 87807 - 10/08/2007 - New right added for linked Batch Classes only
    SelectingSeparationProfileRight = 8 'CR:703 2/11/2015 New right added in product
    ModifyingRSACompressionRight = 9 'CR:703
    RunningRSAInteractivelyRight = 10 'CR:703
    ModifyingScannerProfilesRight = 11 'CR:703
    QueueStatusEditingRight = 12 'CR:12833 7/25/2022 New right added for updating queue status
End Enum

Module PFResources

    Private Const HIDD_OFFSET As Integer = &H20000

    ''' <summary>
    ''' These identifiers are consecutive, from 156512 to 156526; a new entry continues the sequence
    ''' at 156527.
    ''' </summary>
    Public Const HIDD_USER_PROFILES_SETUP As Integer = 156512
    Public Const HIDD_USER_PROFILES_PROPERTIES_GENERAL As Integer = 156513
    Public Const HIDD_USER_PROFILES_PROPERTIES_BATCH_CLASSES As Integer = 156514
    Public Const HIDD_USER_PROFILES_PROPERTIES_MODULES As Integer = 156515
    Public Const HIDD_USER_PROFILES_PROPERTIES_MEMBERS As Integer = 156516

    Public Const HIDD_USER_PROFILES_ASSIGNED_USERS As Integer = 156517
    Public Const HIDD_USER_PROFILES_ASSIGNED_GROUPS As Integer = 156518

    Public Const HIDD_GROUP_PROFILES_PROPERTIES_GENERAL As Integer = 156519
    Public Const HIDD_GROUP_PROFILES_PROPERTIES_BATCH_CLASSES As Integer = 156520
    Public Const HIDD_GROUP_PROFILES_PROPERTIES_MODULES As Integer = 156521
    Public Const HIDD_GROUP_PROFILES_PROPERTIES_MEMBERS As Integer = 156522

    Public Const HIDD_USER_PROFILES_LINK As Integer = 156523
    Public Const HIDD_USER_PROFILES_LOGIN As Integer = 156524
    Public Const HIDD_USER_PROFILES_CHANGE_PASSWORD As Integer = 156525
    Public Const HIDD_USER_PROFILES_ENABLE_USERPROFILES As Integer = 156526

    ''' <summary>
    ''' Match these names by their text. For example, `c_strRelease` holds "Export" and not a string
    ''' spelled like its name.
    ''' </summary>
    Public Const c_strBatchManager As String = "Batch Manager"
    Public Const c_strCustomModule As String = "Custom Module"
    Public Const c_strPdfGenerator As String = "PDF Generator"
    Public Const c_strOcrFullText As String = "OCR Full Text"
    Public Const c_strQualityControl As String = "Quality Control"
    Public Const c_strRelease As String = "Export"
    Public Const c_strRecognitionServer As String = "Recognition Server"
    Public Const c_strScan As String = "Scan"
    Public Const c_strValidation As String = "Validation"
    Public Const c_strVerification As String = "Verification"
    Public Const c_strBatchClassImg As String = "Batch Class"

End Module
