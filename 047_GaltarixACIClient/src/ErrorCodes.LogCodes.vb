Option Explicit On

' Codes the client's error and activity logs take beside the message numbers of ErrorCodes.vb.
Partial Module ErrorCodes

    ''' <summary>Second log code of an error that a retry may clear.</summary>
    Public Const eeTransient As Integer = 1

    ''' <summary>Errors that carry a message of their own.</summary>
    Public Enum Cases
        NoSuchFolder = ErrorCodes.absErrorRestoringDictionaryBadPath
    End Enum

End Module

''' <summary>Third log code: which side logged the error.</summary>
Public Enum LogSource
    Client = 1
    Server = 2
End Enum

''' <summary>Activity-log messages of a batch download (the numbers of ErrorCodes.vb).</summary>
Public Enum LogCodeEnum
    NEW_BatchDownloaded = ErrorCodes.absInfoBatchDownloaded
    ERR_NoBatchDownloaded = ErrorCodes.absErrorDownloadingBatch
End Enum

''' <summary>Status messages of a failed database access.</summary>
Public Enum DatabaseErrorStringEnum
    DatabaseAccessFailed = ErrorCodes.absErrorInternal
End Enum

''' <summary>How the suite keeps batches: in their batch database or as XML.</summary>
Public Enum ACStorageOption
    MDBStorageOption = 0
    XMLStorageOption = 1
End Enum

''' <summary>The log codes LicenseSync passes when it logs an error: the defaults.</summary>
Public Module LicenseLogCodes
    Public Const athDefault As Integer = 0
    Public Const ascDefault As Integer = 0
End Module

Namespace Global.Galtarix.RENLETEC
    ''' <summary>Lock modes of the ACI semaphores.</summary>
    Public Module ACICommon
        ''' <summary>Read-write, exclusive.</summary>
        Public Const ACI_RWEX As Short = 1
    End Module
End Namespace
