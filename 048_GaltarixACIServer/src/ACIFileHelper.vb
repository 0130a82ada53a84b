Imports System.IO
Imports Galtarix.RENLETEC.Interop

''' <summary>
''' Shared file, folder and lock helpers. Most copy and delete helpers log a failure and return,
''' so callers cannot tell from the call whether the work was done.
''' </summary>
Public Module ACIFileHelper
    ' The kernel32 calls of this module are managed methods of the same name: CreateFile opens a
    ' FileStream kept in a table of handles; FormatMessage cannot fill the caller's string and
    ' returns 0 (no text); GetLastError gives the error of the last CreateFile.
    Private ReadOnly m_oFileHandles As New System.Collections.Generic.Dictionary(Of Integer, FileStream)
    Private m_nLastError As Integer

    Public Function GetLastError() As Integer
        Return m_nLastError
    End Function

    Private Const THIS_FILE As String = "FileHelper"

    Private Function FormatMessage(ByVal dwFlags As Integer, ByRef lpSource As Object, ByVal dwMessageId As Integer, ByVal dwLanguageId As Integer, ByVal lpBuffer As String, ByVal nSize As Integer, ByRef Arguments As Integer) As Integer
        Return 0
    End Function

    'MSDN KB299596 MS Office File operations from within NT Services
    '  Function to open a file for writing, with read sharing allowed

    Private Const GENERIC_READ_WRITE As Integer = &HC0000000 'GENERIC_READ Or GENERIC_WRITE
    Private Const FILE_ATTRIBUTE_NORMAL As Integer = &H80
    Private Const FILE_SHARE_READ As Integer = &H1
    ''' <summary>
    ''' OPEN_ALWAYS opens the file if it exists and creates it if not, so OpenWriteLock never
    ''' fails just because the file is missing.
    ''' </summary>
    Private Const OPEN_ALWAYS As Integer = 4
    Private Const INVALID_HANDLE_VALUE As Integer = -1
    Private Const MAX_PATH_LENGTH As Integer = 260

    ''' <summary>
    ''' RemoveDir logs this error and then swallows it, so removing a folder that is already
    ''' gone counts as success.
    ''' </summary>
    Private Const ERR_PATH_NOT_FOUND As Integer = 76


    Private Function CreateFile(ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByRef lpSecurityAttributes As Object, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As Integer) As Integer
        Try
            Dim oStream As New FileStream(lpFileName, FileMode.OpenOrCreate, FileAccess.ReadWrite, If(dwShareMode = FILE_SHARE_READ, FileShare.Read, FileShare.None))
            SyncLock m_oFileHandles
                Dim hFile As Integer = m_oFileHandles.Count + 1
                While m_oFileHandles.ContainsKey(hFile)
                    hFile += 1
                End While
                m_oFileHandles(hFile) = oStream
                Return hFile
            End SyncLock
        Catch ex As IOException
            m_nLastError = 32 ' ERROR_SHARING_VIOLATION
            Return INVALID_HANDLE_VALUE
        End Try
    End Function

    ''' <summary>
    ''' Failures are only logged and never reach the caller, so a file that could not be deleted
    ''' stays in place silently.
    ''' </summary>
    Public Sub KillFile(ByRef strFileName As String)
        Try
            Dim kfs As Galtarix.KfxFileSys.KfxRobustFilesystem = New Galtarix.KfxFileSys.KfxRobustFilesystemClass
            Using New ComDisposer(kfs)
                kfs.DeleteFile(strFileName, True)
            End Using
        Catch ex As Exception
            Using infoLog As New KDBLog
                infoLog.StringLog("Kill " & strFileName & " failed, error " & Str(Err.Number) & ": " & Err.Description)
            End Using
        End Try
    End Sub


    ''' <summary>
    ''' Every failure is logged. Only path-not-found is swallowed; any other error is raised
    ''' again to the caller with its original number and text.
    ''' </summary>
    Public Sub RemoveDir(ByRef strDirPath As String)
        Using infoLog As New KDBLog
            Try
                Dim kfs As Galtarix.KfxFileSys.KfxRobustFilesystem = New Galtarix.KfxFileSys.KfxRobustFilesystemClass
                Using New ComDisposer(kfs)
                    kfs.RemoveDirectory(strDirPath, True)
                End Using
            Catch ex As Exception
                infoLog.StringLog("RemoveDir " & strDirPath & " failed, error " & Str(Err.Number) & ": " & Err.Description)
                If Err.Number <> ERR_PATH_NOT_FOUND Then Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
            End Try
        End Using
    End Sub


    ''' <summary>
    ''' Makes lRetryCount + 1 attempts with lRetryDelay ms between them. With the defaults that
    ''' is 51 attempts and up to 50 seconds of waiting. nHandle must be a free VB file number,
    ''' and the caller must close it with FileClose.
    ''' </summary>
    Public Sub LockFile(ByRef strFileName As String, ByRef nHandle As Short, Optional ByRef lRetryCount As Integer = 50, Optional ByRef lRetryDelay As Integer = 1000)
        Dim nTry As Integer
        For nTry = 0 To lRetryCount
            ' As MSDN KB299596 warns, when opening for random or binary Access Read or Write, you
            '  must also specify the shared lock type (Read Write), otherwise the lock is ignored!
            ' You have to lock the file open using VB or C... OS level locking will NOT prevent VB/CPL from
            '  opening the file if the call to CreateFile() is not used.

            ' Don't attempt to lock an NT file with the GetOverlappedResults API below because
            '  it appears that the autres can "spoof" the locking subsystem and partially or completely
            '  overwrite the NT file... to prove this, simply attempt to lock an FDI or AreasOfInterest
            '  file with the overlapped API calls and then open it outside of KA.  In my tests, VB didn't
            '  recognize that the file was locked (i.e. it could be updated even while locked).

            ' Attempt to open the file, and trap the error if it happens
            ' The error handler solves the infamous "Critical Error" dialog that causes great problems
            '  for some programmers.
            Try
                ' LockReadWrite stops other processes from reading or writing the file while
                ' this handle is open.
                FileOpen(nHandle, strFileName, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockReadWrite)
                Exit For
            Catch e As Exception
                ' Only the last failed attempt raises; there is no sleep after it.
                If nTry = lRetryCount Then
                    Err.Raise(Err.Number, "FileHelper.LockFile", Err.Description)
                Else
                    Threading.Thread.Sleep(lRetryDelay)
                End If
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Copies the file and then deletes the source. Errors from creating the destination folder
    ''' are outside the Try and reach the caller; copy errors are only logged.
    ''' </summary>
    Public Sub MoveFile(ByRef strSrcFilename As String, ByRef strDestFilename As String)
        Dim fld As New Folder
        Dim kfs As New Galtarix.KfxFileSys.KfxRobustFilesystemClass

        fld.Path = strDestFilename
        fld.PopDir()
        Using New ComDisposer(kfs)
            kfs.CreateDirectory(fld.Path)
            Try
                kfs.CopyFile(strSrcFilename, strDestFilename)
                ' This runs only if the copy succeeded, so a failed copy never loses the source. A
                ' failed delete leaves both copies, because KillFile does not raise.
                KillFile(strSrcFilename)
            Catch e As Exception
                LogError(Err.Number, 0, 0, "FileHelper.MoveFile", 0, Err.Description, True)
            End Try
        End Using
    End Sub

    Public Function DoesFileExist(ByRef strFileName As String) As Boolean
        Return File.Exists(strFileName)
    End Function


    ''' <summary>
    ''' Adds a trailing backslash to paths longer than one character. Examples: "C:\Data" gives
    ''' "C:\Data\", and "x" stays "x". Nothing and "" are returned unchanged.
    ''' </summary>
    Public Function PathFix(ByVal strPath As String) As String
        If Not String.IsNullOrEmpty(strPath) Then
            If strPath.Length > 1 Then
                If Right(strPath, 1) <> "\" Then
                    strPath = strPath & "\"
                End If
            End If
        End If
        Return strPath
    End Function

    ''' <summary>
    ''' Replaces strDest with a copy of strSrc, creating its folder first. Errors are logged,
    ''' not raised.
    ''' </summary>
    Public Sub CopyFile(ByRef strSrc As String, ByRef strDest As String)
        Using infoLog As New KDBLog
            Dim kfs As Galtarix.KfxFileSys.KfxRobustFilesystem
            infoLog.VariableLog("strSrc", strSrc)
            infoLog.VariableLog("strDest", strDest)
            Try
                kfs = New Galtarix.KfxFileSys.KfxRobustFilesystemClass
                Using New ComDisposer(kfs)
                    CreatePathFromFile(strDest)
                    If File.Exists(strDest) Then
                        Dim oldAttr As FileAttributes = File.GetAttributes(strDest)
                        ' Only the ReadOnly bit is cleared and the other attributes are kept.
                        ' For example, ReadOnly Or Archive becomes Archive.
                        If oldAttr.HasFlag(FileAttributes.ReadOnly) Then
                            ' do not use the ReadOnly attribute
                            Dim newAttr As FileAttributes = (oldAttr And (Not FileAttributes.ReadOnly))
                            File.SetAttributes(strDest, newAttr)
                        End If
                    End If
                    ' The old file is removed before copying, so the copy never has to
                    ' overwrite an existing destination.
                    KillFile(strDest)
                    kfs.CopyFile(strSrc, strDest)
                End Using
            Catch e As Exception
                LogError(Err.Number, 0, 0, "FileHelper.ACIFileHelper.CopyFile", 0, Err.Description & " " & strSrc & "->" & strDest, True)
            End Try
        End Using
    End Sub

    Public Sub CreatePathFromFile(ByRef strFilePath As String)
        Dim fld As New Folder
        fld.Path = strFilePath
        fld.PopDir()
        Directory.CreateDirectory(fld.Path)
    End Sub


    ''' <summary>
    ''' Returns the StrComp result of file 2 against file 1: -1, 0 or 1, ignoring case. Because
    ''' the arguments are in that order, the sign is the reverse of comparing file 1 to file 2.
    ''' </summary>
    Public Function FileCompare(strFileName1 As String, strFileName2 As String) As Short
        Dim strFile1 As String
        Dim strFile2 As String
        Try
            Dim kfs As Galtarix.KfxFileSys.KfxRobustFilesystem = New Galtarix.KfxFileSys.KfxRobustFilesystemClass
            Using New ComDisposer(kfs)
                strFile1 = kfs.ReadFile(strFileName1)
                strFile2 = kfs.ReadFile(strFileName2)
            End Using ' kfs

            FileCompare = StrComp(strFile2, strFile1, CompareMethod.Text)

        Catch e As Exception
            ' On failure the function result stays 0, the same value that equal contents give.
            LogError(Err.Number, 0, 0, "FileHelper.FileCompare", Erl(), Err.Description, True)
        End Try
    End Function

    Public Function FileNameFromPath(strFilePath As String) As String
        ' Function: returns file name portion of the given path
        ' Parameters:
        '  strFilePath   string  path from which file name is extracted
        ' Returns:
        '  file name (w/o path)

        FileNameFromPath = String.Empty
        Try
            ' Returns "" if the path cannot be parsed; the error is only logged.
            FileNameFromPath = My.Computer.FileSystem.GetName(strFilePath)
        Catch ex As Exception
            LogError(Err.Number, 0, 0, "FileHelper.FileNameFromPath", Erl(), Err.Description, True)
        End Try
    End Function


    ''' <summary>
    ''' Returns the text after the last dot. Examples: "a.tar.gz" gives "gz", "name." gives "",
    ''' and a name with no dot gives "".
    ''' </summary>
    Public Function FileExtensionFromPath(ByVal strFileName As String) As String
        Dim nLen As Integer
        Dim nSep As Integer
        Try

            ' Get the length of the file name
            nLen = Len(strFileName)

            If nLen > 0 Then
                ' Look for last dot in string
                nSep = InStrRev(strFileName, ".", , vbBinaryCompare)
                If nSep > 0 Then
                    ' Return everything right of the dot
                    Return Mid(strFileName, nSep + 1)
                End If
            End If

        Catch ex As Exception
            LogError(Err.Number, 0, 0, "FileHelper.FileExtensionFromPath", Erl(), Err.Description, True)
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Always raises and never returns normally. errNum is a Win32 error code whose system text
    ''' becomes the error description.
    ''' </summary>
    Public Sub throw_Error(ByVal errNum As Integer, Optional ByVal sPath As String = "")

        ' -- Declarations used for this sub
        Dim sErrMsg As String
        Dim lRtn As Integer
        Const FORMAT_MESSAGE_FROM_SYSTEM As Integer = &H1000
        Const MAX_MESSAGE_SIZE As Short = 1024

        '  Grab the text for the system-defined errors
        sErrMsg = Space(MAX_MESSAGE_SIZE)
        lRtn = FormatMessage( _
         FORMAT_MESSAGE_FROM_SYSTEM, _
         0, errNum, _
         0, sErrMsg, _
         MAX_MESSAGE_SIZE, _
         0)

        ' lRtn is the number of characters written, so the padding spaces are dropped. If no
        ' system text is found, the description is empty.
        If lRtn > 0 Then
            ' Text found; keep only the returned characters
            sErrMsg = Left$(sErrMsg, lRtn)
        Else
            ' No text found
            sErrMsg = ""
        End If

        ' -- Raise the error condition in the calling routine
        If Not String.IsNullOrEmpty(sPath) Then
            ' A final period becomes ": " so the path reads as part of the sentence. For
            ' example, "Access is denied." with "C:\a.txt" gives "Access is denied: C:\a.txt".
            Dim sTrimmed As String = sErrMsg.TrimEnd(ControlChars.Cr, ControlChars.Lf)
            If sTrimmed.EndsWith(".") Then
                sErrMsg = sTrimmed.Substring(0, sTrimmed.Length - 1) & ": "
            End If
            Err.Raise(errNum, THIS_FILE, sErrMsg & sPath)

        Else
            Err.Raise(errNum, THIS_FILE, sErrMsg)
        End If

    End Sub

    Public Sub CopyDirectory(ByVal strSource As String, ByVal strDest As String)

        Using infoLog As New KDBLog
            Try
                infoLog.VariableLog("strSource", strSource)
                infoLog.VariableLog("strDest", strDest)

                Dim kfs As Galtarix.KfxFileSys.KfxRobustFilesystem = New Galtarix.KfxFileSys.KfxRobustFilesystemClass
                Using New ComDisposer(kfs)
                    ' This creates the parent folder of strDest, not strDest itself.
                    CreatePathFromFile(strDest)
                    kfs.CopyDirectory(strSource, strDest)
                End Using ' kfs

            Catch e As Exception
                LogError(Err.Number, 0, 0, "FileHelper.CopyDirectory", 0, Err.Description & " " & strSource & "->" & strDest, True)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' With bReplace False, files that already exist in the destination are left untouched.
    ''' Only files that are missing there get copied.
    ''' </summary>
    Public Sub CopyAllFilesFromDicrectory(ByVal strSourceDir As String, ByVal strDestDir As String, ByVal bReplace As Boolean)

        Using infoLog As New KDBLog
            infoLog.VariableLog("strSource", strSourceDir)
            infoLog.VariableLog("strDest", strDestDir)

            Try
                CreatePathFromFile(strDestDir)

                Dim arrFiles As String() = Nothing
                Dim kfs As Galtarix.KfxFileSys.KfxRobustFilesystem = New Galtarix.KfxFileSys.KfxRobustFilesystemClass
                Using New ComDisposer(kfs)
                    kfs.GetFiles(strSourceDir, "*", arrFiles)

                    Dim sSrcFile As String
                    Dim sDestFile As String
                    Dim x As Short
                    For x = 0 To UBound(arrFiles)
                        sSrcFile = ACIFileHelper.PathFix(strSourceDir) & arrFiles(x)
                        sDestFile = ACIFileHelper.PathFix(strDestDir) & arrFiles(x)

                        If ACIFileHelper.DoesFileExist(sDestFile) Then
                            If bReplace Then
                                ' replace it
                                ACIFileHelper.KillFile(sDestFile)
                                ACIFileHelper.CopyFile(sSrcFile, sDestFile)
                            End If
                        Else
                            ACIFileHelper.CopyFile(sSrcFile, sDestFile)
                        End If
                    Next
                End Using ' kfs
            Catch e As Exception
                LogError(Err.Number, 0, 0, "FileHelper.CopyAllFilesFromDicrectory", 0, Err.Description & " " & strSourceDir & "->" & strDestDir, True)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Returns a Win32 handle that the caller must close. Every failure is retried, not only a
    ''' lock held by someone else. There are up to lRetryCount + 1 attempts before throw_Error
    ''' raises the last Win32 error.
    ''' </summary>
    Public Function OpenWriteLock(ByRef strFileName As String, Optional ByRef lRetryCount As Integer = 50, Optional ByRef lRetryDelay As Integer = 1000) As Integer
        ' Description: Opens a file for both reading and writing (read sharing allowed).  If the file is already locked, then sleeps for a period and then tries again. Throws an exception if the number of retries is exhausted or another error occurs (except that the file is already locked).

        Do
            ' FILE_SHARE_READ lets other processes read the file but not write it while this
            ' handle is open.
            OpenWriteLock = CreateFile( _
             strFileName, GENERIC_READ_WRITE, FILE_SHARE_READ, 0, OPEN_ALWAYS, FILE_ATTRIBUTE_NORMAL, 0)

            If OpenWriteLock = INVALID_HANDLE_VALUE Then
                ' The sleep also follows the last failed attempt, so a final failure costs one
                ' extra delay.
                Threading.Thread.Sleep(lRetryDelay)
            End If
            ' lRetryCount is ByRef, so a variable the caller passes in is counted down here.
            lRetryCount = lRetryCount - 1
        Loop While OpenWriteLock = INVALID_HANDLE_VALUE And lRetryCount >= 0

        If OpenWriteLock = INVALID_HANDLE_VALUE Then
            ' Declare statements record the Win32 last error, so LastDllError holds the
            ' failure from CreateFile.
            throw_Error(Err.LastDllError)
        End If
    End Function


    ' Returns the path portion of a fully-qualified filename.
    ' Example: strFileName = "D:\MyPath\MyFile.ext" will return "D:\MyPath"
    Function GetPathFromFileName( _
      ByVal strFileName As String) As String

        Dim fld As New Folder
        fld.Path = strFileName
        fld.PopDir()
        GetPathFromFileName = fld.Path
    End Function

End Module
