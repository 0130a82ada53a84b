''' <summary>
''' Retry settings: read-only retry and logging flags, settable count and duration.
''' </summary>
Friend Interface IRetryInfo
    ReadOnly Property IsRetry() As Boolean

    Property MaxCount() As Integer

    Property Duration() As Integer

    ReadOnly Property IsLogging() As Boolean
End Interface
