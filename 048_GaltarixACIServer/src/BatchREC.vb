' Holds the settings of one batch record. They are either set through the properties or filled by
' ReadOldRecFile from a binary file with a fixed layout. ReadOldRecFile reads the file's first
' record into the private TypeOldBatchRecordFile structure and closes the file. Only then does it
' copy the structure into the backing fields, so a failed read leaves every field unchanged. It
' fills only version, state, process, priority, batch name, the two Ascent numbers and the four
' remote locale strings. The upload times, definition GUIDs, published process ID and next-site ID
' change only through their setters.
Option Explicit On

Public Class BatchREC
    Private Const THIS_FILE = "clsBatchRec"

    Private m_lVersion As Int32
    Private m_lState As Int32
    Private m_lProcess As Int32
    Private m_lPriority As Int32
    Private m_strBatchName As String
    Private m_nAscentMajor As Int32
    Private m_nAscentMinor As Int32
    Private m_strRemoteLocalizationID As String
    Private m_strRemoteDecimalSymbol As String
    Private m_strRemoteDateFormat As String
    Private m_strRemoteTimeFormat As String
    ''' <summary>
    ''' Stored as Int32, although PublishedProcessID reads and writes it as a String.
    ''' </summary>
    Private m_strPublishedProcessID As Int32
    Private m_strUploadedDateTime As String
    Private m_strUploadedUtcDateTime As String
    Private m_strBatchDefGuid As String
    Private m_strBatchDefSiteGUID As String
    Private m_strNextSiteProcessUniqueID As String
    Private m_strUploadedUtcDateTimeWithMs As String

    Public Property UploadedDateTime() As String
        Get
            UploadedDateTime = m_strUploadedDateTime
        End Get
        Set(ByVal Value As String)
            m_strUploadedDateTime = Value
        End Set
    End Property
    Public Property UploadedUtcDateTime() As String
        Get
            UploadedUtcDateTime = m_strUploadedUtcDateTime
        End Get
        Set(ByVal Value As String)
            m_strUploadedUtcDateTime = Value
        End Set
    End Property
    Public Property UploadedUtcDateTimeWithMs() As String
        Get
            UploadedUtcDateTimeWithMs = m_strUploadedUtcDateTimeWithMs
        End Get
        Set(ByVal Value As String)
            m_strUploadedUtcDateTimeWithMs = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns the number as decimal text, so 7 gives "7". The setter converts text back
    ''' with CType, so "42" stores 42, and text that is not a number throws before the field
    ''' changes.
    ''' </summary>
    Public Property PublishedProcessID() As String
        Get
            Return m_strPublishedProcessID
        End Get
        Set(ByVal Value As String)
            m_strPublishedProcessID = CType(Value, Integer)
        End Set
    End Property
    Public Property RemoteDateFormat() As String
        Get
            RemoteDateFormat = m_strRemoteDateFormat
        End Get
        Set(ByVal Value As String)
            m_strRemoteDateFormat = Value
        End Set
    End Property
    Public Property RemoteTimeFormat() As String
        Get
            RemoteTimeFormat = m_strRemoteTimeFormat
        End Get
        Set(ByVal Value As String)
            m_strRemoteTimeFormat = Value
        End Set
    End Property
    Public Property RemoteDecimalSymbol() As String
        Get
            RemoteDecimalSymbol = m_strRemoteDecimalSymbol
        End Get
        Set(ByVal Value As String)
            m_strRemoteDecimalSymbol = Value
        End Set
    End Property
    Public Property RemoteLocalizationID() As String
        Get
            RemoteLocalizationID = m_strRemoteLocalizationID
        End Get
        Set(ByVal Value As String)
            m_strRemoteLocalizationID = Value
        End Set
    End Property
    Public Property AscentVersionMinor() As Int32
        Get
            AscentVersionMinor = m_nAscentMinor
        End Get
        Set(ByVal Value As Int32)
            m_nAscentMinor = Value
        End Set
    End Property
    Public Property AscentVersionMajor() As Int32
        Get
            AscentVersionMajor = m_nAscentMajor
        End Get
        Set(ByVal Value As Int32)
            m_nAscentMajor = Value
        End Set
    End Property
    Public Property BatchName() As String
        Get
            BatchName = m_strBatchName
        End Get
        Set(ByVal Value As String)
            m_strBatchName = Value
        End Set
    End Property
    Public Property Priority() As Int32
        Get
            Priority = m_lPriority
        End Get
        Set(ByVal Value As Int32)
            m_lPriority = Value
        End Set
    End Property
    Public Property Process() As Int32
        Get
            Process = m_lProcess
        End Get
        Set(ByVal Value As Int32)
            m_lProcess = Value
        End Set
    End Property
    Public Property State() As Int32
        Get
            State = m_lState
        End Get
        Set(ByVal Value As Int32)
            m_lState = Value
        End Set
    End Property
    Public Property Version() As Int32
        Get
            Version = m_lVersion
        End Get
        Set(ByVal Value As Int32)
            m_lVersion = Value
        End Set
    End Property
    Public Property BatchDefGUID() As String
        Get
            BatchDefGUID = m_strBatchDefGuid
        End Get
        Set(ByVal Value As String)
            m_strBatchDefGuid = Value
        End Set
    End Property
    Public Property BatchDefSiteGuid() As String
        Get
            BatchDefSiteGuid = m_strBatchDefSiteGUID
        End Get
        Set(ByVal Value As String)
            m_strBatchDefSiteGUID = Value
        End Set
    End Property
    Public Property NextSiteProcessUniqueID() As String
        Get
            NextSiteProcessUniqueID = m_strNextSiteProcessUniqueID
        End Get
        Set(ByVal Value As String)
            m_strNextSiteProcessUniqueID = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads the first record of strFileName into the fields below. A failure while opening or
    ''' reading closes the file, is logged and is raised to the caller.
    ''' </summary>
    Public Sub ReadOldRecFile(ByRef strFileName As String)

        Dim bf As Short
        Dim lErrNum As Int32
        Dim strErrDesc As String = ""
        Dim oLog As KDBLog

        oLog = New KDBLog
        Try
            ' FreeFile returns the next unused VB file number, narrowed to Short. That number is
            ' used for this file's open, read and both close attempts.
            bf = CType(FreeFile(), Short)

            Dim recData As TypeOldBatchRecordFile
            recData = New TypeOldBatchRecordFile

            oLog.StringLog("Trying to open REC file: " & strFileName)
            ' FileGet below reads through file number bf, so this call must leave strFileName open
            ' under that number. A failure here goes straight to the outer Catch with nothing
            ' read.
            LockFile(strFileName, bf, 50, 1000)

            ' With no record number given, FileGet reads from the current position, which on a
            ' freshly opened file is the first record. The structure's field order and fixed
            ' lengths decide which bytes land in each field.
            FileGet(bf, recData)

            ' A close failure is kept apart from a read failure, because the record is already in
            ' recData. The error is saved and handed to LogError below rather than sending control
            ' to the outer Catch.
            Try
                FileClose(bf)
            Catch ex As Exception
                lErrNum = Err.Number
                strErrDesc = Err.Description
            End Try
            ' lErrNum stays 0 unless the close failed. Option Strict is off in this file, so any
            ' nonzero number counts as True.
            If lErrNum Then LogError(lErrNum, 0, 0, "clsBatchRec.ReadOldRecFile", 0, strErrDesc, True)

            m_lVersion = recData.Version
            m_lState = recData.State
            m_lProcess = recData.Process
            m_lPriority = recData.Priority
            ' New String over the char array keeps the full fixed width, because nothing trims it.
            ' A 5-character name in the 32-character field still gives a 32-character string, with
            ' whatever filled the rest of the field kept.
            m_strBatchName = New String(recData.BatchName)
            m_nAscentMajor = recData.AscentMajor
            m_nAscentMinor = recData.AscentMinor
            ' The locale strings behave the same way: each is as long as its array (512, 5, 25 and
            ' 25 characters), not as long as its text.
            m_strRemoteLocalizationID = New String(recData.RemoteLocalizationID)
            m_strRemoteDecimalSymbol = New String(recData.RemoteDecimalSymbol)
            m_strRemoteDateFormat = New String(recData.RemoteDateFormat)
            m_strRemoteTimeFormat = New String(recData.RemoteTimeFormat)
        Catch ex As Exception
            ' Err still describes the exception caught here. It is copied before FileClose,
            ' because entering the inner Catch on a close failure would overwrite Err.
            lErrNum = Err.Number
            strErrDesc = Err.Description
            Try
                ' Depending on where the failure happened, the file may not be open here, so any
                ' error from this close is ignored.
                FileClose(bf)
            Catch
            End Try
            LogError(lErrNum, 0, 0, "clsBatchRec.ReadOldRecFile", 0, strErrDesc, True)
        Finally
            If oLog IsNot Nothing Then
                oLog.Dispose()
            End If
        End Try

    End Sub

    ' define a structure type to read data for a single record
    ' to maintain compatibility with 4.5 we won't modify the structure definition
    Private Structure TypeOldBatchRecordFile
        ''' <summary>
        ''' Field order and the VBFixedString sizes form the record layout that FileGet follows:
        ''' four Int32 values, 32 characters, two Short values, then 512, 5, 25 and 25 characters.
        ''' Reordering or resizing any field shifts every field after it.
        ''' </summary>
        Dim Version As Int32 ' Version number of the record
        Dim Process As Int32 ' Process currently being performed
        Dim State As Int32 ' Success orFail Disposition
        Dim Priority As Int32 ' Batch Priority
        <VBFixedString(32), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=32)> Public BatchName() As Char ' Unique Batch Identifier
        Dim AscentMajor As Short ' Ascent Major version number
        Dim AscentMinor As Short ' Ascent Minor version number
        <VBFixedString(512), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=512)> Public RemoteLocalizationID() As Char
        <VBFixedString(5), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=5)> Public RemoteDecimalSymbol() As Char
        <VBFixedString(25), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=25)> Public RemoteDateFormat() As Char
        <VBFixedString(25), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=25)> Public RemoteTimeFormat() As Char
    End Structure

End Class
