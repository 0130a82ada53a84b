Imports System.Runtime.InteropServices
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib

''' <summary>
''' The release script the Release module creates by ProgId: it sets DocumentData, calls
''' OpenScript, ReleaseDoc once per document, then CloseScript.
''' </summary>
<ComVisible(True), Guid("3F6A9C21-7B4E-4D8A-9E15-2C7B0D4A6F83"), ProgId("Galtarix.FileNet.Export.8")>
Public Class KfxReleaseScript
    Private m_oAdapter As ReleaseDataAdapter
    Private m_oRelease As Release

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
        m_oRelease = New Release(m_oAdapter)
        Return If(m_oRelease.VerifyLogin(), KfxReturnValue.KFX_REL_SUCCESS, KfxReturnValue.KFX_REL_ERROR)
    End Function

    Public Function ReleaseDoc() As KfxReturnValue
        Return m_oRelease.ReleaseDoc(m_oAdapter)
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
<ComVisible(True), Guid("9D2E5B74-1C8F-4A36-B0E9-6F4A2D8C1B57"), ProgId("Galtarix.FileNet.Export.Setup.8")>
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
        Return New Setup().ShowForm(m_oAdapter, m_oActionEventHandler)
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
