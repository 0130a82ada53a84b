''' <summary>
''' Represent the type of a document part.
''' </summary>
Public Enum DocumentType
    ''' <summary>
    ''' Values are explicit, so each member keeps its number even if the members are reordered.
    ''' </summary>
    PRIMARY = 0
    SECONDARY = 1
    OCR = 2
End Enum

''' <summary>
''' The xml export connector's retry configuration should be defined as an instance of this class.
''' </summary>
Public Interface IRetryConfig
    ''' <summary>
    ''' If connector does not need retry mechanism set IsRetry = false.
    ''' </summary>
    Property IsRetry() As Boolean
    ''' <summary>
    ''' The number of retry.
    ''' </summary>
    Property RetryNumber() As Integer
    ''' <summary>
    ''' The interval time between retries, unit by seconds.
    ''' </summary>
    Property WaitTime() As Integer
    ''' <summary>
    ''' False as default, this property will allow you turn on/off error logging.
    ''' </summary>
    Property IsLog() As Boolean
End Interface

''' <summary>
''' Holds retry settings as plain properties. WaitTime is in seconds and IsLog defaults to
''' false.
''' </summary>
Public Class RetryConfig
    Implements IRetryConfig

    Public Property IsRetry() As Boolean Implements IRetryConfig.IsRetry
    Public Property RetryNumber() As Integer Implements IRetryConfig.RetryNumber
    Public Property WaitTime() As Integer Implements IRetryConfig.WaitTime
    Public Property IsLog() As Boolean Implements IRetryConfig.IsLog

    ''' <summary>
    ''' Values are stored as given, with no range check. A zero or negative retry count or wait
    ''' time passes through unchanged.
    ''' </summary>
    Public Sub New(ByVal _isRetry As Boolean, ByVal _retryNumber As Integer, ByVal _waitTime As Integer, Optional ByVal _isLog As Boolean = False)
        Me.IsRetry = _isRetry
        Me.RetryNumber = _retryNumber
        Me.WaitTime = _waitTime
        Me.IsLog = _isLog
    End Sub

    ''' <summary>
    ''' Gives retry off, zero retries, zero wait and logging off.
    ''' </summary>
    Public Sub New()
        MyClass.New(False, 0, 0, False)
    End Sub

End Class
