Option Strict On
Option Explicit On

Imports Galtarix.Capture.SDK.Data
Imports Galtarix.RENLETEC.Log

Imports System.Runtime.InteropServices

''' <summary>
'''   Contains the basic enumerations and constants that are used throughout the ACWFLib library (all of its classes)
''' </summary>
''' <remarks>Only constants and enumerations used outside of single classes belong here.</remarks>
Public Module ACWFLibGlobals

#Region "Constants and Enums AbsBatchState"
    'Values EXACTLY matching internal batch state information,
    'we might depar a little from these in the future but
    'generally virtually all tools, apps and internals assume these
    'values. To abstract this, use the workflow states object to get
    'the values.
    Public Enum AbsBatchState As Integer
        ''' <summary>
        ''' Each value is a distinct power of two, from 2 to 1024. They must keep matching the
        ''' stored batch state values.
        ''' </summary>
        absBS_READY = 2
        absBS_INPROGRESS = 4
        absBS_SUSPENDED = 8
        absBS_ERROR = 32
        absBS_COMPLETED = 64
        absBS_RESERVED = 128
        absBS_INPROGRESS2 = 512 'Enum to tell what state is used as out between modules
        absBS_DELETED = 1024
    End Enum
#End Region

#Region "Constants and Enums AbsBatchType"

    Public Enum AbsBatchType As Integer
        absBATCHTYPE_NORMAL = 0
        absBATCHTYPE_WF_GRANTED_RIGHTS = 1
    End Enum
#End Region

#Region "Constants and Enums AbsProcessID"
    Public Enum AbsProcessID As Integer
        absPID_UNKNOWN = 0
        absPID_SCAN = 1
        absPID_QC = 2
        absPID_FP = 3
        absPID_INDEX = 4
        absPID_VERIFY = 5
        absPID_OCR = 6
        absPID_RELEASE = 7
        absPID_OPERATIONS = 8
        ''' <summary>
        ''' These sit far apart from the 1 to 8 module IDs. InitSpecial looks up Processes by the
        ''' absolute value of such an ID.
        ''' </summary>
        absPID_PDF = 14999
        absPID_ACIS = 15000
    End Enum
#End Region

#Region "Constants Ybp-441"
    ''' <summary>
    ''' The codes run from 12000 to 12013, and 12011 has no member. RescanSite logs 12011 as a
    ''' literal.
    ''' </summary>
    Public Enum WFAgentErrorValues As Integer
        ErrWFAgentLoadFailed = 12000
        ErrWFAgentFailed = 12001
        ErrWFAgentBadCompleted = 12002
        ErrWFAgentBadNextModule = 12003
        ErrWFAgentSiteNotCompatible = 12004
        ErrWFAgentObsoleteProcedureCall = 12005
        ErrWFAgentBadNextSite = 12006
        ErrWFAgentFailtoGrantUserToBatch = 12007
        ErrWFAgentFailtoGrantGroupToBatch = 12008
        ErrWFAgentFailToSetAlternateSiteOverride = 12009
        ErrWFAgentBadPossibleCentralSite = 12010
        ErrWFAgentFailToSetNextState = 12012
        ErrWFAgentBadNextState = 12013
    End Enum

    Public Const gc_strDatabasePassword As String = "<DATABASE_PASSWORD>"
#End Region

    ''' <summary>
    ''' A new CaptureLog is created on each call. Any exception from logging is swallowed, so a
    ''' logging failure never reaches the caller.
    ''' </summary>
    Public Sub LogErrorToCaptureLog(ByVal strSource As String, _
                           ByVal nLine As Integer, _
                           ByVal nPkg As Integer, _
                           ByVal nErr1 As Integer, _
                           ByVal nErr2 As Integer, _
                           ByVal nErr3 As Integer, _
                           ByVal strMsg1 As String, _
                           ByVal strMsg2 As String, _
                           ByVal strMsg3 As String)

        Try
            ' Write the error message to the capture log
            Dim oCaptureLog As New CaptureLog()
            oCaptureLog.LogError(strSource, nLine, nPkg, nErr1, nErr2, nErr3, strMsg1, strMsg2, strMsg3)

        Catch ex As Exception

        End Try

    End Sub
End Module
