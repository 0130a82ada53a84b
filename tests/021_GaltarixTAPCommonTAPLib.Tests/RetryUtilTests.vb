Imports System.IO
Imports Galtarix.TAPCommon.TAPLib
Imports Xunit

Public Class RetryUtilTests

    <Fact>
    Public Sub RetriesRegisteredExceptionsAndRethrowsTheRest()
        ' The assertions show the arguments as two retries after the first attempt, three attempts
        ' in all, and at least 20 ms spent across the two waits of 10 ms.
        Dim retry As New RetryUtil(2, 10)
        Dim actions As Integer = 0
        ' The action runs once per retry of a registered exception, so it counts 2 for the two
        ' failures below.
        retry.RegisterRetry(New Exception() {New IOException()}, Sub() actions += 1)

        Dim attempts As Integer = 0
        Dim watch = Stopwatch.StartNew()
        Assert.Equal(3, retry.Retry(Function()
                                        attempts += 1
                                        ' The thrown exception only wraps an IOException as its
                                        ' inner exception and is still retried, so registered
                                        ' types are matched on the inner exception too.
                                        If attempts < 3 Then Throw New Exception("wrapped", New IOException())
                                        Return attempts
                                    End Function))
        Assert.Equal(2, actions)
        Assert.True(watch.ElapsedMilliseconds >= 20)

        attempts = 0
        ' When every attempt fails, after 3 attempts the IOException itself is rethrown, not a
        ' wrapper.
        Assert.Throws(Of IOException)(Sub() retry.Retry(Sub()
                                                            attempts += 1
                                                            Throw New IOException()
                                                        End Sub))
        Assert.Equal(3, attempts)
        ' Assert.Throws checks the exact type, so the FileNotFoundException comes out with its own
        ' type.
        Assert.Throws(Of FileNotFoundException)(Sub() retry.Retry(Sub() Throw New FileNotFoundException()))
    End Sub

    <Fact>
    Public Sub RetriesUntilTheConditionHolds()
        Dim calls As Integer = 0
        ' Calls return 1, then 2; the condition n >= 2 fails on 1 and holds on 2, so Retry returns
        ' 2.
        Assert.Equal(2, New RetryUtil(3, 1).Retry(Function()
                                                     calls += 1
                                                     Return calls
                                                 End Function, Function(n) n >= 2))
        ' With one retry and a condition that never holds, Retry throws ConditionNotMetException
        ' instead of returning the last value.
        Assert.Throws(Of RetryUtil.ConditionNotMetException)(Function() New RetryUtil(1, 1).Retry(Function() 0, Function(n) n > 0))
    End Sub
End Class
