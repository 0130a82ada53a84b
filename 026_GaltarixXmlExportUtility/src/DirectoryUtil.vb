' Creates, removes and combines directory paths, retrying when a failure looks like a network
' error. Each public operation calls its Raw method once, or through a new RetryUtil when retry
' was switched on at construction. The Raw methods turn an IOException with a network-type error
' code into RetryingDirectoryException, the only exception type the retry helper is registered
' for; any other IOException is rethrown. The nested FixLinksPath class swaps backslashes for a
' two-character marker and rebuilds a real path from the marked form.
Imports Galtarix.TAPCommon.TAPLib
Public Class DirectoryUtil : Implements IDirectoryUtil
    Private _retryInfo As IRetryInfo
    Public Sub New(ByVal IsRetry As Boolean, ByVal RetryCount As Integer, ByVal RetryDuration As Integer)
        ' The retry settings are fixed for the life of the instance, and each retried call builds
        ' its own RetryUtil from them.
        _retryInfo = New RetryInfo(RetryDuration, RetryCount, IsRetry, False)
    End Sub
    Public Sub New()
        ' With the defaults, retry is off, so each operation runs once and its exceptions reach
        ' the caller directly.
        Me.New(False, 0, 0)
    End Sub
    Public Function Combine(ByVal firstPath As String, ByVal secondPath As String) As String Implements IDirectoryUtil.Combine
        Return System.IO.Path.Combine(firstPath, secondPath)
    End Function
    Public Function CreateDirectory(ByVal path As String) As System.IO.DirectoryInfo Implements IDirectoryUtil.CreateDirectory
        If _retryInfo.IsRetry Then
            Return GetNewRetry().Retry(Function() As System.IO.DirectoryInfo
                                           Return RawCreateDirectory(path)
                                       End Function)
        Else
            Return RawCreateDirectory(path)
        End If
    End Function
    Public Function CreateReserveFolder(ByVal strFolderName As String, ByVal m_oDirectoryCreated As System.Collections.Generic.List(Of String)) As Boolean Implements IDirectoryUtil.CreateReserveFolder
        If _retryInfo.IsRetry Then
            Return GetNewRetry().Retry(Function() As Boolean
                                           Return RawCreateReserveFolder(strFolderName, m_oDirectoryCreated)
                                       End Function)
        Else
            Return RawCreateReserveFolder(strFolderName, m_oDirectoryCreated)
        End If
    End Function
    Public Class FixLinksPath
        Private Const SPLITER As String = "%#"
        Public Shared Function GetFakePath(ByVal strRealPath As String) As String
            Return strRealPath.Replace("\", SPLITER)
        End Function
        Public Shared Function GetRealPath(ByVal strFakePath As String) As String
            Return strFakePath.Replace(SPLITER, "\")
        End Function
        ''' <summary>
        ''' Splitting with a capturing group keeps the markers as their own tokens, so "C:%#a%#b"
        ''' gives "C:", "%#", "a", "%#", "b" and rebuilds as "C:\a\b". The result is appended to
        ''' whatever strRealPath already holds, so the caller has to pass the prefix it wants or an
        ''' empty string.
        ''' </summary>
        Public Shared Function TestPath(ByVal strFakePath As String, ByRef strRealPath As String) As Boolean
            Dim listAll() As String = System.Text.RegularExpressions.Regex.Split(strFakePath, String.Format("({0})", SPLITER))
            Dim strT As String

            For jj As Integer = 0 To listAll.Length - 1
                ' A first segment of the form "X:", or a root folder written with "/", is left as
                ' it is so the drive colon or the slashes are not treated as invalid characters.
                If jj = 0 AndAlso (listAll(0).Length = 2 AndAlso CStr(listAll(0)(1)) = ":" OrElse listAll(0).StartsWith("/")) Then
                Else
                    ' The marker has none of the characters this check looks for, so marker tokens
                    ' pass through unchanged and only name segments are cleaned.
                    If FileUtil.FileNameHasIgnoreChar(listAll(jj)) Then
                        listAll(jj) = GeneralUtil.ReplaceFileFolderNameInvalidCharacters(listAll(jj))
                    End If
                End If
                If Not String.IsNullOrEmpty(listAll(jj)) Then
                    ' Marker tokens become backslashes. Empty tokens from Regex.Split, such as the
                    ' one produced by a leading marker, were already skipped by the check above.
                    strT = If(String.Compare(SPLITER, listAll(jj), True) = 0, "\", listAll(jj))
                    strRealPath = strRealPath & strT
                End If
            Next

            ' No path of the loop yields False, so a call that returns gives True.
            Return True
        End Function
    End Class
    ''' <summary>
    ''' Only RetryingDirectoryException triggers another attempt. Other exceptions end the retry at
    ''' once.
    ''' </summary>
    Private Function GetNewRetry() As RetryUtil
        Dim oRetry As RetryUtil = New RetryUtil(_retryInfo.MaxCount, _retryInfo.Duration, _retryInfo.IsLogging)
        oRetry.RegisterRetry({New RetryingDirectoryException("Retry Purpose")}, Nothing)
        Return oRetry
    End Function
    Private Function RawCreateDirectory(ByVal path As String) As System.IO.DirectoryInfo
        Try
            Return System.IO.Directory.CreateDirectory(path)
        Catch ex As System.IO.IOException
            If IsNetworkErrorCode(ex, path) Then
                Throw New RetryingDirectoryException(ex.Message.Trim, ex)
            Else
                Throw ex
            End If
        End Try
    End Function
    Private Function RawRemoveDirectory(ByVal path As String, ByVal recursive As Boolean) As Boolean
        Try
            System.IO.Directory.Delete(path, recursive)
            Return True
        Catch ex As System.IO.IOException
            If IsNetworkErrorCode(ex, path) Then
                Throw New RetryingDirectoryException(ex.Message.Trim, ex)
            Else
                Throw ex
            End If
        End Try
    End Function

    ''' <summary>
    ''' When bWithoutError is set, any exception gives False, including one left after retries run
    ''' out. Otherwise exceptions propagate, and success returns True.
    ''' </summary>
    Public Function RemoveDirectory(ByVal path As String, Optional bWithoutError As Boolean = False, Optional ByVal bRecursive As Boolean = False) As Boolean Implements IDirectoryUtil.RemoveDirectory
        If _retryInfo.IsRetry Then
            Dim oRetryUtil = GetNewRetry()
            If bWithoutError Then
                Try
                    oRetryUtil.Retry(Function() As Boolean
                                         Return RawRemoveDirectory(path, bRecursive)
                                     End Function)
                Catch
                    Return False
                End Try
                Return True
            Else
                oRetryUtil.Retry(Function() As Boolean
                                     Return RawRemoveDirectory(path, bRecursive)
                                 End Function)
                Return True
            End If
        Else
            If bWithoutError Then
                Try
                    Return RawRemoveDirectory(path, bRecursive)
                Catch
                    Return False
                End Try
            Else
                Return RawRemoveDirectory(path, bRecursive)
            End If
        End If

    End Function

    ''' <summary>
    ''' Check whether error code means a network error on the path
    ''' </summary>
    ''' <param name="ex">exception</param>
    ''' <param name="path">path of file/folder which to be caught exception</param>
    ''' <returns></returns>
    ''' <remarks>Update Send Document support / Network path capability case 1.11</remarks>
    Private Function IsNetworkErrorCode(ByVal ex As System.IO.IOException, ByVal path As String) As Boolean
        ' Only the low 16 bits of the HRESULT are kept. For example, 0x80070035 masks to 53, which
        ' then matches the first case.
        Dim hr = System.Runtime.InteropServices.Marshal.GetHRForException(ex) And 65535
        Select Case hr
            Case 53, _
                 67, _
                 64
                Return True
            Case Else
                ' Code 3 counts as a network error only when the path itself is a network path.
                ' For a local path it is rethrown and not retried.
                If UNCSupport.IsNetworkPath(path) AndAlso hr = 3 Then Return True
        End Select
        Return False
    End Function
    Private Function RawCreateReserveFolder(ByVal strFolderName As String, ByVal m_oDirectoryCreated As System.Collections.Generic.List(Of String)) As Boolean
        Try
            Dim DirInfo As System.IO.DirectoryInfo = System.IO.Directory.CreateDirectory(strFolderName)
            ' Directory.CreateDirectory also succeeds for a folder that already exists. A folder
            ' counts as newly made, and is recorded for the caller, only when its creation and
            ' last-write UTC times are equal.
            If DirInfo.CreationTimeUtc.CompareTo(DirInfo.LastWriteTimeUtc) = 0 Then
                m_oDirectoryCreated.Add(strFolderName)
                Return True
            End If
        Catch ex As System.IO.IOException
            If IsNetworkErrorCode(ex, strFolderName) Then
                Throw New RetryingDirectoryException(ex.Message.Trim, ex)
            Else
                Throw ex
            End If
        End Try
        ' An existing folder whose times differ is neither recorded nor treated as an error.
        Return False
    End Function
End Class
