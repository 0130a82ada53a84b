Imports Galtarix.TAPCommon.TAPLib
Imports System.IO
''' <summary>
''' File calls with optional retry. Only network-classified IOExceptions become
''' RetryingFileException. Other IOExceptions are rethrown, or turned into CannotAccessException
''' by ThrowIOException.
''' </summary>
Public Class FileUtil : Implements IFileUtil
    Private _retryInfo As IRetryInfo
    Public Sub New(ByVal IsRetry As Boolean, ByVal RetryCount As Integer, ByVal RetryDuration As Integer)
        _retryInfo = New RetryInfo(RetryDuration, RetryCount, IsRetry, False)
        ' Encoding.UTF8 writes a byte order mark, so WriteAllText and SaveStream start their
        ' files with one unless Encoding is replaced.
        Me.Encoding = System.Text.Encoding.UTF8
    End Sub
    Public Sub New()
        Me.New(False, 0, 0)
    End Sub
    ''' <summary>
    ''' The method to make sure that a file can be accessed for write later.
    ''' </summary>
    ''' <param name="strFileName">The name of file to be created.</param>
    ''' <param name="m_oFilesCreated">The list of files recording this file.</param>
    ''' <returns>False if this file already exists or cannot be accessed.</returns>
    ''' <remarks>This function is being called by the Send Document Control so we may be accessing network drive.
    ''' http://www.codeproject.com/Tips/522857/Checking-Internet-Connection-and-File-Existence
    '''</remarks>
    Public Function CreateReserveFile(ByVal strFileName As String, ByRef m_oFilesCreated As System.Collections.Generic.List(Of String)) As Boolean Implements IFileUtil.CreateReserveFile
        ' False means the file already existed or could not be checked. FileNotFoundException
        ' must be caught before IOException because it derives from it. A missing folder
        ' raises DirectoryNotFoundException, also an IOException, and so returns False.
        If _retryInfo.IsRetry Then
            Try
                GetNewRetry().Retry(Function() As FileAttributes
                                        Return RawGetAttributes(strFileName)
                                    End Function)
                Return False
            Catch ex As FileNotFoundException
                Try
                    GetNewRetry().Retry(Function() As Boolean
                                            Return RawCreateText(strFileName)
                                        End Function)
                    ' The name is recorded only when this call made the file. If creation
                    ' throws IOException, True is still returned but the name is not added.
                    m_oFilesCreated.Add(strFileName)
                Catch ex2 As IOException
                    'Is this file already created by other xml file? 
                End Try
                Return True
            Catch ex As IOException
                Return False
            Catch ex As UnauthorizedAccessException
                Return False
            End Try
        Else
            Try
                RawGetAttributes(strFileName)
                Return False
            Catch ex As FileNotFoundException
                Try
                    RawCreateText(strFileName)
                    m_oFilesCreated.Add(strFileName)
                Catch ex2 As IOException
                    'Is this file already created by other xml file? 
                End Try
                Return True
            Catch ex As IOException
                Return False
            Catch ex As UnauthorizedAccessException
                Return False
            End Try
        End If
    End Function
    ''' <summary>
    ''' Remove a file from a path
    ''' </summary>
    ''' <param name="filePath">file path</param>
    ''' <returns>True if it was removed.</returns>
    ''' <remarks></remarks>
    Public Function Delete(ByVal filePath As String) As Boolean Implements IFileUtil.Delete
        If _retryInfo.IsRetry Then
            Return GetNewRetry().Retry(Function() As Boolean
                                           Return RawDelete(filePath)
                                       End Function)
        Else
            Return RawDelete(filePath)
        End If
    End Function
    ''' <summary>
    ''' With retry on, existence is tested by opening the file, and only for names with an
    ''' extension. A file that exists but cannot be opened for a non-network reason gives False,
    ''' as do exhausted retries. The other branch uses File.Exists.
    ''' </summary>
    Public Function Exists(ByVal strFileName As String) As Boolean Implements IFileUtil.Exists
        Dim strExtension As String = System.IO.Path.GetExtension(strFileName)
        If _retryInfo.IsRetry And Not String.IsNullOrEmpty(strExtension) Then
            Dim oRetryUtil As RetryUtil = GetNewRetry()
            Try
                Return oRetryUtil.Retry(Of Boolean)(Function() As Boolean
                                                        Return RawExists2(strFileName)
                                                    End Function)
            Catch ex As RetryingFileException
                'Return False if it could not validate file exist
                Return False
            End Try
        Else
            Return RawExists(strFileName)
        End If
    End Function
    ''' <summary>
    ''' Move a file from source path to destination path. And it supports with overwrite file if it's exitsing
    ''' </summary>
    ''' <param name="strSourcePath">source path which includes file name</param>
    ''' <param name="strDestinationFile"> destination path which includes file name</param>
    ''' <param name="bOverwrite">True if overwrite file. False Vice Versa.</param>
    ''' <remarks></remarks>
    Public Sub Move(ByVal strSourcePath As String, ByVal strDestinationFile As String, ByVal bOverwrite As Boolean) Implements IFileUtil.Move
        If _retryInfo.IsRetry Then
            GetNewRetry().Retry(Function() As Boolean
                                    Return RawMove(strSourcePath, strDestinationFile, bOverwrite)
                                End Function)
        Else
            RawMove(strSourcePath, strDestinationFile, bOverwrite)
        End If
    End Sub
    Public Function ReadAllText(ByVal strFile As String) As String Implements IFileUtil.ReadAllText

        If _retryInfo.IsRetry Then
            Return GetNewRetry().Retry(Function() As String
                                           Return RawReadAllText(strFile)
                                       End Function)
        Else
            Return RawReadAllText(strFile)
        End If
    End Function
    ''' <summary>
    ''' Deletes the file only if it exists and has zero length. True is returned whether or not
    ''' anything was deleted. With bWithoutError set, any exception gives False.
    ''' </summary>
    Public Function RemoveEmpty(ByVal filePath As String, Optional ByVal bWithoutError As Boolean = False) As Boolean Implements IFileUtil.RemoveEmpty
        If _retryInfo.IsRetry Then
            If bWithoutError Then
                Try
                    Dim oFileInfo As System.IO.FileInfo = FileInfo(filePath)
                    If oFileInfo.Exists AndAlso oFileInfo.Length = 0 Then
                        Delete(filePath)
                    End If
                Catch
                    Return False
                End Try
                Return True
            Else
                Dim oFileInfo As System.IO.FileInfo = FileInfo(filePath)
                If oFileInfo.Exists AndAlso oFileInfo.Length = 0 Then
                    Delete(filePath)
                End If
                Return True
            End If
        Else
            If bWithoutError Then
                Try
                    Dim oFileInfo As System.IO.FileInfo = RawFileInfo(filePath)
                    If oFileInfo.Exists AndAlso oFileInfo.Length = 0 Then
                        RawDelete(filePath)
                    End If
                Catch
                    Return False
                End Try
                Return True
            Else
                Dim oFileInfo As System.IO.FileInfo = RawFileInfo(filePath)
                If oFileInfo.Exists AndAlso oFileInfo.Length = 0 Then
                    RawDelete(filePath)
                End If
                Return True
            End If
        End If
    End Function
    Public Sub WriteAllText(ByVal strSchemaPath As String, ByVal strContent As String) Implements IFileUtil.WriteAllText
        If _retryInfo.IsRetry Then
            GetNewRetry().Retry(Function() As Boolean
                                    Return RawWriteAllText(strSchemaPath, strContent)
                                End Function)
        Else
            RawWriteAllText(strSchemaPath, strContent)
        End If
    End Sub
    Public Sub SaveStream(ByVal strFileName As String, ByVal strContent As String) Implements IFileUtil.SaveStream
        If _retryInfo.IsRetry Then
            GetNewRetry().Retry(Function() As Boolean
                                    Return RawSaveStream(strFileName, strContent)
                                End Function)
        Else
            RawSaveStream(strFileName, strContent)
        End If

    End Sub
    ''' <summary>
    ''' The doubled quote is a single quote character, so the class is / \ : * ? " &lt; &gt; |.
    ''' For example, "a:b" gives True. A Nothing name makes Regex.IsMatch throw.
    ''' </summary>
    Public Shared Function FileNameHasIgnoreChar(ByVal strName As String) As Boolean
        Dim strPattern As String = "[/\\:*?""<>|]"
        Return System.Text.RegularExpressions.Regex.IsMatch(strName, strPattern)
    End Function
    Private Function GetNewRetry() As RetryUtil
        Dim oRetryUtil As RetryUtil = New RetryUtil(_retryInfo.MaxCount, _retryInfo.Duration, _retryInfo.IsLogging)
        oRetryUtil.RegisterRetry({New RetryingFileException("Retry Purpose")}, Nothing)
        Return oRetryUtil
    End Function
    ''' <summary>
    ''' Create a empty file if it doesn't exist and lock the file to access from others.
    ''' </summary>
    ''' <param name="filePath">file path</param>
    ''' <returns>A file stream after opening file</returns>
    ''' <remarks></remarks>
    Public Function ObtainLock(ByVal filePath As String) As System.IO.FileStream Implements IFileUtil.ObtainLock
        ' The file is reserved first so that opening it does not fail for a missing file. If the
        ' file already exists, it is opened and used as the lock. The reservation list is only
        ' a local and is discarded.
        Dim oReservedFiles As System.Collections.Generic.List(Of String) = New System.Collections.Generic.List(Of String)
        CreateReserveFile(filePath, oReservedFiles)
        ' The lock retry uses fixed settings, 100 attempts with duration 1000 and no logging,
        ' independent of the constructor.
        Dim oRetry As RetryUtil = GetNewRetryForLocking()
        Dim oStream As System.IO.FileStream = Nothing
        oRetry.Retry(Function() As Boolean
                         Return LockOpening(oStream, filePath)
                     End Function)
        Return oStream
    End Function
    ''' <summary>
    ''' Unlock the file stream which is opening before
    ''' </summary>
    ''' <param name="oStream">The file stream from locking</param>
    ''' <returns>True in all cases</returns>
    ''' <remarks></remarks>
    Public Function ReleaseLock(ByVal oStream As IO.FileStream) As Boolean Implements IFileUtil.ReleaseLock
        ' The stream must be closed before the delete. The lock stream does not share delete access,
        ' so deleting the file while it is open fails.
        If Not (oStream Is Nothing) Then
            oStream.Close()
            Delete(oStream.Name)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Every IOException here becomes retryable, not only network errors. A sharing violation
    ''' therefore waits and tries again.
    ''' </summary>
    Private Function LockOpening(ByRef oStream As System.IO.FileStream, ByVal filePath As String) As Boolean
        Try
            oStream = New System.IO.FileStream(filePath, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.None)
        Catch ex As IO.IOException
            Throw New RetryingFileException(ex.Message.Trim, ex)
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Retry consitution for the lock file 
    ''' </summary>
    ''' <returns>Galtarix.TAPCommon.TAPLib.RetryUtil</returns>
    ''' <remarks></remarks>
    Private Function GetNewRetryForLocking() As RetryUtil
        Dim oRetryUtil As RetryUtil = New RetryUtil(100, 1000, False)
        oRetryUtil.RegisterRetry({New RetryingFileException("Retry Purpose for Locking exporting document to single xml file")}, Nothing)
        Return oRetryUtil
    End Function
    ''' <summary>
    ''' Check whether error code means a network error on the path
    ''' </summary>
    ''' <param name="ex">exception</param>
    ''' <param name="path">path of file/folder which to be caught exception</param>
    ''' <returns></returns>
    ''' <remarks>Update Send Document support / Network path capability case 1.11</remarks>
    Private Function IsNetworkErrorCode(ByVal ex As System.IO.IOException, ByVal path As String) As Boolean
        ' Same classification as in DirectoryUtil, except that code 121 also counts as a
        ' network error here.
        Dim hr = System.Runtime.InteropServices.Marshal.GetHRForException(ex) And 65535
        Select Case hr
            Case 53, _
                67, _
                64, _
                 121
                Return True
            Case Else
                If UNCSupport.IsNetworkPath(path) AndAlso hr = 3 Then Return True
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Move a file from source path to destination path. And it supports with overwrite file if it's exitsing
    ''' </summary>
    ''' <param name="strSourcePath">source path which includes file name</param>
    ''' <param name="strDestinationFile"> destination path which includes file name</param>
    ''' <param name="bOverwrite">True if overwrite file. False Vice Versa.</param>
    ''' <remarks></remarks>
    Private Function RawMove(ByVal strSourcePath As String, ByVal strDestinationFile As String, ByVal bOverwrite As Boolean) As Boolean
        Try
            ' File.Move throws if the destination exists, so the source is copied over the
            ' destination and then deleted. If the copy fails, the old destination is kept.
            If True = bOverwrite Then
                System.IO.File.Copy(strSourcePath, strDestinationFile, True)
                System.IO.File.Delete(strSourcePath)
            Else
                System.IO.File.Move(strSourcePath, strDestinationFile)
            End If
            Return True
        Catch ex As System.IO.IOException
            If IsNetworkErrorCode(ex, strDestinationFile) Then
                Throw New RetryingFileException(ex.Message.Trim, ex)
            Else
                ThrowIOException(ex)
            End If
        End Try
        Return False
    End Function
    Private Function RawReadAllText(ByVal strFile As String) As String
        Try
            Return IO.File.ReadAllText(strFile)
        Catch ex As System.IO.IOException
            If IsNetworkErrorCode(ex, strFile) Then
                Throw New RetryingFileException(ex.Message.Trim, ex)
            Else
                Throw
            End If
        End Try
    End Function
    ''' <summary>
    ''' File.Delete does not throw for a missing file, so True covers that case too.
    ''' </summary>
    Private Function RawDelete(ByVal filePath As String) As Boolean
        Try
            System.IO.File.Delete(filePath)
            Return True
        Catch ex As System.IO.IOException
            If IsNetworkErrorCode(ex, filePath) Then
                Throw New RetryingFileException(ex.Message.Trim, ex)
            Else
                Throw
            End If
        End Try
    End Function
    Private Function RawExists(ByVal filePath As String) As Boolean
        Return System.IO.File.Exists(filePath)
    End Function
    ''' <summary>
    ''' Determine that whether a file exists or not
    ''' </summary>
    ''' <param name="filePath">file path</param>
    ''' <returns>True if it existed</returns>
    ''' <remarks></remarks>
    Private Function RawExists2(ByVal filePath As String) As Boolean
        ' Existence is proven by opening the file for read. A non-network IOException, such as
        ' file not found or a sharing violation, gives False. The stream is always closed in
        ' the Finally block.
        Dim oStream As System.IO.FileStream = Nothing
        Try
            oStream = System.IO.File.OpenRead(filePath)
        Catch ex As IO.IOException
            If IsNetworkErrorCode(ex, filePath) Then
                Throw New RetryingFileException(ex.Message.Trim, ex)
            Else
                Return False
            End If
        Finally
            If Not (oStream Is Nothing) Then
                oStream.Close()
            End If
        End Try
        Return True
    End Function
    Private Function RawFileInfo(ByVal filePath As String) As System.IO.FileInfo
        Try
            ' The FileInfo constructor does not touch the disk. Opening a UNC file first lets
            ' a network failure show up here as a retryable exception; the result of
            ' RawExists2 is ignored.
            If filePath.StartsWith("\\") AndAlso _retryInfo.IsRetry Then
                'seems file info not guarantee open file stream, so we use this function to ensure the stream existence
                RawExists2(filePath)
            End If
            Return New System.IO.FileInfo(filePath)
        Catch ex As IO.IOException
            If IsNetworkErrorCode(ex, filePath) Then
                Throw New RetryingFileException(ex.Message.Trim, ex)
            Else
                Throw
            End If
        End Try
    End Function
    Private Function RawCreateText(ByVal filePath As String) As Boolean
        Try
            ' Creates or truncates the file and closes it at once, leaving zero bytes. A
            ' reservation that is never written can therefore be removed by RemoveEmpty.
            Using oStream As IO.StreamWriter = System.IO.File.CreateText(filePath)
                Return True
            End Using
        Catch ex As IO.IOException
            If IsNetworkErrorCode(ex, filePath) Then
                Throw New RetryingFileException(ex.Message.Trim, ex)
            Else
                ThrowIOException(ex)
            End If
        End Try
        Return False
    End Function
    Private Function FileInfo(ByVal filePath As String) As System.IO.FileInfo
        If _retryInfo.IsRetry Then
            Return GetNewRetry().Retry(Function() As System.IO.FileInfo
                                           Return RawFileInfo(filePath)
                                       End Function)
        Else
            Return RawFileInfo(filePath)
        End If
    End Function
    Private Function RawWriteAllText(ByVal strSchemaPath As String, ByVal strContent As String) As Boolean
        Try
            System.IO.File.WriteAllText(strSchemaPath, strContent, Me.Encoding)
            Return True
        Catch ex As IO.IOException
            If IsNetworkErrorCode(ex, strSchemaPath) Then
                Throw New RetryingFileException(ex.Message.Trim, ex)
            Else
                ThrowIOException(ex)
            End If
        End Try
        Return False
    End Function

    Private Sub ThrowIOException(ByVal ex As IOException)
        ' The match is on the English message text. Under another UI language the text
        ' differs, and the exception is rethrown without being turned into
        ' CannotAccessException.
        If ex.Message.StartsWith("The process cannot access the file") Then
            Throw New CannotAccessException(ex.Message, ex)
        Else
            Throw ex
        End If
    End Sub
    Private Function RawGetAttributes(ByVal strFileName As String) As System.IO.FileAttributes
        Try
            Return System.IO.File.GetAttributes(strFileName)
        Catch ex As System.IO.IOException
            If IsNetworkErrorCode(ex, strFileName) Then
                Throw New RetryingFileException(ex.Message.Trim, ex)
            Else
                Throw
            End If
        End Try
    End Function
    Public Property Encoding As System.Text.Encoding Implements IFileUtil.Encoding
    Private Function RawSaveStream(ByVal strFileName As String, ByVal strContent As String) As Boolean
        Try
            ' FileMode.Create truncates an existing file. The writer is flushed and closed in
            ' the Finally block, so its buffered text reaches the stream before Using disposes
            ' it.
            Using oStream As FileStream = New FileStream(strFileName, FileMode.Create)
                Dim sw As StreamWriter = New StreamWriter(oStream, Me.Encoding)
                Try
                    sw.Write(strContent)
                Finally
                    sw.Flush()
                    sw.Close()
                End Try
            End Using
        Catch ex As System.IO.IOException
            If IsNetworkErrorCode(ex, strFileName) Then
                Throw New RetryingFileException(ex.Message.Trim, ex)
            Else
                ThrowIOException(ex)
            End If
        End Try

        Return True
    End Function
    Public Function GetExtension(ByVal strFileName As String) As String Implements IFileUtil.GetExtension
        ' For example, "a.xml" gives "XML". A name with no extension gives an empty string.
        Return If(String.IsNullOrEmpty(System.IO.Path.GetExtension(strFileName)), String.Empty, System.IO.Path.GetExtension(strFileName).Substring(1).ToUpper).ToString
    End Function
    Public Function RepareExtension(ByVal strFileName As String, ByVal strImgExtension As String) As String Implements IFileUtil.RepareExtension
        ' This replaces the extension. For example, "C:\out\img.tif" with "PNG" gives
        ' "C:\out\img.PNG". A bare file name has an empty folder part, so the result is
        ' a bare name too.
        Dim _filename = IO.Path.GetFileNameWithoutExtension(strFileName)
        Dim _folder = IO.Path.GetDirectoryName(strFileName)

        Return IO.Path.Combine(If(_folder, String.Empty), String.Format("{0}.{1}", _filename, strImgExtension))
    End Function

End Class
