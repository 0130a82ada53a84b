''' ------------------------------------------------------------------------------
''' <summary>
'''   Represents result of the authentication dialog
''' </summary>
''' -------------------------------------------------------------------------------
Public Enum AuthDialogResult
    ''' <summary>
    ''' Values are set explicitly, so callers that compare the raw integers get 0, 1 and 2.
    ''' </summary>
    statAuthSuccess = 0
    statAuthFail = 1
    statAuthCancel = 2
End Enum

''' <summary>
''' Exposed to COM as a dual interface under a fixed GUID, so both early- and late-bound clients can
''' call it; since it inherits IDisposable, implementers also expose Dispose.
''' </summary>
<System.Runtime.InteropServices.Guid("18d97f80-6dc8-42f1-9761-b8546b5a8d0d"),
    System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual),
    System.Runtime.InteropServices.ComVisible(True)>
Public Interface IRemoteSiteUpgrade
    Inherits IDisposable
    Sub MoveOldACICSetData(ByVal strPath As String, ByVal strStationID As String)
    Sub ConvertOldTIDs(ByVal oCol As Galtarix.Collection.IKfxCollection)
    Function MarkPendingStats() As Integer
    Function DownloadClass() As String
    Sub ConvertAcisRPolling( _
        ByVal oKdoDbSrouce As Galtarix.IKdoLib.KdoDatabase, _
        ByVal oKdoDbDest As Galtarix.IKdoLib.KdoDatabase)
    Sub ConvertAcisRProperty( _
        ByVal oKdoDbSrouce As Galtarix.IKdoLib.KdoDatabase, _
        ByVal oKdoDbDest As Galtarix.IKdoLib.KdoDatabase)
    ''' <summary>
    ''' Takes the same source and destination databases as the two methods above, plus an integer
    ''' old version number.
    ''' </summary>
    Sub ConvertAcisRTransfer( _
        ByVal oKdoDbSrouce As Galtarix.IKdoLib.KdoDatabase, _
        ByVal oKdoDbDest As Galtarix.IKdoLib.KdoDatabase, _
        ByVal lOldKCVersionNum As Integer)

End Interface
