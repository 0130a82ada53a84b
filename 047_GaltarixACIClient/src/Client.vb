Option Explicit On

''' <summary>
''' The pre-V6 client's batch-class download. Since V6 a batch class comes with each batch the
''' central site routes to this site (BatchDownload), so a separate download has nothing to fetch.
''' </summary>
Friend Class Client
    Implements IDisposable

    Public Sub GetClasses()
        Err.Raise(ErrorCodes.absErrorGeneralGetClasses, "Client.GetClasses", "Batch classes are downloaded with the batches routed to this site.")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
