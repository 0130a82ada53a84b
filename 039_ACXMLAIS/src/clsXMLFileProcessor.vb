Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Xml
Imports Galtarix.Capture.CaptureModule
Imports KCM = Galtarix.Capture.CaptureModule.InteropServices

Imports ASBUXML = Galtarix.RENLETEC.Xml
Imports KLGCFG = Galtarix.ACConfiguration
Imports Microsoft.Win32.SafeHandles
Imports System.Timers
Imports System.IO

Public Class clsXMLFileProcessor
    Implements IDisposable

#Region " Members "

    Private m_strXMLFileName As String
    Private m_bExplicitFileName As Boolean
    Private m_strErrorPageFileName As String
    Private m_strDefUserID As String
    Private m_strDefPassword As String
    Private m_bDefDeleteBatchOnError As Boolean = True
    Private m_bActivateSecurityBoost As Boolean = True
    Private m_strUserID As String
    Private m_strPassword As String
    Private m_bDeleteBatchOnError As Boolean
    Private m_bPoll As Boolean
    Private m_strPollDir As String = "C:\ACXMLAID"
    Private m_bControlDir As Boolean
    Private m_strControlDir As String
    Private m_bDelSuccess As Boolean
    Private m_bMoveSuccess As Boolean
    Private m_strMoveSuccessDir As String
    Private m_bMoveError As Boolean
    Private m_strMoveErrorDir As String
    Private m_bCheckedUserPassword As Boolean
    Private m_strTempFile As String
    Private WithEvents m_oFileCache As clsFileCache
    Private m_strLastError As String
    Private m_lDocumentCounter As Integer
    ''' <summary>
    ''' Passed ByRef to every event, so a handler can set or clear it. In the shown code it is only
    ''' ever set to True.
    ''' </summary>
    Private m_bCancel As Boolean
    ''' <summary>
    ''' This is reset at the start of DoProcessFiles and set only when a batch is closed normally.
    ''' </summary>
    Private m_bClosedABatch As Boolean
    ''' <summary>
    ''' This is reset for each file and set by ErrorProcess and ErrorThrow. It decides whether the
    ''' file goes to the error directory.
    ''' </summary>
    Private m_bFileError As Boolean
    Private m_bLogStartPolling As Boolean
    Private m_bBatchProcessed As Boolean
    ''' <summary>
    ''' This is reset for each batch and set once any table row is processed.
    ''' </summary>
    Private m_bIgnoreLegacyFormat As Boolean
    Private m_oImportLogin As KCM.ImportLogin
    Private m_oDefaultFormType As KCM.IFormType
    Private m_oDefaultFolderClass As KCM.IFolderClass
    ''' <summary>
    ''' This is non-Nothing only while a page is being named or replaced by the error image. While
    ''' it is set, element errors reject this page instead of the document.
    ''' </summary>
    Private m_oPage As KCM.IPage
    Private m_oApp As KCM.IApplication
    Private m_oBatch As KCM.IBatch
    Private m_oDocument As KCM.IDocument
    Private m_oImportSessionElement As clsImportSessionElement
    Private m_oBatchElement As clsBatchElement

#End Region

#Region " Constants "

    Private Const INVALID_HANDLE_VALUE As Short = -1
    Private Const FILE_FLAG_SEQUENTIAL_SCAN As Integer = &H8000000
    Private Const GENERIC_READ As Integer = &H80000000
    Private Const GENERIC_WRITE As Integer = &H40000000
    ''' <summary>
    ''' A share mode of 0 keeps other processes from opening the XML file while it is processed.
    ''' </summary>
    Private Const FILE_SHARE_EXCLUSIVE As Short = 0
    Private Const FILE_SHARE_READ As Short = 1
    Private Const FILE_SHARE_WRITE As Short = 2
    Private Const FILE_ATTRIBUTE_READONLY As Short = 1
    Private Const FILE_BEGIN As Short = 0
    Private Const CREATE_ALWAYS As Short = 2
    Private Const OPEN_EXISTING As Short = 3
    Private Const OPEN_ALWAYS As Short = 4
    ''' <summary>
    ''' Login is attempted up to this many times, with a wait of DELAY_LOGIN_TIME milliseconds after
    ''' each failure.
    ''' </summary>
    Private Const NUM_RETRIES_LOGIN As Short = 10
    Private Const DELAY_LOGIN_TIME As Short = 500

    '          H E L P
    '**************************************************************************************************
    'NOTE: To obtain more information about the Win32 CreateFile, WriteFile API's use the Microsoft
    'Developer's Network (MSDN) search phrase "CreateFile Win32."
    'Select hFile on MSDN for more information about the file HANDLE.
    '
    '          C R E A T E F I L E
    '**************************************************************************************************

    ''' <summary>
    ''' The open files behind the handles that CreateFile gave out, until the handles are gone.
    ''' </summary>
    Private Shared ReadOnly s_oOpenFiles As New System.Runtime.CompilerServices.ConditionalWeakTable(Of SafeFileHandle, FileStream)

    ''' <summary>
    ''' Opens the file as the Windows call would, with .NET: the access, share mode and creation
    ''' disposition map onto a FileStream. A file that cannot be opened gives an invalid handle.
    ''' </summary>
    Private Shared Function CreateFile( _
                            ByVal lpFileName As String, _
                            ByVal dwDesiredAccess As Integer, _
                            ByVal dwShareMode As Integer, _
                            ByVal lpSecurityAttributes As Integer, _
                            ByVal dwCreationDisposition As Integer, _
                            ByVal dwFlagsAndAttributes As Integer, _
                            ByVal hTemplateFile As Integer) As SafeFileHandle
        Dim eAccess As FileAccess = If((dwDesiredAccess And GENERIC_WRITE) = 0, FileAccess.Read, If((dwDesiredAccess And GENERIC_READ) = 0, FileAccess.Write, FileAccess.ReadWrite))
        Dim eShare As FileShare = CType(dwShareMode And (FILE_SHARE_READ Or FILE_SHARE_WRITE), FileShare)
        Dim eMode As FileMode
        Select Case dwCreationDisposition
            Case CREATE_ALWAYS : eMode = FileMode.Create
            Case OPEN_ALWAYS : eMode = FileMode.OpenOrCreate
            Case Else : eMode = FileMode.Open
        End Select
        Try
            Dim oOpened As New FileStream(lpFileName, eMode, eAccess, eShare, 4096, FileOptions.SequentialScan)
            ' The caller owns the handle, so closing it ends the share lock: the opening stream lets
            ' go of it, and reads and writes go through a stream on the caller's handle.
            Dim hFile As New SafeFileHandle(oOpened.SafeFileHandle.DangerousGetHandle(), True)
            oOpened.SafeFileHandle.SetHandleAsInvalid()
            GC.SuppressFinalize(oOpened)
            s_oOpenFiles.Add(hFile, New FileStream(hFile, eAccess, 1))
            Return hFile
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
            Return New SafeFileHandle(New IntPtr(INVALID_HANDLE_VALUE), True)
        End Try
    End Function

    Private Shared Function OpenFile(ByVal hFile As SafeFileHandle) As FileStream
        Dim oStream As FileStream = Nothing
        s_oOpenFiles.TryGetValue(hFile, oStream)
        Return oStream
    End Function

    '          W R I T E F I L E
    '**************************************************************************************************

    Private Shared Function WriteFile( _
                       ByVal hFile As SafeFileHandle, _
                       ByVal lpBuffer() As Byte, _
                       ByVal nNumberOfBytesToWrite As Integer, _
                       ByRef lpNumberOfBytesWritten As Integer, _
                       ByVal lpOverlapped As Integer) As Boolean
        Dim oStream As FileStream = OpenFile(hFile)
        If oStream Is Nothing Then Return False
        oStream.Write(lpBuffer, 0, nNumberOfBytesToWrite)
        oStream.Flush()
        lpNumberOfBytesWritten = nNumberOfBytesToWrite
        Return True
    End Function

    '          S E T F I L E P O I N T E R
    '**************************************************************************************************
    'Sets the location within a file(by SafeFileHandle)
    'to read from or write to.  The SetFilePointer function moves
    'the file pointer of the specified file according to the parameters.
    'NOTE: Windows NT: Any file pointer value is valid for a disk file, even
    'though there may not be a corresponding disk sector. When a file is
    'extended by calling the WriteFile or SetEndOfFile function, NTFS allocates
    'all the disk sectors to the end of the file. For other file systems, the
    'physical allocation of sectors to the end of a file depends on the implementation
    'of the file system.
    'The WriteFile function normally extends a file as necessary.
    'However, for a file on a remote computer, WriteFile can return success without
    'extending the file on systems that are running Windows NT before Build 1130.
    'In these situations, the SetEndOfFile function
    'may extend the file on the remote computer, but it cannot be used
    'to extend the file on a Windows NT volume mounted on a LAN Manager share.
    'On Windows NT systems, if the distance to move exceeds the size of the disk
    'sectors allocated to a file, NTFS adds disk sectors to the file to get to the
    'file pointer position. If the file is too large to fit on the volume, the
    'SetFilePointer function returns FILE_ERROR.
    '**************************************************************************************************
    ' hfile           file handle
    ' lDistanceToMove new location of pointer
    ' lpDistanceToMoveHigh
    ' lMoveMethod


    Private Shared Function SetFilePointer( _
                       ByVal hFile As SafeFileHandle, _
                       ByVal lDistanceToMove As Integer, _
                       ByVal lpDistanceToMoveHigh As IntPtr, _
                       ByVal dwMoveMethod As Integer) As Int64
        Dim oStream As FileStream = OpenFile(hFile)
        If oStream Is Nothing Then Return INVALID_HANDLE_VALUE
        Return oStream.Seek(lDistanceToMove, CType(dwMoveMethod, SeekOrigin))
    End Function

    Private Shared Function GetFileAttributes( _
                                  ByVal lpFileName As String) As Integer
        If Not File.Exists(lpFileName) AndAlso Not Directory.Exists(lpFileName) Then Return INVALID_HANDLE_VALUE
        Return CInt(File.GetAttributes(lpFileName))
    End Function

    ''' <summary>
    ''' Reads up to nNumberOfBytesToRead bytes into the buffer.
    ''' </summary>
    Private Shared Function ReadFile( _
                       ByVal hFile As SafeFileHandle, _
                       ByVal lpBuffer As Byte(), _
                       ByVal nNumberOfBytesToRead As Integer, _
                       ByRef lpNumberOfBytesRead As Integer, _
                       ByVal lpOverlapped As Integer) As Boolean
        Dim oStream As FileStream = OpenFile(hFile)
        If oStream Is Nothing Then Return False
        lpNumberOfBytesRead = 0
        Do While lpNumberOfBytesRead < nNumberOfBytesToRead
            Dim nRead As Integer = oStream.Read(lpBuffer, lpNumberOfBytesRead, nNumberOfBytesToRead - lpNumberOfBytesRead)
            If nRead = 0 Then Exit Do
            lpNumberOfBytesRead += nRead
        Loop
        Return True
    End Function

    ''' <summary>
    ''' SetEndOfFile cuts the file at the current pointer. It is always called right after moving
    ''' the pointer to offset 0.
    ''' </summary>
    Private Shared Function SetEndOfFile( _
                       ByVal hFile As SafeFileHandle) _
        As Boolean
        Dim oStream As FileStream = OpenFile(hFile)
        If oStream Is Nothing Then Return False
        oStream.SetLength(oStream.Position)
        Return True
    End Function

#End Region

#Region " Constructor - Destructor"

    Public Sub New()
        MyBase.New()
        ' This relative default resolves against the current directory at the time the file is
        ' opened.
        m_strXMLFileName = ".\AutoImp.xml"
        m_strDefUserID = ""
        m_strDefPassword = ""
        m_strControlDir = "C:\ACXMLAIC"
        m_strMoveSuccessDir = "C:\ACXMLAI\SUCCESS"
        m_strMoveErrorDir = "C:\ACXMLAI\ERRORS"
        m_bLogStartPolling = True
        ' The error image is expected next to the executable. It replaces pages whose source file
        ' fails to import.
        m_strErrorPageFileName = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "AIERRPG.TIF")
        m_oFileCache = New clsFileCache
        ' GetTempFileName creates an empty file in the temp folder. The same file is reused for
        ' every read and write-back, and Dispose deletes it.
        m_strTempFile = System.IO.Path.GetTempFileName

        ReadACConfigScanProcessInterval()
    End Sub

#End Region

#Region " Begin read ACConfig ScanProcessInterval "

    ''' <summary>
    ''' The interval is in minutes and is accepted only from 10 to 180. For example, 30 becomes
    ''' 1,800,000 ms. A missing, non-numeric or out-of-range value leaves 0 or another rejected
    ''' number, and the timer stays off.
    ''' </summary>
    Private Sub ReadACConfigScanProcessInterval()

        Dim oACConfig As KLGCFG.ACConfig = New KLGCFG.ACConfig
        oACConfig.Initialize(String.Empty, String.Empty)
        Dim str As String = oACConfig.Read()
        Dim oXmlACConfig = New ASBUXML.DataElement
        oXmlACConfig.SetXmlString(str)

        Dim elt As ASBUXML.DataElement = oXmlACConfig.FindChildElementByName("ScanProcessInterval")
        Dim strInterval As String = String.Empty
        If ((Not elt Is Nothing) AndAlso (Not elt.IsNull)) Then
            strInterval = elt.ElementText
        End If
        ' The timer is disabled first so that a rejected value leaves it off.
        oTimer.Enabled = False
        Integer.TryParse(strInterval, lRestartScanProcessInterval)
        If lRestartScanProcessInterval >= 10 And lRestartScanProcessInterval <= 180 Then
            oTimer.Interval = lRestartScanProcessInterval * 60000
            oTimer.Enabled = True
        End If
    End Sub

    Private Sub InitLogin(Optional bWithDelay As Boolean = True)
        If bWithDelay Then
            Try
                Dim oACConfig As KLGCFG.ACConfig = New KLGCFG.ACConfig
                oACConfig.Initialize(String.Empty, String.Empty)
                Dim str As String = oACConfig.Read()
            Catch
            End Try
        End If

        m_oImportLogin = New KCM.ImportLogin()
        Try
            m_oImportLogin.SetLicInstanceID(Me.LicInstanceID)
        Catch ex As System.Runtime.InteropServices.COMException
            ' This COM error code is turned into NoHardwareKeyException. Every other COM error is
            ' rethrown unchanged.
            If ex.ErrorCode = -2146828263 Then
                Throw New NoHardwareKeyException(ex.Message, ex)
            Else
                Throw
            End If
        End Try
        ' This is set on each new login object, including those recreated after a restart or a
        ' failed login.
        m_oImportLogin.EnableSecurityBoost = m_bActivateSecurityBoost

    End Sub

#End Region

#Region " Events "
    Public Event DisplayMessage(ByVal strMsg As String, ByRef bCancel As Boolean)
    Public Event DisplayFinalMessage(ByVal strMsg As String)
    Public Event CachingFile(ByVal lCurrent As Integer, ByVal lMax As Integer, ByRef bCancel As Boolean)
    Public Event ProcessingFile(ByVal lCurrent As Integer, ByVal lMax As Integer, ByRef bCancel As Boolean)
    Public Event ProcessingBatch(ByVal strBatchName As String, ByVal strBatchClassName As String, ByRef bCancel As Boolean)
#End Region

    Private m_lLicInstanceID As Integer
    Private lRestartScanProcessInterval As Integer
    Private WithEvents oTimer As New System.Timers.Timer
    Private bNeedsRestartScanProcess As Boolean = False

#Region " Event Handlers "

#Region " Display Message Events "

    Friend Sub FireDisplayMessage(ByVal strMsg As String)
        RaiseEvent DisplayMessage(strMsg, m_bCancel)
    End Sub

    ''' <summary>
    ''' Cancel is set after the event, whatever the handler did, so processing stops after any final
    ''' message.
    ''' </summary>
    Friend Sub FireDisplayFinalMessage(ByVal strMsg As String)
        RaiseEvent DisplayFinalMessage(strMsg)
        m_bCancel = True
    End Sub

#End Region

#Region " Document Processing Events "

    Friend Sub FireCachingFile(ByVal lCurrent As Integer, ByVal lMax As Integer)
        RaiseEvent CachingFile(lCurrent, lMax, m_bCancel)
    End Sub

    Friend Sub FireProcessingFile(ByVal lCurrent As Integer, ByVal lMax As Integer)
        RaiseEvent ProcessingFile(lCurrent, lMax, m_bCancel)
    End Sub

    Friend Sub FireProcessingBatch(ByVal strBatchName As String, ByVal strBatchClassName As String)
        RaiseEvent ProcessingBatch(strBatchName, strBatchClassName, m_bCancel)
    End Sub

#End Region

#End Region

#Region " clsFileCache Event Handlers "

    ''' <summary>
    ''' Only a cancel is passed back to the file cache; a False from here never clears its flag.
    ''' </summary>
    Private Sub m_oFileCache_CachingFiles(ByVal lCurrent As Integer, ByVal lMax As Integer, ByRef bCancel As Boolean) Handles m_oFileCache.CachingFiles
        FireCachingFile(lCurrent, lMax)
        If m_bCancel Then bCancel = True
    End Sub

    Private Sub m_oFileCache_ProcessingFiles(ByVal lCurrent As Integer, ByVal lMax As Integer) Handles m_oFileCache.ProcessingFiles
        FireProcessingFile(lCurrent, lMax)
    End Sub

#End Region

#Region " Public Methods "

#Region " Property Accessors "

    Public Property LicInstanceID() As Integer
        Get
            Return m_lLicInstanceID
        End Get
        Set(ByVal Value As Integer)
            m_lLicInstanceID = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Switches start with "/" or "-" and are matched case-insensitively. A value is either quoted,
    ''' as in -polldir:"C:\In Box", or runs to the next space. /i, /controldir, /movesuccess and
    ''' /moveerror turn their option on even without a value and then keep the built-in path.
    ''' </summary>
    Public Sub PreProcessCommandLine()
        m_bActivateSecurityBoost = Not Regex.IsMatch(Command, "[/-]noboost\b", RegexOptions.IgnoreCase)
        m_bDefDeleteBatchOnError = Not Regex.IsMatch(Command, "[/-]n\b", RegexOptions.IgnoreCase)
        ' Any of gui, poll or polldir selects polling mode.
        m_bPoll = Regex.IsMatch(Command, "[/-](gui\b|poll\b|polldir\b)", RegexOptions.IgnoreCase)

        Dim m As Match = Regex.Match(Command, "[/-]polldir:(""(?<dir>.*?)""|(?<dir>[^ ]*))", RegexOptions.IgnoreCase)
        If m.Success And Not String.IsNullOrEmpty(m.Groups("dir").Value) Then m_strPollDir = m.Groups("dir").Value

        m = Regex.Match(Command, "[/-]i:?(""(?<file>.*?)""|(?<file>[^ ]*))", RegexOptions.IgnoreCase)
        If m.Success Then
            m_bExplicitFileName = True
            If Not String.IsNullOrEmpty(m.Groups("file").Value) Then m_strXMLFileName = m.Groups("file").Value
        End If

        m = Regex.Match(Command, "[/-]u:(""(?<user>.*?)""|(?<user>[^ ]*))", RegexOptions.IgnoreCase)
        If m.Success Then m_strDefUserID = m.Groups("user").Value

        m = Regex.Match(Command, "[/-]p:(""(?<password>.*?)""|(?<password>[^ ]*))", RegexOptions.IgnoreCase)
        If m.Success Then m_strDefPassword = m.Groups("password").Value

        m = Regex.Match(Command, "[/-]controldir:?(""(?<dir>.*?)""|(?<dir>[^ ]*))", RegexOptions.IgnoreCase)
        If m.Success Then
            m_bControlDir = True
            If Not String.IsNullOrEmpty(m.Groups("dir").Value) Then m_strControlDir = m.Groups("dir").Value
        End If

        m_bDelSuccess = Regex.IsMatch(Command, "[/-]delsuccess\b", RegexOptions.IgnoreCase)

        m = Regex.Match(Command, "[/-]movesuccess:?(""(?<dir>.*?)""|(?<dir>[^ ]*))", RegexOptions.IgnoreCase)
        If m.Success Then
            m_bMoveSuccess = True
            If Not String.IsNullOrEmpty(m.Groups("dir").Value) Then m_strMoveSuccessDir = m.Groups("dir").Value
        End If

        m = Regex.Match(Command, "[/-]moveerror:?(""(?<dir>.*?)""|(?<dir>[^ ]*))", RegexOptions.IgnoreCase)
        If m.Success Then
            m_bMoveError = True
            If Not String.IsNullOrEmpty(m.Groups("dir").Value) Then m_strMoveErrorDir = m.Groups("dir").Value
        End If

        Dim Install As Boolean = Regex.IsMatch(Command, "[/-]install\b", RegexOptions.IgnoreCase)
        Dim Uninstall = Regex.IsMatch(Command, "[/-]uninstall\b", RegexOptions.IgnoreCase)
        Dim Modify = Regex.IsMatch(Command, "[/-]modify\b", RegexOptions.IgnoreCase)
        Dim Stop1 = Regex.IsMatch(Command, "[/-]stop\b", RegexOptions.IgnoreCase)

        ' The login object is created only when none of these switches are present. DoProcessFiles
        ' needs it, and LicInstanceID must be set before this method runs.
        If Not (Install Or Uninstall Or Modify Or Stop1) Then InitLogin(True)
    End Sub

    ''' <summary>
    ''' In polling mode the result becomes True once any batch has been closed during this call,
    ''' provided a disposal option (control directory, move success or delete success) is set.
    ''' m_bClosedABatch is reset only at the start of the call. With no files to poll, the result
    ''' stays False.
    ''' </summary>
    Public Function DoProcessFiles() As Boolean
        Dim strXMLFilePath As String
        m_bClosedABatch = False
        CheckForRestartScanProcessCondition()
        Try
            ' The default credentials are checked once per instance. A missing user or a user
            ' without privilege raises a final message, which sets cancel, and the method returns
            ' False.
            If Not m_bCheckedUserPassword Then
                m_bCheckedUserPassword = True
                'If the user name and/or password(s) have been specified, login to the new session
                If m_strDefUserID <> "" Or m_strDefPassword <> "" Then
                    Try
                        Dim numTries As Integer = 0
                        While True
                            Try
                                numTries += 1
                                m_oImportLogin.Login(m_strDefUserID, m_strDefPassword)
                                Exit While
                            Catch ex As System.Runtime.InteropServices.COMException
                                Thread.Sleep(DELAY_LOGIN_TIME)
                                RetryLogin(ex, numTries)
                            End Try
                        End While

                    Catch ex As System.Runtime.InteropServices.COMException
                        ' Every Galtarix COM object returns HRESULT's with several types of information, or
                        ' "facilities," encoded into it.  For ImportLogin errors, we expect:
                        ' HRESULT_MASK_OUT  MEANING
                        '  &HFFFFFFFF       SCODE facility (system, not Galtarix)
                        '  &H0411s          Galtarix facility, s = severity:
                        '                           0x3 or 0x7 => error
                        '                           0x2        => warning
                        '                           0x1        => information
                        '                           0x0        => success
                        '
                        ' If we mask out the information we don't want into HResult, we can compare
                        ' against the specific value that we want and know its meaning in context.
                        ' (NOTE: Be careful when interpreting the value since VB doesn't convert
                        ' Long integers to Unsigned ones.)
                        ' Here we perform this masking to get the actual error codes from the raised
                        ' exception.
                        Dim strErrMsg As String
                        Dim hr As Long
                        ' Masking with &HFFFFL keeps the low word as a value from 0 to 65535, even
                        ' though failure HRESULTs are negative as Integer. A low word of &H849
                        ' gives 2121 and &H84A gives 2122.
                        hr = ex.ErrorCode And &HFFFFL
                        'KfxUserErrBadUserPW - one of the user names specified for the ImportFile function
                        '                     was valid, but the password was wrong
                        'KfxUserErrNoUsers   - one of the user names specified for the ImportFile function
                        '                     does not exist
                        'KfxUserErrNotPrivileged - one of the user names specified for the ImportFile function
                        '                          was valid, but does not have enough privileges to
                        '                          import batches.

                        'KfxUserErrNoUsers
                        'Constant = 2121
                        '   One of the user names specified for the ImportFile function does not exist.
                        If hr = 2121 Then
                            strErrMsg = String.Format(String.Format(My.Resources.strNoUser, m_strDefUserID))
                            ProcessErrorWithMessage(strErrMsg, KfxAIErr.KfxAIErrNoUser)
                            Return False
                            '
                            'KfxUserErrNotPrivileged
                            'Constant = 2122
                            '   One of the user names specified for the ImportFile function was valid,
                            '   but does not have enough privileges to import batches.
                        ElseIf hr = 2122 Then
                            strErrMsg = String.Format(My.Resources.strUserNotPrivileged, m_strDefUserID, ex.Message)
                            ProcessErrorWithMessage(strErrMsg, KfxAIErr.KfxAIErrNotPrivileged)
                            Return False

                        Else
                            ' Any other login error leaves DoProcessFiles, which only catches
                            ' open-log errors at this level.
                            Throw
                        End If

                    End Try

                End If

            End If
            ' The target directories are created before any file is processed, so a later move
            ' does not fail on a missing directory. If one cannot be created, the run stops with a
            ' final message.
            If m_bMoveSuccess And Not Directory.Exists(m_strMoveSuccessDir) Then
                If Not ProcessCreateDirectory(KfxAIErr.KfxAIErrCreateSuccessDir, m_strMoveSuccessDir) Then Return False
            End If

            If m_bMoveError And Not Directory.Exists(m_strMoveErrorDir) Then
                If Not ProcessCreateDirectory(KfxAIErr.KfxAIErrCreateErrorDir, m_strMoveErrorDir) Then Return False
            End If

            ' An explicit file is processed once even in polling mode. The flag is cleared so the
            ' next call polls. The return value tells the caller whether to keep going: True only
            ' in polling mode.
            If m_bExplicitFileName Or Not m_bPoll Then
                m_bExplicitFileName = False
                Try
                    FileProcess()
                Catch ex As FileOpenException
                    ErrorProcess(KfxAIErr.KfxAIErrXMLFile, ex.Message)
                    Return False
                End Try
                If m_bPoll Then
                    Return True
                Else
                    Return False
                End If
            End If

            ' In control-directory mode the control directory is logged as the polled location,
            ' but the XML files are still read from the poll directory.
            strXMLFilePath = m_strPollDir
            If m_bControlDir Then strXMLFilePath = m_strControlDir

            ' The polling-started message is logged once per instance.
            If m_bLogStartPolling Then
                My.Application.Log.WriteEntry(String.Format(My.Resources.strPollingStarted, strXMLFilePath))
                m_bLogStartPolling = False
            End If

            My.Application.Log.WriteEntry(String.Format(My.Resources.strPolling, strXMLFilePath), TraceEventType.Verbose)

            Dim oPollingFiles As List(Of String)
            Try
                oPollingFiles = GetPollingFiles()
            Catch ex As IO.IOException
                FireDisplayFinalMessage(ex.Message)
                Return False
            Catch ex As SystemException
                FireDisplayFinalMessage(ex.Message)
                Return False
            End Try
            Dim strXMLFileFullName As String
            For Each strXMLFileFullName In oPollingFiles
                m_strXMLFileName = strXMLFileFullName
                Try
                    FileProcess()
                Catch ex As FileOpenException
                    ErrorProcess(KfxAIErr.KfxAIErrXMLFile, ex.Message)
                End Try

                'm_bClosedABatch is set in BatchProcess.
                DoProcessFiles = m_bClosedABatch And (m_bControlDir Or m_bMoveSuccess Or m_bDelSuccess)
                ' After a cancel the remaining files are left for a later pass.
                If m_bCancel Then
                    Exit For
                End If
            Next
            'end of polling loop
        Catch ex As OpenLogFileException
            ErrorProcess(KfxAIErr.KfxAIErrLogFile, ex.Message)
            FireDisplayFinalMessage(ex.Message)
            Return False
        End Try
    End Function

    Private Function ProcessCreateDirectory(ByVal lErrorCode As KfxAIErr, ByVal strParameter As String) As Boolean
        Try
            Directory.CreateDirectory(strParameter)
        Catch ex As Exception
            ' The message resource key is "str" followed by the code plus 9000, so a code of 7
            ' reads resource str9007.
            Dim strErr As String = String.Format(My.Resources.ResourceManager.GetString("str" & CStr(lErrorCode + 9000)), strParameter)
            Dim strErrorCodeFormat = My.Resources.ResourceManager.GetString("strErrorCodeFormat")
            Dim strMessage As String = String.Format(strErrorCodeFormat, CLng(lErrorCode), strErr)
            ErrorProcess(lErrorCode, strMessage)
            FireDisplayFinalMessage(strErr)
            Return False
        End Try
        Return True
    End Function

    Private Function GetPollingFiles() As List(Of String)
        Dim oPollingFiles As New List(Of String)
        Dim strFiles As String()
        GetPollingFiles = oPollingFiles

        Dim strXMLFileFullName As String

        'Make sure the polling or control directory exists. Create if it's not there
        If Not Directory.Exists(m_strPollDir) Then
            Try
                Directory.CreateDirectory(m_strPollDir)
            Catch ex As IO.IOException
                ErrorProcess(KfxAIErr.KfxAIErrCreatePollingDir, ex.Message)
                Throw
            Catch ex As SystemException
                ErrorProcess(KfxAIErr.KfxAIErrCreatePollingDir, ex.Message)
                Throw
            End Try
        End If
        If m_bControlDir Then
            If Not Directory.Exists(m_strControlDir) Then
                Try
                    Directory.CreateDirectory(m_strControlDir)
                Catch ex As IO.IOException
                    ErrorProcess(KfxAIErr.KfxAIErrCreateControlDir, ex.Message)
                    Throw
                Catch ex As SystemException
                    ErrorProcess(KfxAIErr.KfxAIErrCreateControlDir, ex.Message)
                    Throw
                End Try
            End If
            strFiles = Directory.GetFiles(m_strControlDir)

            For Each strXMLFileFullName In strFiles
                ' Every file in the control directory, whatever its extension, maps to the poll
                ' directory file with the same base name and ".xml". For example, B1.go becomes
                ' C:\ACXMLAID\B1.xml. Two control files sharing a base name add the same XML path
                ' twice, and the listed XML need not exist.
                strXMLFileFullName = Path.Combine(m_strPollDir, Path.GetFileNameWithoutExtension(strXMLFileFullName) + ".xml")
                oPollingFiles.Add(strXMLFileFullName)
            Next
        Else
            ' A three-letter extension pattern in Directory.GetFiles also returns longer
            ' extensions that start with "xml".
            strFiles = Directory.GetFiles(m_strPollDir, "*.xml")

            For Each strXMLFileFullName In strFiles
                strXMLFileFullName = Path.Combine(m_strPollDir, Path.GetFileName(strXMLFileFullName))
                oPollingFiles.Add(strXMLFileFullName)
            Next
        End If

        Return oPollingFiles
    End Function

    Private Sub FileProcess()
        Dim strFileToDelete As String

        m_bFileError = False
        m_bBatchProcessed = False
        m_oFileCache.ClearCache(True)
        'Open the file. If successful, process it
        If File.Exists(m_strXMLFileName) Then
            Using hFileHandle = XMLFileOpen()
                m_oImportSessionElement = New clsImportSessionElement

                'Read it to import session element
                Try
                    ' A malformed XML file sets cancel, so the file is left in place afterwards.
                    ReadFromFile(hFileHandle)
                Catch ex As XmlException
                    Dim strMsgBoxText As String
                    Dim hr As Integer
                    m_bCancel = True
                    hr = Err.Number
                    strMsgBoxText = String.Format(My.Resources.strXMLFormatError, m_strXMLFileName) & ex.Message
                    ErrorProcess(KfxAIErr.KfxAIErrXmlFormat, strMsgBoxText)
                    FireDisplayMessage(strMsgBoxText)
                End Try

                Dim oMainElement As ASBUXML.DataElement = m_oImportSessionElement.DataElement
                If Not oMainElement.IsNull Then
                    ' Check for user and password overrides in the XML file and set accordingly
                    SetFileOverrides()
                    My.Application.Log.WriteEntry(String.Format(My.Resources.strXmlOpened, m_strXMLFileName))
                    ' This clears the file-level error from an earlier run before this run writes
                    ' its own.
                    m_oImportSessionElement.ResetErrorInfo()
                    Try
                        ' The restart check runs before login, so the login uses a fresh login
                        ' object if one was due.
                        CheckForRestartScanProcessCondition()
                        Dim numTries As Integer = 0
                        While True
                            Try
                                numTries += 1
                                m_oApp = m_oImportLogin.Login(m_strUserID, m_strPassword)
                                Exit While
                            Catch ex As System.Runtime.InteropServices.COMException
                                Thread.Sleep(DELAY_LOGIN_TIME)
                                RetryLogin(ex, numTries)
                            End Try
                        End While

                    Catch ex As System.Runtime.InteropServices.COMException
                        ' Any login COM error that survives the retries cancels the run. It is
                        ' recorded as a privilege error and the method returns before the XML is
                        ' updated.
                        My.Application.Log.WriteEntry(String.Format("COMException {0}", ex.ErrorCode))
                        m_bCancel = True
                        ErrorProcess(KfxAIErr.KfxAIErrUserNotPriv, ex.Message)
                        Return
                    End Try

                    ' Batches are processed while the XML file is still held open with no sharing.
                    ' The updated element data, including each batch's Processed flag and error
                    ' info, is written back through the same handle before Using closes it. The
                    ' login failure path returns before this point and leaves the file content
                    ' unchanged.
                    BatchesProcess(m_oImportSessionElement.Batches)

                    'Write the updated element data back into the polling file
                    WriteToFile(hFileHandle)
                End If
            End Using

            My.Application.Log.WriteEntry(String.Format(My.Resources.strXmlClosed, m_strXMLFileName))
            m_oImportSessionElement = Nothing

            ' After a cancel the XML file stays where it is and its control file is kept. Cancel
            ' is set by a malformed XML file, a login failure, a final message or an event
            ' handler.
            If m_bCancel Then Exit Sub

            'Move the file if specified
            Dim strFileNameOnly As String = Path.GetFileName(m_strXMLFileName)
            ' A file error wins over success handling. Deleting wins over moving when both options
            ' are set.
            If m_bFileError Then
                If m_bMoveError Then
                    MoveFile(m_strXMLFileName, Path.Combine(m_strMoveErrorDir, strFileNameOnly))
                End If
            ElseIf m_bBatchProcessed Then
                If m_bDelSuccess Then
                    DeleteFile(m_strXMLFileName)
                    'The images are already deleted by error processing rutine,
                    'However for the case of multi-documnets batch that might not be the case.
                    'To cover that case we need to delete those images
                    For Each strFileNameToDelete In m_oFileCache.FileNamesProcessed
                        DeleteFile(strFileNameToDelete)
                    Next
                ElseIf m_bMoveSuccess Then
                    MoveFile(m_strXMLFileName, Path.Combine(m_strMoveSuccessDir, strFileNameOnly))
                End If
            End If
            'Delete the scan process control file if specified.
            If m_bControlDir Then
                ' Dir returns the first file in the control directory with this base name, for
                ' example B1.go for B1.xml. When none matches, Dir returns "", the combined path
                ' is the directory itself and DeleteFile skips it. Only one matching control file
                ' is removed per call.
                strFileToDelete = Path.Combine(m_strControlDir, Path.GetFileNameWithoutExtension(m_strXMLFileName) + ".*")
                strFileToDelete = Dir(strFileToDelete)
                strFileToDelete = System.IO.Path.Combine(m_strControlDir, strFileToDelete)
                DeleteFile(strFileToDelete)
            End If
        Else
            ' A listed XML path that no longer exists is reported as an error file, but there is
            ' nothing to move.
            Dim strFileName As String
            strFileName = String.Format(My.Resources.strXmlFileCannotBeOpened, m_strXMLFileName)
            ErrorProcess(KfxAIErr.KfxAIErrXMLFile, strFileName)
        End If

        Try
            m_oImportLogin.Logout()
        Catch ex As System.Runtime.InteropServices.COMException
            ' These codes are also handled in RetryLogin and are ignored on logout. Any other COM
            ' error from Logout propagates to the caller.
            If ex.ErrorCode <> -2147023170 And ex.ErrorCode <> -2146827826 And ex.ErrorCode <> -2147024732 _
                And ex.ErrorCode <> -2146826185 Then
                Throw
            End If
        End Try
    End Sub

#End Region

#Region " CDtoObject Delivery Methods Grouped by Delivery Type "

#Region "  Import Session/Batch Templates and Instances and Error Processing Methods "

    ''' <summary>
    ''' Batches run in XML order. An exception from one batch stops the remaining batches in this
    ''' file. The errors are already recorded, and the exception is swallowed here so the XML
    ''' write-back still happens.
    ''' </summary>
    Private Sub BatchesProcess(ByVal oBatchElements As List(Of clsBatchElement))
        Try
            For Each oBatchElement As clsBatchElement In oBatchElements
                BatchProcess(oBatchElement)
                ' The empty names signal the end of a batch and give event handlers another chance
                ' to cancel.
                FireProcessingBatch("", "")
                If m_bCancel Then
                    Exit For
                End If
            Next
        Catch
            'An error occurred in an object lower on the object hierarchy.
            'Errors are already processed.
            FireProcessingBatch("", "")
        End Try
    End Sub

    Private Sub BatchProcess(ByRef oBatchElement As clsBatchElement)
        Dim hr As Integer
        Dim oBatchClass As KCM.IBatchClass = Nothing
        Dim strBatchName As String = String.Empty
        Dim oBatchFieldElement As ASBUXML.DataElement = Nothing

        Try
            ' These empty Using blocks pass the objects left from the previous batch to
            ' ApiObjectWrapper's Dispose before the references are replaced.
            If Not IsNothing(m_oPage) Then
                Using New ApiObjectWrapper(Of KCM.IPage)(m_oPage)
                    'do nothing.  This usage to avoid creating local variables as much as possible
                End Using
            End If
            If Not IsNothing(m_oDocument) Then
                Using New ApiObjectWrapper(Of KCM.IDocument)(m_oDocument)
                    'do nothing.  This usage to avoid creating local variables as much as possible
                End Using
            End If
            If Not IsNothing(m_oBatch) Then
                Using New ApiObjectWrapper(Of KCM.IBatch)(m_oBatch)
                    'do nothing.  This usage to avoid creating local variables as much as possible
                End Using
            End If

            m_bIgnoreLegacyFormat = False
            m_oFileCache.ClearCache(False)
            m_oBatchElement = oBatchElement

            Dim strXMLFileDir As String
            Dim oXMLFileInfo As FileInfo
            m_strLastError = ""
            m_lDocumentCounter = 0

            FireProcessingBatch(oBatchElement.Name, oBatchElement.BatchClassName)

            oXMLFileInfo = New FileInfo(m_strXMLFileName)
            strXMLFileDir = Path.GetDirectoryName(m_strXMLFileName)


            ' Cache all images from XML file to a temporary directory. The files are deleted when
            ' the batch is deleted, or renamed when the batch is exported or imported

            m_oFileCache.ExtractFilesFromBatch(strXMLFileDir, oBatchElement)

            ' m_bBatchProcessed is not set on this path. A file whose batches were all handled in
            ' an earlier run is therefore neither moved nor deleted as a success, but its control
            ' file is still removed.
            If oBatchElement.Processed Then
                'The batch was already processed in an earlier run.
                If oBatchElement.ErrorMessage <> "" Then
                    'The batch failed. Set file error so the polling XML file is rejected
                    m_bFileError = True
                End If
                Exit Sub
            End If

            ' Processed is set before the batch is created, so a batch that fails anywhere below
            ' is still marked as processed. On a later run of the same XML it is skipped, and if
            ' it carries an error message it marks the file as an error file. Only a cancel sets
            ' Processed back to False.
            oBatchElement.ResetErrorInfo()
            oBatchElement.Processed = True
            m_bBatchProcessed = True
            ' An unknown batch class is recorded on the element and no batch is created. The
            ' Finally block still runs.
            Using oBatchClasses As New ApiObjectWrapper(Of KCM.IBatchClasses)(m_oApp.BatchClasses)
                Try
                    oBatchClass = oBatchClasses.WrappedObject(oBatchElement.BatchClassName)
                Catch ex As Exception
                    InternalElementErrorProcess(KfxAIErr.KfxAIErrNoBatchClass, oBatchElement, oBatchElement.BatchClassName)
                    Exit Sub
                End Try
            End Using


            Try
                'create the batch
                m_oBatch = m_oApp.CreateBatch(oBatchClass, oBatchElement.Name)
                strBatchName = m_oBatch.Name
                My.Application.Log.WriteEntry(String.Format(My.Resources.strBatchCreated, m_oBatch.Name, m_oBatch.ClassName))
                FireProcessingBatch(m_oBatch.Name, oBatchElement.BatchClassName)
            Catch ex As Exception
                hr = Err.Number
                Select Case hr
                    Case 2132   'batch name already exists
                        InternalElementErrorProcess(KfxAIErr.KfxAIErrDupBatchName, oBatchElement, oBatchElement.Name)
                    Case 2104   'Class does not exist, or access privileges for this class have not been set properly
                        ' When the class object was found, 2104 is treated as a system error
                        ' rather than a missing class.
                        If oBatchClass Is Nothing Then
                            InternalElementErrorProcess(KfxAIErr.KfxAIErrNoBatchClass, oBatchElement, oBatchElement.BatchClassName)
                        Else
                            SystemErrorProcess(Err.Number, Err.Source, Err.Description)
                        End If
                    Case 2105   'Class does not exist, or access privileges for this class have not been set properly
                        InternalElementErrorProcess(KfxAIErr.KfxAIErrNoBatchClass, oBatchElement, oBatchElement.BatchClassName)
                    Case 2104   'Invalid name
                        InternalElementErrorProcess(KfxAIErr.KfxAIErrBadBatchName, oBatchElement, oBatchElement.Name)
                    Case Else   'An error or sanity check fail
                        SystemErrorProcess(Err.Number, Err.Source, Err.Description)
                End Select
                ' Every creation failure ends here. No batch exists, so there is nothing to delete
                ' or reject.
                Exit Sub
            End Try

            Try
                m_oBatch.Description = oBatchElement.Description
            Catch ex As Exception
                InternalElementErrorProcess(KfxAIErr.KfxAIErrBadBatchDesc, oBatchElement, oBatchElement.Description)
                ' Without delete-on-error, a bad description is only recorded on the element and
                ' the import continues.
                If m_bDeleteBatchOnError Then Throw
            End Try

            Try
                If oBatchElement.PrioritySpecified Then
                    m_oBatch.Priority = oBatchElement.Priority
                End If
            Catch ex As Exception
                InternalElementErrorProcess(KfxAIErr.KfxAIErrBadPriority, oBatchElement, CStr(oBatchElement.Priority))
                If m_bDeleteBatchOnError Then Throw
            End Try
            Try
                'If the form types for the batch class contains only the default form,
                'Make it the current form type, otherwise make 'None' the current form type
                Using oFormTypes As New ApiObjectWrapper(Of KCM.IFormTypes)(m_oBatch.FormTypes)
                    If oFormTypes.IsNull = False Then
                        ' The collection is 1-based, so item 1 is the only form type when Count is
                        ' 1.
                        If oFormTypes.WrappedObject.Count > 1 Then     'If count = 1, then only the default form type exists
                            m_oDefaultFormType = Nothing
                        Else
                            m_oDefaultFormType = oFormTypes.WrappedObject(1)     'Make the default form the current one
                        End If
                    End If
                End Using

                'if there is one and only one folder class, then make it default
                'otherwise there is no default folder class
                Using oFolderClasses As New ApiObjectWrapper(Of KCM.IFolderClasses)(m_oBatch.FolderClasses)
                    ' Initialize folder and document class in case XML batch only contains pages
                    If oFolderClasses.IsNull = False Then
                        If oFolderClasses.WrappedObject.Count <> 1 Then
                            ' currently work only with single folder classes, otherwise turn off folder classes processing
                            m_oDefaultFolderClass = Nothing
                        Else
                            m_oDefaultFolderClass = oFolderClasses.WrappedObject(1)
                        End If
                    End If
                End Using

                'Import and set the batch fields
                ExpectedBatchTotalsProcess(oBatchElement.ExpectedBatchTotals)
                BatchFieldsProcess(m_oBatch, oBatchElement.BatchFields)
                m_oFileCache.CacheDocumentPages(m_oBatch)
                'Import the Folders, indexing and tagging
                FoldersProcess(oBatchElement.Folders)
                'Import the Documents, indexing and tagging
                DocumentsProcess(oBatchElement.Documents)
                'Import and tag the pages, if not singledoc
                If m_oBatch.SupportsAutomaticSeparationAndFormID Then
                    m_oBatch.AutomaticSeparationAndFormID = oBatchElement.EnableAutomaticSeparationAndFormID
                End If
                If m_oBatch.SupportsSingleDocProcessing Then    ' is singledoc supported
                    m_oBatch.SingleDocProcessing = oBatchElement.EnableSingleDocProcessing
                End If

                ' The setting is read back from the batch because the XML request is applied only
                ' where it is supported. With single-document processing on, the loose pages are
                ' cached but not imported.
                Dim bSingleDocProcessingEnabled As Boolean = m_oBatch.SingleDocProcessing
                m_oFileCache.CacheLoosePages(m_oBatch)
                If Not bSingleDocProcessingEnabled Then 'singledoc is not selected
                    PagesProcess(oBatchElement.Pages, False)
                End If

                'Delete the batch on a cancel or close it if there are no errors
                Dim vActiveBatch As KCM.IBatch
                ' The decision order is cancel, then recorded element error, then normal close.
                ' Only a normal close sets m_bClosedABatch.
                vActiveBatch = m_oApp.ActiveBatch
                '          If they click the stop button, delete the batch
                If m_bCancel Then
                    ' The batch is deleted rather than rejected. Clearing Processed lets a later
                    ' run of the same XML import it again.
                    oBatchElement.Processed = False
                    If vActiveBatch IsNot Nothing Then
                        Using New ApiObjectWrapper(Of KCM.IBatch)(vActiveBatch)
                        End Using
                        m_oApp.DeleteBatch()
                    End If
                    My.Application.Log.WriteEntry(String.Format(My.Resources.strBatchDeleted, strBatchName))
                    '          Else if we have an XML error, reject the batch
                ElseIf Len(m_strLastError) Then
                    If vActiveBatch IsNot Nothing Then
                        Using New ApiObjectWrapper(Of KCM.IBatch)(vActiveBatch)
                        End Using
                        m_oApp.RejectBatch(m_strLastError)
                    End If
                    My.Application.Log.WriteEntry(String.Format(My.Resources.strBatchClosed, strBatchName))
                    '          Else close the batch normally
                Else
                    If vActiveBatch IsNot Nothing Then
                        Using New ApiObjectWrapper(Of KCM.IBatch)(vActiveBatch)
                        End Using
                        m_oApp.CloseBatch()
                    End If
                    My.Application.Log.WriteEntry(String.Format(My.Resources.strBatchClosed, strBatchName))
                    m_bClosedABatch = True
                End If
                m_oBatchElement = Nothing
                'Make sure that all files are deleted
                m_oFileCache.ClearCache(False)
            Catch ex As Exception

                Using vNullPage As New ApiObjectWrapper(Of KCM.IPage)(m_oPage)
                End Using
                Using vNuLLDoc As New ApiObjectWrapper(Of KCM.IDocument)(m_oDocument)
                End Using

                hr = Err.Number
                Select Case hr
                    ' Each required batch field that is still empty is recorded as its own element
                    ' error.
                    Case 2124
                        Using vBatchFields As New ApiObjectWrapper(Of KCM.IBatchFields)(m_oBatch.BatchFields)
                            If vBatchFields.IsNull = False Then
                                For Each oField As KCM.BatchField In vBatchFields.WrappedObject
                                    Using oField
                                        If oField.Required = True And oField.Value = "" Then
                                            InternalElementErrorProcess(KfxAIErr.KfxAIErrReqBatchField, oBatchElement, oField.Name)
                                        End If
                                    End Using
                                Next
                            End If
                        End Using
                    ' Each expected batch total left empty is recorded as its own element error.
                    Case 2125
                        Using vExpectedTotals As New ApiObjectWrapper(Of KCM.IExpectedBatchTotals)(m_oBatch.ExpectedBatchTotals)
                            If vExpectedTotals.IsNull = False Then
                                For Each oField As KCM.ExpectedBatchTotal In vExpectedTotals.WrappedObject
                                    Using oField
                                        If oField.Value = "" Then
                                            InternalElementErrorProcess(KfxAIErr.KfxAIErrReqExpBatchTotal, oBatchElement, oField.Name)
                                        End If
                                    End Using
                                Next
                            End If
                        End Using
                    Case 2127
                        InternalElementErrorProcess(KfxAIErr.KfxAIErrEmptyDocs, oBatchElement, String.Empty)
                    Case Else
                        ' Codes 9000 to 9031 were already recorded by this class before being
                        ' raised, so they are not logged a second time as system errors. A zero
                        ' code is skipped as well.
                        If Not IsOurException(hr) And hr <> 0 Then
                            SystemErrorProcess(Err.Number, Err.Source, Err.Description)
                        End If
                End Select
                ' With delete-on-error the exception goes to the outer Catch, which deletes the
                ' active batch. Otherwise the batch is rejected with the last recorded element
                ' message.
                If m_bDeleteBatchOnError = True Then
                    Throw
                Else
                    m_oApp.RejectBatch(m_strLastError)
                    Exit Sub
                End If

            End Try

        Catch ex As Exception
            ' Reached only when an exception leaves the inner block. The active batch, if any, is
            ' deleted, and exceptions from DeleteBatch go on to BatchesProcess.
            My.Application.Log.WriteEntry(String.Format(My.Resources.strBatchDeleted, strBatchName))
            Dim vActiveBatch As KCM.IBatch
            vActiveBatch = m_oApp.ActiveBatch
            If Not IsNothing(vActiveBatch) Then
                Using New ApiObjectWrapper(Of KCM.IBatch)(vActiveBatch)
                End Using
                m_oApp.DeleteBatch()
            End If
        Finally
            If Not IsNothing(m_oPage) Then
                Using New ApiObjectWrapper(Of KCM.IPage)(m_oPage)
                    'necessary for Variant use to do a Release
                End Using
            End If
            m_oPage = Nothing
            If Not IsNothing(m_oBatch) Then
                Using New ApiObjectWrapper(Of KCM.IBatch)(m_oBatch)
                End Using
            End If
            m_oBatch = Nothing
            Using New ApiObjectWrapper(Of KCM.IBatchClass)(oBatchClass)
                'necessary for Variant use to do a Release
            End Using
            oBatchClass = Nothing
            m_oBatchElement = Nothing
        End Try
    End Sub

#End Region

#Region " Expected BatchTotal Import Methods "

    Private Sub ExpectedBatchTotalsProcess(ByVal oExpectedBatchTotalElements As List(Of clsExpBatchTotalElement))
        On Error GoTo err_Handler
        Dim oExpectedBatchTotalElement As New clsExpBatchTotalElement

        For Each oExpectedBatchTotalElement In oExpectedBatchTotalElements
            ExpectedBatchTotalProcess(oExpectedBatchTotalElement)
        Next
        Exit Sub

err_Handler:
        'Error messages are already displayed in ExpectedBatchTotalProcess method(only when an error occurs)
        'Only want to rethrow an error if it is #9004 - STOP indexing
        If Err.Number = 9004 Then
            Err.Raise(Err.Number)
        Else
            If m_bDeleteBatchOnError Then Err.Raise(Err.Number)
        End If
        Resume Next 'just return the caller

    End Sub

    Private Sub ExpectedBatchTotalProcess(ByRef oExpectedBatchTotalElement As clsExpBatchTotalElement)
        oExpectedBatchTotalElement.ResetErrorInfo()

        Try

            Using oExpBatchTotals As New ApiObjectWrapper(Of KCM.IExpectedBatchTotals)(m_oBatch.ExpectedBatchTotals)
                If oExpBatchTotals.IsNull = True Then
                    Exit Sub
                End If

                Dim oExpectedBatchTotal As KCM.IExpectedBatchTotal
                oExpectedBatchTotal = oExpBatchTotals.WrappedObject(oExpectedBatchTotalElement.Name)

                Using New ApiObjectWrapper(Of KCM.IExpectedBatchTotal)(oExpectedBatchTotal)

                    Try
                        If oExpectedBatchTotalElement.ValueSpecified Then
                            oExpectedBatchTotal.Value = oExpectedBatchTotalElement.Value
                            If Not IsNumeric(oExpectedBatchTotalElement.Value) Then
                                ' The value is assigned before the numeric check. A non-numeric
                                ' total is therefore already stored when it is reported as a bad
                                ' value.
                                Err.Raise(2)
                            End If
                        Else
                            ' A total listed in the XML without a value is reported as a missing
                            ' required expected batch total.
                            Err.Raise(4)
                        End If
                    Catch ex As Exception
                        Select Case Err.Number
                            Case 4  ' required expected batch total not included
                                ElementErrorProcess(KfxAIErr.KfxAIErrReqExpBatchTotal, oExpectedBatchTotalElement, oExpectedBatchTotalElement.Name)
                                ' Without delete-on-error, 9004 is raised so the caller stops
                                ' indexing. With delete-on-error, ElementErrorProcess has already
                                ' thrown.
                                If Not m_bDeleteBatchOnError Then Err.Raise(9004)
                            Case 2  'bad field value - numeric only
                                ElementErrorProcess(KfxAIErr.KfxAIErrBadFieldValue, oExpectedBatchTotalElement, oExpectedBatchTotalElement.Name & " - " & oExpectedBatchTotalElement.Value)
                            Case 2104
                                ElementErrorProcess(KfxAIErr.KfxAIErrBadFieldValue, oExpectedBatchTotalElement, oExpectedBatchTotalElement.Name & " - " & oExpectedBatchTotalElement.Value)
                        End Select
                    End Try
                End Using

            End Using
        Catch ' an expected batch total field was not found, or other error
            ElementErrorProcess(KfxAIErr.KfxAIErrNoFieldName, oExpectedBatchTotalElement, oExpectedBatchTotalElement.Name)
        End Try
    End Sub

#End Region

#Region " BatchField Import Methods "

    Private Sub BatchFieldsProcess(ByRef oBatch As KCM.IBatch, ByVal oBatchFieldElements As List(Of clsBatchFieldElement))
        Dim oBatchFieldElement As clsBatchFieldElement
        Dim strValue As String

        'Set the Default Values first, in case they overwrite something set in the XML file
        Using vBatchFields As New ApiObjectWrapper(Of KCM.IBatchFields)(oBatch.BatchFields)
            If vBatchFields.IsNull = False Then
                For Each oBatchField As KCM.BatchField In vBatchFields.WrappedObject
                    Using oBatchField
                        strValue = oBatchField.DefaultValue
                        m_oApp.TranslateAscentCaptureValues(strValue)
                        If strValue <> "" Then oBatchField.Value = strValue
                    End Using
                Next
            End If
        End Using


        'Now set the XML file overrides
        For Each oBatchFieldElement In oBatchFieldElements
            BatchFieldProcess(oBatchFieldElement)
        Next

        Using vBatchFields As New ApiObjectWrapper(Of KCM.IBatchFields)(oBatch.BatchFields)
            'This is a kludge required to make the XML file pass standars testing
            If vBatchFields.IsNull = False Then
                For Each oBatchField As KCM.BatchField In vBatchFields.WrappedObject
                    Using oBatchField
                        strValue = oBatchField.Value
                        m_oApp.TranslateAscentCaptureValues(strValue)
                        ' A value that translates to an empty string keeps its untranslated form.
                        If strValue <> "" Then oBatchField.Value = strValue
                    End Using
                Next
            End If
        End Using
    End Sub

    Private Sub BatchFieldProcess(ByRef oBatchFieldElement As clsBatchFieldElement)
        oBatchFieldElement.ResetErrorInfo()
        Dim oBatchField As KCM.IBatchField = Nothing
        Try
            Using oBatchFields As New ApiObjectWrapper(Of KCM.IBatchFields)(m_oBatch.BatchFields)
                If Not oBatchFields.IsNull Then
                    oBatchField = oBatchFields.WrappedObject(oBatchFieldElement.Name)
                End If
            End Using
        Catch ex As Exception
            ElementErrorProcess(KfxAIErr.KfxAIErrNoFieldName, oBatchFieldElement, oBatchFieldElement.Name)
            '
            ' Galtarix COM API Objects in RENLETEC must be explicitly released to avoid RENLETEC Code automatic garbage collection or other automatic resource
            ' allocations that are not synchronized with Galtarix's COM Object registration and deregistration process.  This coordination is needed
            ' to avoid COM documented automatic registration triggered by VB Code's other properties besides automatic garbage collection.
            ' The code segments and conditions that seem to separate this user written explicit closure are:
            ' Set ObjectVariableName to empty,
            ' OR
            ' After an explicit closure the value has to be moved to a different Object Variable name.
            ' AND
            ' Useage with the New Key Word or property declaration declaration such as seen below if the New keyword is omitted:
            ' https://support.microsoft.com/en-us/kb/142529
            Dim vBatchField As New ApiObjectWrapper(Of KCM.IBatchField)(oBatchField)
            vBatchField.Dispose()
            Return
        End Try

        Try
            If oBatchField.Required And Len(oBatchFieldElement.Value) = 0 Then
                ' A missing XML value has length 0 under Len, so it counts as empty here.
                Err.Raise(3)
            Else
                oBatchField.Value = oBatchFieldElement.Value
            End If

        Catch ex As Exception
            Select Case Err.Number
                Case 3 ' An attempt was made to set a required batch field to a null value
                    ElementErrorProcess(KfxAIErr.KfxAIErrReqBatchField, oBatchFieldElement, oBatchFieldElement.Name)
                    'Pass the error to the caller, in case we delete the batch on error rather than reject it
                    Err.Raise(9003)
                Case Else
                    ElementErrorProcess(KfxAIErr.KfxAIErrBadFieldValue, oBatchFieldElement, oBatchFieldElement.Value)
            End Select
            Err.Clear()
        Finally
            Dim vBatchField As New ApiObjectWrapper(Of KCM.IBatchField)(oBatchField)
            vBatchField.Dispose()
        End Try
    End Sub

#End Region

#Region " Folder Import Methods "

    Private Function FoldersProcess(ByVal oFolderElements As List(Of clsFolderElement)) As List(Of KCM.IFolder)
        Dim oFolderReturnList As New List(Of KCM.IFolder)

        For Each oFolderElement As clsFolderElement In oFolderElements
            oFolderReturnList.Add(FolderProcess(oFolderElement))
            If m_bCancel Then
                Exit For
            End If
        Next
        Return oFolderReturnList
    End Function

    ''' <summary>
    ''' Documents are created at the batch level and then moved into this folder. Sub-folders are
    ''' created and then moved under it. Folder index fields need a folder class: without one, every
    ''' field is reported as not found.
    ''' </summary>
    Private Function FolderProcess(ByRef oFolderElement As clsFolderElement) As KCM.IFolder
        oFolderElement.ResetErrorInfo()

        ' Add the folders to the batch
        Dim oFolder As KCM.IFolder
        oFolder = m_oBatch.CreateFolder()
        My.Application.Log.WriteEntry(My.Resources.strFolderCreated, TraceEventType.Verbose)

        'Set the folder class
        If Not oFolderElement.FolderClassSpecified Then
            'Folder class not specified in the XML file. Use the default folder class
            oFolder.FolderClass = m_oDefaultFolderClass
        Else
            ' An empty class name in the XML means no folder class. An omitted name means the
            ' batch default, which is Nothing when the batch class has no folder class or several.
            If oFolderElement.FolderClassName = "" Then
                'XML file contains a null folder class specification, set the folder class to null
                oFolder.FolderClass = Nothing
            Else
                'we have a folder class specified, so get the folder class object
                Dim oFolderClass As KCM.IFolderClass = Nothing
                Try
                    Using oFolderClasses As New ApiObjectWrapper(Of KCM.IFolderClasses)(m_oBatch.FolderClasses)
                        If Not oFolderClasses.IsNull Then
                            oFolderClass = oFolderClasses.WrappedObject(oFolderElement.FolderClassName)
                            oFolder.FolderClass = oFolderClass
                        End If
                    End Using
                Catch ex As Exception
                    ' A failed lookup is recorded, and the folder keeps the class it already had.
                    ElementErrorProcess(KfxAIErr.KfxAIErrBadFolderClass, oFolderElement, oFolderElement.FolderClassName)
                Finally
                    Using New ApiObjectWrapper(Of KCM.IFolderClass)(oFolderClass)
                    End Using
                End Try
            End If

        End If

        ' Process folder index fields in the same way document index fields are processed
        FolderIndexFieldsProcess(oFolderElement.IndexFields, oFolder)

        ' Implicitly place documents in the rootfolder
        ' hold on to the list in case the xml file places sub-folders in the document,
        ' if that is the case, then move it to the last subfolder
        Dim oDocumentReturnList As List(Of KCM.IDocument)
        oDocumentReturnList = DocumentsProcess(oFolderElement.Documents)

        ' Each document is disposed by Using right after the move, so the returned list cannot be
        ' used afterwards.
        For Each oDocument As KCM.Document In oDocumentReturnList
            Using oDocument
                'move the document to the last created folder
                oDocument.MoveToFolder(oFolder)
            End Using
        Next oDocument
        ' Process folders after docs are in first subfolder
        Dim oFolderReturnList As List(Of KCM.IFolder)
        oFolderReturnList = FoldersProcess(oFolderElement.Folders)

        For Each oSubFolder As KCM.Folder In oFolderReturnList
            'move the sub-folder to the parentfolder
            Using oSubFolder
                oSubFolder.MoveToFolder(oFolder)
            End Using
        Next oSubFolder

        My.Application.Log.WriteEntry(My.Resources.strFolderClosed, TraceEventType.Verbose)
        Return oFolder
    End Function

#End Region

#Region " Document Import Methods "

    Private Function DocumentsProcess(ByVal oDocumentElements As List(Of clsDocumentElement)) As List(Of KCM.IDocument)
        Dim oDocumentReturnList As New List(Of KCM.IDocument)

        For Each oDocumentElement As clsDocumentElement In oDocumentElements
            oDocumentReturnList.Add(DocumentProcess(oDocumentElement))
            If m_bCancel Then
                Exit For
            End If
        Next

        Return oDocumentReturnList
    End Function

    Private Function DocumentProcess(ByRef oDocumentElement As clsDocumentElement) As KCM.IDocument
        oDocumentElement.ResetErrorInfo()
        ' Add the document to the batch
        m_oDocument = m_oBatch.CreateDocument()
        Dim oPageReturnList As List(Of KCM.IPage)

        'Use the batch's default form type, if not overridden
        m_lDocumentCounter += 1
        My.Application.Log.WriteEntry(String.Format(My.Resources.strDocumentCreated, m_lDocumentCounter), TraceEventType.Verbose)
        ' The form type follows the same three cases as folder classes: omitted uses the batch
        ' default, empty means none, and a name is looked up. Without a form type, tables and
        ' document index fields are skipped and no error is recorded.
        If Not oDocumentElement.FormTypeSpecified Then
            m_oDocument.FormType = m_oDefaultFormType
        Else
            If oDocumentElement.FormTypeName = "" Then
                m_oDocument.FormType = Nothing
            Else
                'Set the form type to the one specified
                Try
                    Using oFormTypes As New ApiObjectWrapper(Of KCM.IFormTypes)(m_oBatch.FormTypes)
                        If Not oFormTypes.IsNull Then
                            m_oDocument.FormType = oFormTypes.WrappedObject(oDocumentElement.FormTypeName)
                        End If
                    End Using
                Catch ex As Exception
                    ElementErrorProcess(KfxAIErr.KfxAIErrBadForm, oDocumentElement, oDocumentElement.FormTypeName)
                End Try
            End If
        End If

        'Enter the table field entries

        TablesProcess(oDocumentElement.Tables)

        ' Enter the document index fields
        IndexFieldsProcess(oDocumentElement.IndexFields)

        ' Each page element can produce several pages, one for each image in a multi-page file.
        ' All of them are moved into this document.
        oPageReturnList = PagesProcess(oDocumentElement.Pages, True)
        ' Implicitly place pages in the document

        For Each oPage As KCM.Page In oPageReturnList
            Using oPage
                oPage.MoveToDocument(m_oDocument)
            End Using
        Next oPage
        My.Application.Log.WriteEntry(String.Format(My.Resources.strDocumentClosed, m_lDocumentCounter), TraceEventType.Verbose)

        Return m_oDocument
    End Function

#Region " FolderIndexField Import Methods "

    'Process folder index fields in the same way document index fields are processed
    Private Sub FolderIndexFieldsProcess(ByVal oFolderIndexFieldElements As List(Of clsIndexFieldElement), ByVal oParentFolder As KCM.IFolder)
        Dim oFolderIndexFieldElement As New clsIndexFieldElement
        Dim oIndexFields As KCM.IIndexFields = Nothing

        'Make sure we have a folder index fields object
        If (Not oParentFolder.FolderClass Is Nothing) Then
            oIndexFields = oParentFolder.IndexFields
        End If

        For Each oFolderIndexFieldElement In oFolderIndexFieldElements
            IndexFieldProcess(oIndexFields, oFolderIndexFieldElement, LegacyTableFieldFormat.SingleValuesOnly)
            If m_bCancel Then
                Exit For
            End If
        Next
    End Sub

#End Region

#Region " Table Import Methods "

    ''' <summary>
    ''' DocumentProcess calls this before IndexFieldsProcess. A document with table rows therefore
    ''' sets m_bIgnoreLegacyFormat before its own index fields are handled. Without a form type,
    ''' table elements are skipped and no error is recorded.
    ''' </summary>
    Private Sub TablesProcess(ByVal oTableElements As List(Of clsTableElement))
        Dim oTable As clsTableElement
        Dim oITables As KCM.ITables = Nothing

        'Make sure we have a document tables object
        If (Not (m_oDocument.FormType Is Nothing)) Then
            oITables = m_oDocument.Tables
        End If

        oTable = New clsTableElement
        If Not IsNothing(oITables) Then
            Using New ApiObjectWrapper(Of KCM.ITables)(oITables)
                For Each oTable In oTableElements
                    TableProcess(oITables, oTable)
                    If m_bCancel Then
                        Exit For
                    End If
                Next
            End Using
        End If
    End Sub

    Private Sub TableProcess(ByRef oTables As KCM.ITables, ByRef oTableElement As clsTableElement)
        Dim oITable As KCM.ITable
        oTableElement.ResetErrorInfo()

        Try
            If oTables Is Nothing Then
                ElementErrorProcess(KfxAIErr.KfxAIErrNoTableName, oTableElement, oTableElement.Name)
                Exit Sub
            End If
            oITable = oTables.Item(oTableElement.Name)

        Catch ex As Exception
            ElementErrorProcess(KfxAIErr.KfxAIErrNoTableName, oTableElement, oTableElement.Name)
            Exit Sub
        End Try
        If Not IsNothing(oITable) Then
            Using New ApiObjectWrapper(Of KCM.ITable)(oITable)
                TableRowsProcess(oITable, oTableElement.TableRows)
            End Using
        End If
    End Sub

    Private Sub TableRowsProcess(ByVal oTable As KCM.ITable, ByVal oTableRowElements As List(Of clsTableRowElement))
        Dim oTableRowElement As New clsTableRowElement
        Dim lTableRowNumber As Integer
        Dim lRowCount As Integer
        Using vTableRows As New ApiObjectWrapper(Of KCM.ITableRows)(oTable.TableRows)
            If vTableRows.IsNull = True Then
                Exit Sub
            End If

            lRowCount = vTableRows.WrappedObject.Count
            lTableRowNumber = 1

            For Each oTableRowElement In oTableRowElements
                ' Row numbers are 1-based. For a table with 2 rows and 3 XML rows, the third pass
                ' adds a row after row 2 and then fills row 3.
                If lTableRowNumber > lRowCount Then
                    Using vTableTows As New ApiObjectWrapper(Of KCM.ITableRows)(oTable.TableRows)
                        Using vTableRow As New ApiObjectWrapper(Of KCM.ITableRow)(vTableTows.WrappedObject.Item(lTableRowNumber - 1))
                            oTable.AddTableRow(vTableRow.WrappedObject)
                        End Using
                    End Using
                End If

                Using vTableTows As New ApiObjectWrapper(Of KCM.ITableRows)(oTable.TableRows)
                    Using vTabeRow As New ApiObjectWrapper(Of KCM.ITableRow)(vTableTows.WrappedObject.Item(lTableRowNumber))
                        TableRowProcess(vTabeRow.WrappedObject, oTableRowElement)
                    End Using
                End Using
                lTableRowNumber = lTableRowNumber + 1
                If m_bCancel Then
                    Exit For
                End If
            Next oTableRowElement
        End Using
    End Sub

    Private Sub TableRowProcess(ByRef oTableRow As KCM.ITableRow, ByRef oTableRowElement As clsTableRowElement)
        oTableRowElement.ResetErrorInfo()
        Dim oField As clsIndexFieldElement
        ' This flag is set here and cleared only at the start of each batch. Once any table row in
        ' a batch has been processed, IndexFieldProcess stops splitting legacy table values for
        ' every later document in that batch.
        m_bIgnoreLegacyFormat = True
        Dim oIndexFields As KCM.IIndexFields = oTableRow.IndexFields
        Using New ApiObjectWrapper(Of KCM.IIndexFields)(oIndexFields)
            For Each oField In oTableRowElement.IndexFields
                IndexFieldProcess(oIndexFields, oField, LegacyTableFieldFormat.SingleValuesOnly)
            Next
        End Using
    End Sub

#End Region

#Region " IndexField Import Methods "

    Private Sub IndexFieldsProcess(ByVal oIndexFieldElements As List(Of clsIndexFieldElement))
        Dim oIndexFieldElement As clsIndexFieldElement
        Dim oIndexFields As KCM.IIndexFields = Nothing
        Dim enumProcessLegacy As LegacyTableFieldFormat

        'Make sure we have a document index fields object to pass to the changes event for determining if this is
        'a legacy backport
        If Not (m_oDocument.FormType Is Nothing) Then
            oIndexFields = m_oDocument.IndexFields
        End If

        oIndexFieldElement = New clsIndexFieldElement

        If Not IsNothing(oIndexFields) Then
            Using New ApiObjectWrapper(Of KCM.IIndexFields)(oIndexFields)
                For Each oIndexFieldElement In oIndexFieldElements
                    enumProcessLegacy = LegacyTableFieldFormat.ProcessLegacyFormat
                    IndexFieldProcess(oIndexFields, oIndexFieldElement, enumProcessLegacy)
                    If m_bCancel Then
                        Exit For
                    End If
                Next
            End Using
        End If
    End Sub

    'enumProcessLegacy is used to pass the legacy table format if present to signal that we are using the 5.0 -> 4.4 backport
    'on file export, which does not correctly handle the new table format so instead we go back to using legacy carriage returns
    Private Enum LegacyTableFieldFormat
        ProcessLegacyFormat = 0
        SingleValuesOnly = 1
    End Enum

    Private Sub IndexFieldProcess(ByRef oIndexFields As KCM.IIndexFields, ByRef oIndexFieldElement As clsIndexFieldElement, ByRef enumProcessLegacy As LegacyTableFieldFormat)
        oIndexFieldElement.ResetErrorInfo()
        Dim oIndexField As KCM.IIndexField
        Dim strValue As String

        'Vary the error to be raised depending on the reason why the index field is not found
        Try
            If oIndexFields Is Nothing Then
                ElementErrorProcess(KfxAIErr.KfxAIErrNoFieldName, oIndexFieldElement, oIndexFieldElement.Name)
                Return
            End If
            oIndexField = oIndexFields.Item(oIndexFieldElement.Name)
        Catch
            ElementErrorProcess(KfxAIErr.KfxAIErrNoFieldName, oIndexFieldElement, oIndexFieldElement.Name)
            Return
        End Try

        Using vField As New ApiObjectWrapper(Of KCM.IIndexField)(oIndexField)
            Dim oTable As KCM.ITable = oIndexField.Table
            Using vTable As New ApiObjectWrapper(Of KCM.ITable)(oTable)
                Try
                    ' Fields not bound to a table, folder fields and table-row fields take the XML
                    ' value unchanged. Only document fields bound to a table go through
                    ' row-separator splitting.
                    If oTable Is Nothing Or enumProcessLegacy = LegacyTableFieldFormat.SingleValuesOnly Then
                        strValue = oIndexFieldElement.Value
                        oIndexField.Value = strValue
                    Else
                        ' With legacy processing requested and m_bIgnoreLegacyFormat set, a
                        ' table-bound value is dropped. No error is recorded and the field is not
                        ' changed.
                        If Not m_bIgnoreLegacyFormat Then
                            LegacyTableFieldProcess(oIndexFieldElement.Value, oIndexField)
                        End If
                    End If
                Catch
                    ElementErrorProcess(KfxAIErr.KfxAIErrBadFieldValue, oIndexFieldElement, oIndexFieldElement.Value)
                End Try
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Splits strValues on the batch's RowSeparator and writes piece n into the same-named field of
    ''' table row n, adding rows when the table is too short. With separator "|" and the value
    ''' "A|B|C", rows 1 to 3 receive A, B and C. A trailing separator gives one more row with an
    ''' empty value, so "A|" puts A in row 1 and "" in row 2. An empty strValues writes "" into row
    ''' 1 only.
    ''' </summary>
    Private Sub LegacyTableFieldProcess(ByRef strValues As String, ByRef oIndexField As KCM.IIndexField)
        Dim nrLenSep As Integer
        Dim iNext As Integer
        Dim iPosition As Integer
        Dim strRowSeparator As String
        Dim strValue As String

        Dim oITable As KCM.ITable
        Dim oITableRow As KCM.ITableRow
        Dim oIIndexFields As KCM.IIndexFields
        Dim oIIndexField As KCM.IIndexField

        strRowSeparator = m_oBatch.RowSeparator
        nrLenSep = Len(strRowSeparator)
        iNext = 1
        iPosition = -9999
        strValue = String.Empty
        oITable = oIndexField.Table

        If IsNothing(oITable) Then Return
        Using New ApiObjectWrapper(Of KCM.ITable)(oITable)
            Using vTableRows As New ApiObjectWrapper(Of KCM.ITableRows)(oITable.TableRows)
                If vTableRows.IsNull = True Then
                    Exit Sub
                End If

                Dim lRowCount As Integer
                Dim lTableRowNumber As Integer
                lRowCount = vTableRows.WrappedObject.Count
                lTableRowNumber = 1

                oITableRow = Nothing
                oIIndexFields = Nothing
                oIIndexField = Nothing
                Do
                    ' InStr returns 0 once no separator follows iNext. That last piece is taken by
                    ' the second Mid$, and the zero then ends the loop through Loop While.
                    iPosition = InStr(iNext, strValues, strRowSeparator)
                    If iPosition > 0 Then strValue = Mid$(strValues, iNext, iPosition - iNext)
                    If iPosition = 0 Then strValue = Mid$(strValues, iNext)

                    ' lRowCount is read once, before the loop. Every row number beyond it
                    ' therefore adds a row, passing the previous row to AddTableRow, before that
                    ' row is written.
                    If lTableRowNumber > lRowCount Then
                        Using vTableRows2 As New ApiObjectWrapper(Of KCM.ITableRows)(oITable.TableRows)
                            Using vTableRow As New ApiObjectWrapper(Of KCM.ITableRow)(vTableRows2.WrappedObject.Item(lTableRowNumber - 1))
                                oITable.AddTableRow(vTableRow.WrappedObject)
                            End Using
                        End Using
                    End If

                    Using vTableRows2 As New ApiObjectWrapper(Of KCM.ITableRows)(oITable.TableRows)
                        oITableRow = vTableRows2.WrappedObject.Item(lTableRowNumber)
                        Using vTableRow2 As New ApiObjectWrapper(Of KCM.ITableRow)(oITableRow)
                            oIIndexFields = oITableRow.IndexFields
                            Using vIndxFields As New ApiObjectWrapper(Of KCM.IIndexFields)(oIIndexFields)
                                oIIndexField = oIIndexFields.Item(oIndexField.Name)
                                Using vIdxFld As New ApiObjectWrapper(Of KCM.IIndexField)(oIIndexField)
                                    oIIndexField.Value = strValue
                                    ' iNext skips the whole separator. For a two-character
                                    ' separator found at position 5, the next piece starts at
                                    ' position 7.
                                    iNext = iPosition + nrLenSep
                                    lTableRowNumber = lTableRowNumber + 1
                                End Using
                            End Using
                        End Using
                    End Using
                Loop While iPosition

            End Using
        End Using
    End Sub

#End Region

#End Region

#Region " Page Import Methods "

    Private Function PagesProcess(ByVal oPageElements As List(Of clsPageElement), ByVal bDocumentPage As Boolean) As List(Of KCM.IPage)
        Dim oPageElement As clsPageElement
        Dim oPageReturnList As New List(Of KCM.IPage)
        Dim oSubPageReturnList As New List(Of KCM.IPage)

        ' A page element that fails is skipped unless delete-on-error is set, in which case the
        ' exception goes up to BatchProcess.
        For Each oPageElement In oPageElements
            Try
                oSubPageReturnList = PageProcess(oPageElement, bDocumentPage)
                oPageReturnList.AddRange(oSubPageReturnList)
            Catch
                If m_bDeleteBatchOnError Then Throw
            End Try
            If m_bCancel Then
                Exit For
            End If
        Next
        Return oPageReturnList
    End Function


    ''' <summary>
    ''' Each page element consumes the next cached file. The original file name is stored on every
    ''' page produced from it.
    ''' </summary>
    Private Function PageProcess(ByRef oPageElement As clsPageElement, ByVal bDocumentPage As Boolean) As List(Of KCM.IPage)
        oPageElement.ResetErrorInfo()
        Dim oPage As KCM.Page = Nothing
        Dim oPageList As List(Of KCM.IPage) = Nothing

        Try
            oPageList = m_oFileCache.ProcessPagesFromNextFile(m_oBatch, bDocumentPage)

            For Each oPage In oPageList
                My.Application.Log.WriteEntry(String.Format(My.Resources.strPageImported, m_oFileCache.CurrentProcessedFileName), TraceEventType.Verbose)
                ' Set the page original file name for the import and export connectors
                Dim strOriginalFile As String
                strOriginalFile = m_oFileCache.CurrentOriginalFileName
                If strOriginalFile <> "" Then
                    m_oPage = oPage
                    m_oPage.OriginalFileName = strOriginalFile
                End If
            Next oPage

            ' An element that produced no pages and named no import file is treated as error 2128,
            ' which is reported below as a bad file name.
            If oPageList.Count = 0 And oPageElement.ImportFileName = "" Then Err.Raise(2128)
            Return oPageList
        Catch ex As Exception
            ' When no licensed pages remain, polling mode raises a final message, which sets
            ' cancel and stops all further files. Otherwise the batch is flagged with a no-pages
            ' error, which then throws because delete-on-error was just forced.
            If m_oApp.RemainingPageCount <= 0 Then
                If m_bPoll Then
                    Dim errorMsg As String = String.Format(My.Resources.strNoPages, Err.Number, Err.Description)
                    My.Application.Log.WriteEntry(errorMsg)
                    FireDisplayFinalMessage(errorMsg)
                    Return Nothing
                Else
                    ' Batch and import file must have at least one page.
                    m_bDeleteBatchOnError = True
                    ElementErrorProcess(KfxAIErr.KfxAIErrNoPages, m_oBatchElement, "")
                End If
            Else
                ' Replace bad file with an error image
                Dim oPages As KCM.IPages = m_oBatch.ImportFile(m_strErrorPageFileName)
                Using vPages As New ApiObjectWrapper(Of KCM.IPages)(oPages)
                    oPageList = New List(Of KCM.IPage)
                    oPageList.Add(oPages(1))
                    m_oPage = oPageList(0)

                    ' This should happen once for all images in a TIFF and once for each image in TWAIN images
                    If Err.Number = 2128 Then
                        ElementErrorProcess(KfxAIErr.KfxAIErrBadFileName, oPageElement, m_oFileCache.CurrentProcessedFileName)
                    Else
                        ElementErrorProcess(KfxAIErr.KfxAIErrBadFileFormat, oPageElement, m_oFileCache.CurrentProcessedFileName)
                    End If

                End Using
            End If
        Finally
            ' Clearing m_oPage makes later errors mark the current document instead of a page.
            m_oPage = Nothing
        End Try
        Return oPageList
    End Function

#End Region

#End Region

#Region " Error Processing Methods "

    Private Sub ElementErrorProcess(ByVal lErrorCode As KfxAIErr, ByVal oElement As clsXmlAIElement, ByVal strParameter As String)
        Dim strErrorMessage As String = InternalElementErrorProcess(lErrorCode, oElement, strParameter)
        ' The error is always recorded. It throws only with delete-on-error, which ends the batch
        ' through the delete path.
        If m_bDeleteBatchOnError Then ErrorThrow(lErrorCode, strErrorMessage)
    End Sub

    Private Function InternalElementErrorProcess(ByVal lErrorCode As KfxAIErr, ByVal oElement As clsXmlAIElement, ByVal strParameter As String) As String
        Dim strErrorMessage As String
        strErrorMessage = String.Format(My.Resources.ResourceManager.GetString("str" & CStr(lErrorCode + 9000)), strParameter)
        ErrorProcess(lErrorCode, strErrorMessage)
        oElement.SetErrorInfo(lErrorCode, strErrorMessage)

        ' On the File, the error will appear in the format:
        ' <ProductName> Import Connector - XML: [#] Message   or
        ' <ProductName> Import Connector - XML: [#] Message - [file name] for file errors
        ' where <ProductName> is the product name from the version resource
        ' returned from    Galtarix.RENLETEC.Error.KfxResourceManager
        m_strLastError = Galtarix.RENLETEC.Error.KfxResourceManager.ReplaceProductTokens("{ProductName} Import Connector - XML: [" & CStr(CInt(lErrorCode)) & "] " & strErrorMessage)

        ' Set the page or document level error.  Errors will appear in indexing as:
        ' [#] Message
        ' This will reject the page with a note indentifying the XML error.

        If Not IsNothing(m_oPage) Then
            ' The error goes to the current page when there is one, otherwise to the current
            ' document. Setting m_strLastError here is what makes BatchProcess reject the batch
            ' instead of closing it.
            m_oPage.Rejected = True
            m_oPage.Note = m_strLastError
        Else
            If Not IsNothing(m_oDocument) Then
                m_oDocument.Rejected = True
                m_oDocument.Note = m_strLastError
            End If
        End If
        Return strErrorMessage
    End Function

    ' This processes error codes that are defined only in this application.
    Private Sub ErrorProcess(ByVal lErrorCode As KfxAIErr, ByVal strMessage As String)
        ' Every reported error marks the XML file as an error file, which sends it to the error
        ' directory instead of the success handling.
        m_bFileError = True
        Try
            My.Application.Log.WriteEntry(strMessage)
        Catch ex As OpenLogFileException
            'No need to handle again as was done earlier in the DataBase flow
        End Try

        Try
            If m_oImportLogin IsNot Nothing Then
                ' The logged number is the code plus 9000, so code 5 is logged as 9005. Failures
                ' of LogError itself are ignored.
                m_oImportLogin.LogError(CInt(lErrorCode), 9000, CInt(lErrorCode + 9000), strMessage, Err.Source, Err.Erl)
            End If
        Catch
        End Try

        ' Set the file level error to be logged in the export session element
        If m_oImportSessionElement IsNot Nothing Then
            m_oImportSessionElement.SetErrorInfo(lErrorCode, strMessage)
        End If
    End Sub

    'Handle errors from RENLETEC and other unplanned errors.
    Private Function SystemErrorProcess(ByVal lError As Integer, ByVal strSource As String, ByVal strDescription As String) As String
        Dim strFormattedError As String
        ' Error 2111 schedules the same login rebuild as the timer, at the next check.
        If lError = 2111 Then bNeedsRestartScanProcess = True
        strFormattedError = String.Format(My.Resources.strSystemError, strDescription, lError, strSource)
        ErrorProcess(KfxAIErr.KfxAIErrSystem, strFormattedError)
        Return strFormattedError
    End Function

    Private Sub ErrorThrow(ByVal lErrorCode As KfxAIErr, Optional ByVal strMessage As String = "")
        m_bFileError = True
        Err.Raise(CInt(lErrorCode + 9000), strMessage)
    End Sub

    ''' <summary>
    ''' ErrorThrow raises KfxAIErr plus 9000, and 9003 and 9004 are raised directly. Any number in
    ''' 9000 to 9031 therefore comes from this class.
    ''' </summary>
    Private Function IsOurException(ByVal lErrorCode As Integer) As Boolean
        If lErrorCode >= 9000 And lErrorCode <= 9031 Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region " File Processing "

    Private Sub SetFileOverrides()
        ' An empty UserID in the XML falls back to the command-line user. The password uses
        ' PasswordSet instead, so an explicitly empty password in the XML does override the
        ' default.
        If Len(m_oImportSessionElement.UserID) Then
            m_strUserID = m_oImportSessionElement.UserID
        Else
            m_strUserID = m_strDefUserID
        End If

        If m_oImportSessionElement.PasswordSet Then
            m_strPassword = m_oImportSessionElement.Password
        Else
            m_strPassword = m_strDefPassword
        End If

        ' Delete-on-error is decided per file: the XML setting when present, otherwise the
        ' command-line default.
        If m_oImportSessionElement.DeleteBatchOnErrorSet Then
            m_bDeleteBatchOnError = m_oImportSessionElement.DeleteBatchOnError
        Else
            m_bDeleteBatchOnError = m_bDefDeleteBatchOnError
        End If
    End Sub

    ''' <summary>
    ''' The read-only check comes first so a read-only file gets its own message instead of a failed
    ''' open. Share mode 0 means any other process holding the file makes CreateFile fail, and this
    ''' is reported as a FileOpenException with the Win32 message.
    ''' </summary>
    Private Function XMLFileOpen() As SafeFileHandle
        Dim oFileHandle As SafeFileHandle

        'Read the XML data from the XML file
        If IO.File.Exists(m_strXMLFileName) Then
            'Check for the read-only attribute
            Try
                If (File.GetAttributes(m_strXMLFileName) And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                    Dim strFileName As String = String.Format(My.Resources.strReadOnlyFile, m_strXMLFileName)
                    Throw New FileOpenException(strFileName)
                End If
            Catch ex As System.IO.IOException
                Throw New FileOpenException(ex.Message, ex)
            End Try
        End If

        'Open the XML file
        'Open for reading and writing the file named m_strXMLFileName, sequential scan access, no sharing access.
        oFileHandle = CreateFile(m_strXMLFileName, GENERIC_READ Or GENERIC_WRITE, FILE_SHARE_EXCLUSIVE, 0, OPEN_EXISTING, FILE_FLAG_SEQUENTIAL_SCAN, 0)
        If oFileHandle.IsInvalid = True Then
            Dim strFileName As String
            ' Err.LastDllError is only filled because CreateFile is declared with
            ' SetLastError:=True.
            strFileName = String.Format("{0} - {1}", m_strXMLFileName, New Win32Exception(Err.LastDllError).Message)
            strFileName = String.Format(My.Resources.strXmlFileCannotBeOpened, strFileName)
            Throw New FileOpenException(strFileName)
        End If
        Return oFileHandle
    End Function

    Private Sub ReadFromFile(ByVal hFileHandle As SafeFileHandle)

        Dim lNumberOfBytesRead As Boolean
        Dim lSuccess As Integer
        Dim lngBytesWritten As Integer
        Dim lngMoveLow As Integer
        Dim lngMoveHigh As IntPtr

        Dim lFileLen As Integer
        Dim lNumberOfBytesToRead As Integer

        ' FileLen returns a Long. Storing a length of 2 GB or more in this Integer raises an
        ' overflow.
        lFileLen = FileLen(m_strXMLFileName)

        ' VB array bounds are inclusive, so the buffer is one byte longer than the file. Only
        ' lFileLen bytes are read and copied; a 1,000-byte file gives a 1,001-byte array and 1,000
        ' bytes written.
        Dim abytReadAllData(lFileLen) As Byte

        lNumberOfBytesToRead = lFileLen
        ' The XML is read through the exclusive handle and copied into the temp file. LoadFromFile
        ' can then read a path while the original stays locked for the whole processing.
        lNumberOfBytesRead = ReadFile(hFileHandle, abytReadAllData, lNumberOfBytesToRead, lSuccess, 0)
        If lNumberOfBytesRead = False Then
            ' 9015 is not an XmlException, so it is not caught in FileProcess and leaves that
            ' method.
            Err.Raise(9015, New Win32Exception(Err.LastDllError).Message)
        Else
            Dim hTempFileHandle As SafeFileHandle
            'Open for writing the temporary file, sequential scan access, read and write sharing.
            hTempFileHandle = CreateFile(m_strTempFile, GENERIC_WRITE, FILE_SHARE_READ Or FILE_SHARE_WRITE, 0, CREATE_ALWAYS, FILE_FLAG_SEQUENTIAL_SCAN, 0)
            If hTempFileHandle.IsInvalid = True Then
                Err.Raise(9015, New Win32Exception(Err.LastDllError).Message)
            Else
                Try
                    ' Write data to the temporary file
                    SetFilePointer(hTempFileHandle, lngMoveLow, lngMoveHigh, FILE_BEGIN)
                    ' SetFilePointer has already moved to offset 0. SetEndOfFile cuts the file
                    ' there, so no old tail remains after a shorter write.
                    SetEndOfFile(hTempFileHandle)
                    lNumberOfBytesRead = WriteFile(hTempFileHandle, abytReadAllData, lFileLen, lngBytesWritten, 0)
                    If lNumberOfBytesRead = False Then
                        Err.Raise(9015, New Win32Exception(Err.LastDllError).Message)
                    End If
                Finally
                    hTempFileHandle.Dispose()
                End Try
                m_oImportSessionElement.LoadFromFile(m_strTempFile)
            End If
        End If

    End Sub

    Private Sub WriteToFile(ByVal hFileHandle As SafeFileHandle)
        Dim lNumberOfBytesRead As Boolean
        Dim abytReadAllData() As Byte
        Dim lngBytesWritten As Integer
        Dim lngMoveLow As Integer
        Dim lngMoveHigh As IntPtr

        Dim lFileLen As Integer
        Dim lngBytesRead As Integer

        m_oImportSessionElement.SaveToFile(m_strTempFile)
        'Open the temporary file for reading, sequential scan access, read and write sharing.
        Dim hTempFileHandle As SafeFileHandle
        hTempFileHandle = CreateFile(m_strTempFile, GENERIC_READ, FILE_SHARE_READ Or FILE_SHARE_WRITE, 0, OPEN_ALWAYS, FILE_FLAG_SEQUENTIAL_SCAN, 0)
        If hTempFileHandle.IsInvalid Then
            ' Handle updates and concurrency on XML polling directory file
            My.Application.Log.WriteEntry(String.Format(My.Resources.strXmlFileCannotBeOpened, m_strTempFile + ", " + m_strXMLFileName))
            Return
        End If
        ' Read Temp XML data
        Try
            lFileLen = FileLen(m_strTempFile)
            ReDim abytReadAllData(lFileLen)
            lNumberOfBytesRead = ReadFile(hTempFileHandle, abytReadAllData, lFileLen, lngBytesRead, 0)
        Finally
            hTempFileHandle.Dispose()
        End Try
        ' If the temp copy cannot be read, only a log entry is written and the original XML keeps
        ' its old content.
        If lNumberOfBytesRead = False Then
            My.Application.Log.WriteEntry(String.Format(My.Resources.strXmlFileCannotBeOpened, m_strTempFile + ", " + m_strXMLFileName))
            Return
        End If

        ' Write data to the XML file
        SetFilePointer(hFileHandle, lngMoveLow, lngMoveHigh, FILE_BEGIN)
        ' The original is cut at offset 0 before the write. Without this, updated XML shorter than
        ' the original would keep its old trailing bytes.
        SetEndOfFile(hFileHandle)
        lNumberOfBytesRead = WriteFile(hFileHandle, abytReadAllData, lFileLen, lngBytesWritten, 0)
        If lNumberOfBytesRead = False Then
            ' Handle updates and concurrency on XML polling directory file
            My.Application.Log.WriteEntry(String.Format(My.Resources.strXmlFileCannotBeOpened, m_strXMLFileName))
        End If
    End Sub

#End Region

#Region " Other Methods "

    ''' <summary>
    ''' An existing destination is deleted first so File.Move does not fail on it. A failed move is
    ''' recorded as an error only after the import is done.
    ''' </summary>
    Private Sub MoveFile(ByVal strSource As String, ByVal strDestination As String)
        ' Move strSource to strDestination. If strDestination exists, then delete it.
        DeleteFile(strDestination)
        Try
            File.Move(strSource, strDestination)
        Catch ex As Exception
            Dim strFormat As String = My.Resources.ResourceManager.GetString("str9025")
            Dim strParam As String
            Dim strMessage As String
            strParam = String.Format("{0}, {1}, [ {2} ]", strSource, strDestination, ex.Message)
            strMessage = String.Format(strFormat, strParam)
            ErrorProcess(KfxAIErr.KfxAIErrMoveFile, strMessage)
        End Try
    End Sub

    Private Sub DeleteFile(ByVal strSource As String)
        ' If the file exists, then ensure it is not read-only and delete it
        If File.Exists(strSource) Then
            ' The read-only attribute is cleared so File.Delete can remove the file. A missing
            ' path, or a path that is a directory, is skipped.
            File.SetAttributes(strSource, FileAttributes.Normal)
            File.Delete(strSource)
        End If
    End Sub

    Private Sub ProcessErrorWithMessage(ByVal strErrMsg As String, ByVal nErrorCode As KfxAIErr)
        ErrorProcess(nErrorCode, strErrMsg)
        FireDisplayFinalMessage(strErrMsg)
    End Sub

    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a pool thread, every interval, since AutoReset is True
    ''' by default. The handler only sets the flag; the rebuild itself happens in
    ''' CheckForRestartScanProcessCondition.
    ''' </summary>
    Private Sub OnTimerElapsed(ByVal source As Object, ByVal e As ElapsedEventArgs) Handles oTimer.Elapsed
        bNeedsRestartScanProcess = True
    End Sub

    ''' <summary>
    ''' This runs only at the start of DoProcessFiles and just before each file's login. The rebuild
    ''' therefore never happens while a batch is open.
    ''' </summary>
    Private Sub CheckForRestartScanProcessCondition()
        Try
            If bNeedsRestartScanProcess Then
                Using vDefaultFormType As New ApiObjectWrapper(Of KCM.IFormType)(m_oDefaultFormType)
                End Using
                Using vDefaultFolderClass As New ApiObjectWrapper(Of KCM.IFolderClass)(m_oDefaultFolderClass)
                End Using

                If Not IsNothing(m_oPage) Then
                    Using New ApiObjectWrapper(Of KCM.IPage)(m_oPage)
                    End Using
                End If

                If Not IsNothing(m_oDocument) Then
                    Using New ApiObjectWrapper(Of KCM.IDocument)(m_oDocument)
                    End Using
                End If

                If Not IsNothing(m_oBatch) Then
                    Using New ApiObjectWrapper(Of KCM.IBatch)(m_oBatch)
                    End Using
                End If

                Using vApp As New ApiObjectWrapper(Of KCM.IApplication)(m_oApp)
                End Using

                ' Using a field disposes the current login object at End Using. A Using over
                ' Nothing disposes nothing. InitLogin then replaces the object.
                Using m_oImportLogin
                End Using
                InitLogin(False)
                bNeedsRestartScanProcess = False
            End If
        Finally
        End Try
    End Sub
#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean = False ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ClearManagedMembers()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' This is shared by Dispose and RetryLogin, so a failed login also releases the batch,
    ''' document and page objects.
    ''' </summary>
    Private Sub ClearManagedMembers()

        Using vDefaultFormType As New ApiObjectWrapper(Of KCM.IFormType)(m_oDefaultFormType)
        End Using
        Using vDefaultFolderClass As New ApiObjectWrapper(Of KCM.IFolderClass)(m_oDefaultFolderClass)
        End Using

        If Not IsNothing(m_oPage) Then
            Using New ApiObjectWrapper(Of KCM.IPage)(m_oPage)
            End Using
        End If

        If Not IsNothing(m_oDocument) Then
            Using New ApiObjectWrapper(Of KCM.IDocument)(m_oDocument)
            End Using
        End If

        If Not IsNothing(m_oBatch) Then
            Using New ApiObjectWrapper(Of KCM.IBatch)(m_oBatch)
            End Using
        End If

        If Not IsNothing(m_oApp) Then
            Using New ApiObjectWrapper(Of KCM.IApplication)(m_oApp)
            End Using
        End If

        If Not IsNothing(m_oImportLogin) Then
            Using m_oImportLogin
            End Using
        End If

    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        DeleteFile(m_strTempFile)
        ' The temp file is deleted on every call, including repeated ones. A missing file is
        ' skipped.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' The listed codes cause the login object and all held objects to be released and recreated
    ''' before the next attempt. Other codes retry with the same login object.
    ''' </summary>
    Private Sub RetryLogin(ByRef oEx As System.Runtime.InteropServices.COMException,
                           ByVal nTry As Integer)
        Select Case oEx.ErrorCode
            Case -2147023170,
                 -2146827826,
                 -2146826167,
                 -2147024732,
                 -2146826185
                ' Clean up and recreate the login object before the next attempt
                ClearManagedMembers()
                ' InitLogin(False) skips the configuration read. LicInstanceID must still hold the
                ' value set before the first login.
                InitLogin(False)
        End Select
        ' With NUM_RETRIES_LOGIN of 10, the tenth failure rethrows the COM exception after ten 500
        ' ms waits, about 5 seconds in all.
        If nTry >= NUM_RETRIES_LOGIN Then Throw oEx
    End Sub

End Class
