' What the remote site's client (047) and the web-transfer client share: transfer status, the
' central site's identity and the server-settings contract.
Namespace ACISInterface

    ''' <summary>
    ''' The status of a transfer (TID) at the central site: the ge* names are the central site's TID
    ''' status numbers (048's TIDStatus: 0 none, 1 not started, 2 in progress, 3 completed, 4 error,
    ''' 5 needs cleanup), the ACIS_* names the same numbers as a batch upload reads them (none: not
    ''' started; not started: good, waiting for the insert; in progress: submitted; completed: the
    ''' central site is done with it; needs cleanup: suspended there). ACIS_NO_CONNECTION and
    ''' ACIS_USER_ABORT come from the remote side: the central site could not be reached, the user
    ''' stopped the transfer.
    ''' </summary>
    Public Enum ACITransferStatusEnum
        geIdle = 0
        gePending = 1
        geActive = 2
        geCompleted = 3
        geError = 4
        geCanceling = 5
        geExists = 6
        ACIS_TRANSFER_UNSTARTED = geIdle
        ACIS_TRANSFER_GOOD = gePending
        ACIS_TRANSFER_SUBMITTED = geActive
        ACIS_TRANSFER_NOT_DONE = geCompleted
        ACIS_CENTRAL_SUSPENDED = geCanceling
        ACIS_NO_CONNECTION = -1
        ACIS_USER_ABORT = -2
    End Enum

    ''' <summary>A central site as the remote site knows it.</summary>
    Public Class ACIRemoteInfo
        Public Property SiteGuidString As String = ""
        Public Property SiteName As String = ""
    End Class

    ''' <summary>What the remote site tells the central site of a batch it uploads.</summary>
    Public Class ACIBatchRecord
        Public Property BatchName As String
        Public Property BatchClassID As Integer
        Public Property ClassName As String
        Public Property ContainsErrors As Boolean
        Public Property CreationDate As Date
        Public Property CreationSiteTZName As String
        Public Property CreationTimeZone As Integer
        Public Property ValProfileKey As String
        Public Property BatchClassCreationSiteGUID As String
    End Class

    ''' <summary>The remote modules listed in the server settings file.</summary>
    Public Interface IACIServerSettings
        Property RemoteModules As Galtarix.Collection.IKfxCollection
        Sub ReadSettings(ByVal strFilename As String)
        Sub WriteSettings(ByVal strFilename As String)
        Function GetModules(ByRef strAscentPath As String) As Galtarix.Collection.IKfxCollection
        Function IsRemote(ByRef strModuleID As String) As Boolean
        Sub RemoteModulesClear()
        Sub RemoteModulesAdd(ByVal strModuleID As String)
    End Interface

End Namespace
