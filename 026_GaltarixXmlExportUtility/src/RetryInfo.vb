''' <summary>
''' Holds retry settings as a plain value object: the constructor fixes the retry and logging flags,
''' which default to off and have no setters, while the count and duration can still be changed
''' later. No checks are made, so zero or negative counts and durations are stored as given for
''' whichever consumer reads them.
''' </summary>
Public Class RetryInfo
  Implements IRetryInfo

  Private _Duration As Integer
  Private _isRetry As Boolean
  Private _isLogging As Boolean
  Private _MaxCount As Integer


  Public Property Duration As Integer Implements IRetryInfo.Duration
    Get
      Return _Duration
    End Get
    Set(value As Integer)
      _Duration = value
    End Set
  End Property


  Public ReadOnly Property IsRetry As Boolean Implements IRetryInfo.IsRetry
    Get
      Return _isRetry
    End Get
  End Property

  Public ReadOnly Property IsLogging As Boolean Implements IRetryInfo.IsLogging
    Get
      Return _isLogging
    End Get
  End Property

  Public Property MaxCount As Integer Implements IRetryInfo.MaxCount
    Get
      Return _MaxCount
    End Get
    Set(value As Integer)
      _MaxCount = value
    End Set
  End Property

  Public Sub New(ByVal _duration As Integer, ByVal _maxCount As Integer, Optional ByVal isRetry As Boolean = False, Optional ByVal isLogging As Boolean = False)
    Duration = _duration
    MaxCount = _maxCount
    _isRetry = isRetry
    _isLogging = isLogging
  End Sub

End Class
