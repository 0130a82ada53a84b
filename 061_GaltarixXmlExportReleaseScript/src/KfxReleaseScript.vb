Imports System.Runtime.InteropServices
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib

''' <summary>
''' IDispatch-only so the host binds members by name at run time.
''' </summary>
<InterfaceType(ComInterfaceType.InterfaceIsIDispatch), ComVisible(True)>
Public Interface IKfxReleaseScript
    ''' <summary>
    ''' Members are bound by name through IDispatch, so renaming one breaks the host's calls to it.
    ''' </summary>
    Property DocumentData As IReleaseData
    Function OpenScript() As KfxReturnValue
    Function CloseScript() As KfxReturnValue
    Function ReleaseDoc() As KfxReturnValue
End Interface

''' <summary>
''' COM release entry point; the host sets DocumentData, calls OpenScript, then ReleaseDoc once per
''' document, then CloseScript.
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.None), Guid("6C1F3E52-8B0D-4A5E-9C41-2F7A0D3B9E61"), ProgId("Galtarix.Xml.Export.8")>
Public Class KfxReleaseScript
    Implements IKfxReleaseScript

    Private _releaseDataAdapter As ReleaseDataAdapter
    Private _release As Release

    Public Property DocumentData As IReleaseData Implements IKfxReleaseScript.DocumentData
        Get
            ' The getter returns the raw host object that the adapter wraps.
            Return _releaseDataAdapter.IReleaseData
        End Get
        Set(value As IReleaseData)
            ' Every assignment wraps the value in a new adapter. OpenScript and ReleaseDoc use the
            ' adapter in place when they are called, so it must be set before OpenScript.
            _releaseDataAdapter = New ReleaseDataAdapter(value)
        End Set
    End Property

    Public Function OpenScript() As KfxReturnValue Implements IKfxReleaseScript.OpenScript
        ' One Release is built per script session and serves every later ReleaseDoc.
        _release = New Release(_releaseDataAdapter)
        Return KfxReturnValue.KFX_REL_SUCCESS
    End Function

    Public Function ReleaseDoc() As KfxReturnValue Implements IKfxReleaseScript.ReleaseDoc
        ' The logger is pointed at the current adapter before each document is released.
        Logger.InitReleaseData(_releaseDataAdapter, My.Resources.ConnectorName)
        ' Release's return value goes straight back to the host.
        Return _release.ReleaseDoc(_releaseDataAdapter)
    End Function

    Public Function CloseScript() As KfxReturnValue Implements IKfxReleaseScript.CloseScript
        ' The null-conditional call lets CloseScript still close the logger when DocumentData was
        ' never set.
        _releaseDataAdapter?.Dispose()
        Logger.Close()
        Return KfxReturnValue.KFX_REL_SUCCESS
    End Function
End Class
