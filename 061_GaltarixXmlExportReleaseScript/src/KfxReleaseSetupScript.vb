Imports System.Runtime.InteropServices
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib

''' <summary>
''' IDispatch-only; the host binds members by name.
''' </summary>
<InterfaceType(ComInterfaceType.InterfaceIsIDispatch), ComVisible(True)>
Public Interface IKfxReleaseSetupScript
    Property SetupData As IReleaseSetupData
    Function OpenScript() As KfxReturnValue
    Function CloseScript() As KfxReturnValue
    Function ActionEvent(ByRef ActionID As KfxActionValue, ByRef strData1 As String, ByRef strData2 As String) As KfxReturnValue
    Function RunUI() As KfxReturnValue
End Interface

''' <summary>
''' COM setup entry point; the host sets SetupData, then calls RunUI or ActionEvent between
''' OpenScript and CloseScript. Exceptions do not cross to the host: they become KFX_REL_ERROR.
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.None), Guid("0E9B7A14-3D62-4F08-B5C7-91A4E2D6F830"), ProgId("Galtarix.Xml.Export.Setup.8")>
Public Class KfxReleaseSetupScript
    Implements IKfxReleaseSetupScript

    Private _setupDataAdapter As ReleaseSetupDataAdapter
    ' Kept with the script, so the events of one setup session share its flags.
    Private ReadOnly _actionEventHandler As New ActionEventHandler

    Public Property SetupData As IReleaseSetupData Implements IKfxReleaseSetupScript.SetupData
        Get
            Return _setupDataAdapter.IReleaseSetupData
        End Get
        Set(value As IReleaseSetupData)
            _setupDataAdapter = New ReleaseSetupDataAdapter(value)
        End Set
    End Property

    Public Function OpenScript() As KfxReturnValue Implements IKfxReleaseSetupScript.OpenScript
        Return KfxReturnValue.KFX_REL_SUCCESS
    End Function

    Public Function CloseScript() As KfxReturnValue Implements IKfxReleaseSetupScript.CloseScript
        _setupDataAdapter?.Dispose()
        Logger.Close()
        Return KfxReturnValue.KFX_REL_SUCCESS
    End Function

    Public Function RunUI() As KfxReturnValue Implements IKfxReleaseSetupScript.RunUI
        Try
            Return New Setup().ShowForm(_setupDataAdapter, _actionEventHandler)
        Catch ex As Exception
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
            Return KfxReturnValue.KFX_REL_ERROR
        End Try
    End Function

    Public Function ActionEvent(ByRef ActionID As KfxActionValue, ByRef strData1 As String, ByRef strData2 As String) As KfxReturnValue Implements IKfxReleaseSetupScript.ActionEvent
        Try
            Return _actionEventHandler.ActionEvent(_setupDataAdapter, ActionID, strData1, strData2)
        Catch ex As Exception
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
            Return KfxReturnValue.KFX_REL_ERROR
        End Try
    End Function
End Class
