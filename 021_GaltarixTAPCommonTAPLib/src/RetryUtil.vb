' Runs a delegate until it succeeds, retrying only failures whose exact exception type was
' registered through RegisterRetry, or a result that fails its condition. Each Retry call builds a
' fresh RetryLogic, so attempts are counted per call, while the registration list is shared with
' it by reference. On a retryable failure RetryLogic sleeps retryDuration milliseconds and runs
' the registration's action, then the loop invokes the delegate again. Once the count passes
' maxRetries, or for an unregistered exception, the original exception is rethrown.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Threading

Public Class RetryUtil

       Private _maxRetries As Integer    ' maximum number of retries before giving up
       Private _bLoggedRetry As Boolean ' should log an error message each retry
       Private _retryDuration As Integer ' in millisecon
       ''' <summary>
       ''' Kept in the order added; the first entry whose sample exceptions include the failing type
       ''' decides the action.
       ''' </summary>
       Private _registeredExceptionAndAction As List(Of ExceptionsAndAction) = New List(Of ExceptionsAndAction)

#Region "Code is being executed based on reflection"

       ''' <summary>
       ''' With maxRetries 2, a delegate that keeps throwing a registered type runs three times, and
       ''' the third exception is rethrown unchanged.
       ''' </summary>
       Public Sub Retry(op As Action)
		Dim rl As RetryLogic = New RetryLogic(_maxRetries, _retryDuration, _registeredExceptionAndAction, _bLoggedRetry)
           While (True)
               Try
                   If (_bLoggedRetry) Then
                       ' Logged at Error level, so each attempt also reaches the host's LogError
                       ' and is traced unless the switch is Off; any "+_Closure$__1" text is
                       ' removed from the type name.
                       Logger.Log(String.Format("Execute Action [{0}]", op.Method.ReflectedType.FullName.Replace("+_Closure$__1", "")), False, Logger.TraceLevel.[Error])
                   End If
                   op.Invoke()
               Catch ex As Exception
                   ' ShouldReThrow does the delay and the registered action itself before
                   ' returning False.
                   If (rl.ShouldReThrow(ex)) Then
                       Throw
                   End If
                   Continue While
               End Try
               Return
           End While
       End Sub

       Public Function Retry(Of T)(op As Func(Of T)) As T
		Dim rl As RetryLogic = New RetryLogic(_maxRetries, _retryDuration, _registeredExceptionAndAction, _bLoggedRetry)
           While (True)
               Try
                   If (_bLoggedRetry) Then
                       Logger.Log(String.Format("Execute Funtion [{0}]", op.Method.ReflectedType.FullName.Replace("+_Closure$__1", "")), False, Logger.TraceLevel.[Error])
                   End If
                   Return op.Invoke()
               Catch ex As Exception
                   If (rl.ShouldReThrow(ex)) Then
                       Throw
                   End If
                   Continue While
               End Try
           End While
       End Function

       Public Function Retry(Of T)(op As Func(Of T), condition As Func(Of T, Boolean)) As T
		Dim rl As RetryLogic = New RetryLogic(_maxRetries, _retryDuration, _registeredExceptionAndAction, _bLoggedRetry)
           While (True)
               Try
                   If (_bLoggedRetry) Then
                       Logger.Log(String.Format("Execute Funtion [{0}]", op.Method.ReflectedType.FullName.Replace("+_Closure$__1", "")), False, Logger.TraceLevel.[Error])
                   End If
                   Dim result As T = op.Invoke()
                   If (_bLoggedRetry) Then
                       ' The condition is invoked here and again below, so with logging on it runs
                       ' twice per attempt.
                       Logger.Log(String.Format("Check Condition [{0}]: [{1}]", op.Method.ReflectedType.FullName.Replace("+_Closure$__1", ""), condition.Invoke(result)), False, Logger.TraceLevel.[Error])
                   End If
                   If (Not condition.Invoke(result)) Then
                       ' A failed condition becomes ConditionNotMetException, which RetryLogic
                       ' always treats as retryable, registered or not.
                       Throw (New ConditionNotMetException())
                   End If
                   Return result
               Catch ex As Exception
                   If (rl.ShouldReThrow(ex)) Then
                       Throw
                   End If
                   ' This sleep comes after the one inside ShouldReThrow, so each retry here waits
                   ' about twice retryDuration.
                   System.Threading.Thread.Sleep(_retryDuration)
                   Continue While
               End Try
           End While
       End Function

       ''' <summary>
       ''' retryDuration goes to Thread.Sleep in milliseconds; with maxRetries 0 the first retryable
       ''' failure is rethrown.
       ''' </summary>
       Public Sub New(maxRetries As Integer, retryDuration As Integer, Optional bLoggedRetry As Boolean = False)
           ' in millisecond
           _maxRetries = maxRetries
           _retryDuration = retryDuration
           _bLoggedRetry = bLoggedRetry
       End Sub


       ''' <summary>
       ''' Each call adds one entry. Only the runtime types of the given instances matter, and op,
       ''' if set, runs before each retry of those types.
       ''' </summary>
       Public Sub RegisterRetry(exceptions As Exception(), Optional op As Action = Nothing)
           Dim ea As ExceptionsAndAction = New ExceptionsAndAction(exceptions, op)
           _registeredExceptionAndAction.Add(ea)
       End Sub


       Private Class ExceptionsAndAction
           Private _exceptions As List(Of Exception)
           Private _op As Action
           Private _id As String

           Public ReadOnly Property ExceptionList As List(Of Exception)
               Get
                   Return _exceptions
               End Get
           End Property

           Public ReadOnly Property Id As String
               Get
                   Return _id
               End Get
           End Property

           Public Sub New(exceptions As Exception(), op As Action)
               _id = UIUtil.GenerateUniqueId

               ' A Nothing array becomes an empty list, which never matches, so such an entry has
               ' no effect.
               If (exceptions Is Nothing) Then
                   _exceptions = New List(Of Exception)()
               Else
                   _exceptions = exceptions.ToList()
               End If

               _op = op
           End Sub

           Public Sub DoExceptionAction(Optional bLoggedRetry As Boolean = False)
               If (_op IsNot Nothing) Then
                   If (bLoggedRetry) Then
                       Logger.Log(String.Format("      Execute Exception Action [{0}]", _op.Method.Name), False, Logger.TraceLevel.[Error])
                   End If
                   _op.Invoke()
               End If
           End Sub
       End Class


       Private Class RetryLogic
           Private _retryCount As Integer
           Private _maxRetries As Integer
           Private _retryDuration As Integer
           Private _bLoggedRetry As Boolean
           ''' <summary>
           ''' Left empty by the two-argument constructor; then only ConditionNotMetException is
           ''' retried and nothing is logged.
           ''' </summary>
           Private _registeredExceptionAndAction As List(Of ExceptionsAndAction) = New List(Of ExceptionsAndAction)

           Public Sub New(maxRetries As Integer, retryDuration As Integer)
               _maxRetries = maxRetries
               _retryDuration = retryDuration
               _retryCount = 0
           End Sub

           Public Sub New(maxRetries As Integer, retryDuration As Integer,
                          registeredExceptionAndAction As List(Of ExceptionsAndAction),
                          bLoggedRetry As Boolean)
               _maxRetries = maxRetries
               _retryDuration = retryDuration
               ' Holds the same list object as RetryUtil rather than a copy.
               _registeredExceptionAndAction = registeredExceptionAndAction
               _bLoggedRetry = bLoggedRetry
               _retryCount = 0
           End Sub

           ''' <summary>
           ''' Returns False to retry and True to rethrow, and one count covers every failure in a
           ''' Retry call. An unmatched exception is unwrapped through InnerException first, so a
           ''' TargetInvocationException wrapping a registered IOException is retried.
           ''' </summary>
           Public Function ShouldReThrow(ex As Exception) As Boolean
               Dim eaMatched As ExceptionsAndAction = Me.GetRetryException(ex)
               ' check whether retry is required
               If ((eaMatched IsNot Nothing) Or TypeOf ex Is ConditionNotMetException) Then
                   ' A match that pushes the count past maxRetries falls through to True without
                   ' looking at inner exceptions.
                   _retryCount = _retryCount + 1
                   If (_retryCount <= _maxRetries) Then
                       'retry after a delay time
                       System.Threading.Thread.Sleep(_retryDuration)
                       If (_bLoggedRetry = True) Then
                           Logger.Log(String.Format("Next Retry #[{0}]", _retryCount), False, Logger.TraceLevel.[Error])
                       End If
                       If eaMatched IsNot Nothing Then
                           eaMatched.DoExceptionAction(_bLoggedRetry)
                       End If
                       Return False
                   End If
               ElseIf (ex.InnerException IsNot Nothing) Then
                   'unwrap the exception
                   Return Me.ShouldReThrow(ex.InnerException)
               End If

               Return True
           End Function

           Private Function GetRetryException(ex As Exception) As ExceptionsAndAction
               Dim exceptionType As Type = ex.[GetType]()
               For Each ea As ExceptionsAndAction In _registeredExceptionAndAction
                   ' Compares exact types, so a subclass of a registered exception type does not
                   ' match.
                   Dim exception As Exception = ea.ExceptionList.FirstOrDefault(Function(y) y.[GetType]() = exceptionType)
                   If (exception IsNot Nothing) Then
                       Return ea
                   End If
               Next
               Return Nothing
           End Function
       End Class

       Public Class ConditionNotMetException
           Inherits Exception
       End Class

#End Region
   End Class
