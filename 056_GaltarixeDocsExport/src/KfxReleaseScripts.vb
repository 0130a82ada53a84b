Imports System.Runtime.InteropServices
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib

''' <summary>
''' The release script the Release module creates by ProgId: it sets DocumentData, calls
''' OpenScript, ReleaseDoc once per document, then CloseScript. Release ends each document by
''' dropping the back-end connection, so each document logs in anew.
''' </summary>
<ComVisible(True), Guid("5B7C2E4A-9D31-4F6B-A8E2-3C1D7F0B6A91"), ProgId("Galtarix.eDocs.Export.8")>
Public Class KfxReleaseScript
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
        Logger.InitReleaseData(m_oAdapter, My.Resources.ReleaseScriptName)
        Return KfxReturnValue.KFX_REL_SUCCESS
    End Function

    Public Function ReleaseDoc() As KfxReturnValue
        Dim oRelease As New Release(m_oAdapter)
        If Not oRelease.VerifyLogin() Then Return KfxReturnValue.KFX_REL_ERROR
        Return oRelease.ReleaseDoc(m_oAdapter)
    End Function

    Public Function CloseScript() As KfxReturnValue
        m_oAdapter?.Dispose()
        Return KfxReturnValue.KFX_REL_SUCCESS
    End Function
End Class

''' <summary>
''' The setup script Administration creates by ProgId: it sets SetupData, then calls RunUI or
''' ActionEvent between OpenScript and CloseScript. Errors become KFX_REL_ERROR.
''' </summary>
<ComVisible(True), Guid("8E1F4A6C-2B57-4D90-9C3E-6A5B1D2F7E04"), ProgId("Galtarix.eDocs.Export.Setup.8")>
Public Class KfxReleaseSetupScript
    Private m_oAdapter As ReleaseSetupDataAdapter
    Private ReadOnly m_oActionEventHandler As New ActionEventHandler

    Public Property SetupData As IReleaseSetupData
        Get
            Return m_oAdapter.IReleaseSetupData
        End Get
        Set(ByVal value As IReleaseSetupData)
            m_oAdapter = New ReleaseSetupDataAdapter(value)
        End Set
    End Property

    Public Function OpenScript() As KfxReturnValue
        Return KfxReturnValue.KFX_REL_SUCCESS
    End Function

    Public Function RunUI() As KfxReturnValue
        Try
            Return New Setup().ShowForm(m_oAdapter, m_oActionEventHandler)
        Catch ex As Exception
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
            Return KfxReturnValue.KFX_REL_ERROR
        End Try
    End Function

    Public Function ActionEvent(ByRef actionId As KfxActionValue, ByRef strData1 As String, ByRef strData2 As String) As KfxReturnValue
        Try
            Return m_oActionEventHandler.ActionEvent(m_oAdapter, actionId, strData1, strData2)
        Catch ex As Exception
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
            Return KfxReturnValue.KFX_REL_ERROR
        End Try
    End Function

    Public Function CloseScript() As KfxReturnValue
        m_oAdapter?.Dispose()
        Logger.Close()
        Return KfxReturnValue.KFX_REL_SUCCESS
    End Function
End Class
