Imports System.Runtime.InteropServices
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib

''' <summary>
''' The release script the Release module creates by ProgId: it sets DocumentData, calls OpenScript, ReleaseDoc once per
''' document, then CloseScript. Each document logs in to the repository anew.
''' </summary>
<ComVisible(True), Guid("3D8E61B2-7C4A-4E95-B1F0-9A2C5D7E4B13"), ProgId("Galtarix.Documentum.Export.8")>
Public Class KfxReleaseScript
    ''' <summary>
    ''' Rebuilt every time DocumentData is set. OpenScript, ReleaseDoc and CloseScript all use this
    ''' one adapter, so DocumentData must be set before any of them is called.
    ''' </summary>
    Private m_oAdapter As ReleaseDataAdapter

    Public Property DocumentData As IReleaseData
        Get
            Return m_oAdapter.IReleaseData
        End Get
        Set(ByVal value As IReleaseData)
            m_oAdapter = New ReleaseDataAdapter(value)
        End Set
    End Property

    Public Function OpenScript() As KfxReturnValue
        ' The logger is bound to the adapter once, before any document is released.
        Logger.InitReleaseData(m_oAdapter, My.Resources.RELEASE_SCRIPT_NAME)
        Return KfxReturnValue.KFX_REL_SUCCESS
    End Function

    Public Function ReleaseDoc() As KfxReturnValue
        ' A failed VerifyLogin returns KFX_REL_ERROR without calling ReleaseDoc; otherwise the
        ' Release's own return value is passed straight through.
        Dim oRelease As New Release(m_oAdapter)
        If Not oRelease.VerifyLogin() Then Return KfxReturnValue.KFX_REL_ERROR
        Return oRelease.ReleaseDoc(m_oAdapter)
    End Function

    Public Function CloseScript() As KfxReturnValue
        ' The null-conditional call lets CloseScript run even if DocumentData was never set.
        m_oAdapter?.Dispose()
        Return KfxReturnValue.KFX_REL_SUCCESS
    End Function
End Class

''' <summary>
''' The setup script Administration creates by ProgId: it sets SetupData, then calls RunUI or ActionEvent between OpenScript
''' and CloseScript. ActionEvent hands each action to Setup's OnXxx method; errors become KFX_REL_ERROR.
''' </summary>
<ComVisible(True), Guid("A6F2094C-5E1B-4C37-8D2A-71B9E3F5C820"), ProgId("Galtarix.Documentum.Export.Setup.8")>
Public Class KfxReleaseSetupScript
    Private m_oAdapter As ReleaseSetupDataAdapter
    ''' <summary>
    ''' Created with the script and kept for its whole life, so state set during one ActionEvent
    ''' call, such as IsShowUI, carries over to later calls.
    ''' </summary>
    Private ReadOnly m_oSetup As New Setup

    Public Property SetupData As IReleaseSetupData
        Get
            Return m_oAdapter.IReleaseSetupData
        End Get
        Set(ByVal value As IReleaseSetupData)
            m_oAdapter = New ReleaseSetupDataAdapter(value)
            ' The same adapter goes to Setup, so the form and the action handlers read one shared
            ' setup data object.
            m_oSetup.SetupData = m_oAdapter
        End Set
    End Property

    Public Function OpenScript() As KfxReturnValue
        Return KfxReturnValue.KFX_REL_SUCCESS
    End Function

    ''' <summary>
    ''' Returns whatever ShowForm returns; any exception is logged at Error level and reported to
    ''' the host as KFX_REL_ERROR instead of being thrown.
    ''' </summary>
    Public Function RunUI() As KfxReturnValue
        Try
            Return m_oSetup.ShowForm(m_oAdapter)
        Catch ex As Exception
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
            Return KfxReturnValue.KFX_REL_ERROR
        End Try
    End Function

    Public Function ActionEvent(ByRef actionId As KfxActionValue, ByRef strData1 As String, ByRef strData2 As String) As KfxReturnValue
        Try
            ' Delete and rename actions for index fields and batch fields go to the same Setup
            ' method and are told apart by the link source type. strData2 is read only by the
            ' rename actions.
            Select Case actionId
                Case KfxActionValue.KFX_REL_INDEXFIELD_DELETE
                    m_oSetup.OnFieldDelete(strData1, KfxLinkSourceType.KFX_REL_INDEXFIELD)
                Case KfxActionValue.KFX_REL_BATCHFIELD_DELETE
                    m_oSetup.OnFieldDelete(strData1, KfxLinkSourceType.KFX_REL_BATCHFIELD)
                Case KfxActionValue.KFX_REL_INDEXFIELD_RENAME
                    m_oSetup.OnFieldRename(strData1, strData2, KfxLinkSourceType.KFX_REL_INDEXFIELD)
                Case KfxActionValue.KFX_REL_BATCHFIELD_RENAME
                    m_oSetup.OnFieldRename(strData1, strData2, KfxLinkSourceType.KFX_REL_BATCHFIELD)
                Case KfxActionValue.KFX_REL_INDEXFIELD_INSERT
                    m_oSetup.OnIndexFieldInsert(strData1)
                Case KfxActionValue.KFX_REL_BATCHFIELD_INSERT
                    m_oSetup.OnBatchFieldInsert(strData1)
                Case KfxActionValue.KFX_REL_DOCCLASS_RENAME
                    m_oSetup.OnDocClassRename(strData1, strData2)
                Case KfxActionValue.KFX_REL_BATCHCLASS_RENAME
                    m_oSetup.OnBatchClassRename(strData1, strData2)
                Case KfxActionValue.KFX_REL_RELEASESETUP_DELETE
                    m_oSetup.OnReleaseSetupDelete()
                Case KfxActionValue.KFX_REL_IMPORT
                    m_oSetup.OnImport()
                Case KfxActionValue.KFX_REL_UPGRADE
                    m_oSetup.OnUpgrade()
                Case KfxActionValue.KFX_REL_PUBLISH_CHECK
                    m_oSetup.OnPublishCheck()
                Case KfxActionValue.KFX_REL_START
                    m_oSetup.OnReleaseSetupStart()
                Case KfxActionValue.KFX_REL_END
                    m_oSetup.OnReleaseSetupEnd()
                    ' A field inserted during the session asks for the setup form at its end.
                    If m_oSetup.IsShowUI Then Return RunUI()
                ' An action not listed here still returns KFX_REL_SUCCESS unless OnUndefinedAction
                ' throws.
                Case Else
                    m_oSetup.OnUndefinedAction()
            End Select
            ' Reached by every case except a KFX_REL_END that opens the form, whose result comes
            ' from RunUI instead.
            Return KfxReturnValue.KFX_REL_SUCCESS
        Catch ex As Exception
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
            Return KfxReturnValue.KFX_REL_ERROR
        End Try
    End Function

    ''' <summary>
    ''' Unlike the release script's CloseScript, this one also closes the Logger.
    ''' </summary>
    Public Function CloseScript() As KfxReturnValue
        m_oAdapter?.Dispose()
        Logger.Close()
        Return KfxReturnValue.KFX_REL_SUCCESS
    End Function
End Class
