Imports System.ServiceProcess
Imports Galtarix.RENLETEC.Configuration
Imports Galtarix.RENLETEC.[Error]

''' <summary>
''' Runs the module as a Windows service: the service start starts the module's processing and the
''' stop closes the main form.
''' </summary>
Public Class RecognitionServerService
    Inherits ServiceBase

    Private ReadOnly m_oMainForm As MainForm

    Public Sub New(ByVal mainForm As MainForm)
        m_oMainForm = mainForm
        ServiceName = KfxResourceManager.ReplaceProductTokens(c_strApplicationName)
        If AscentInfo.InstanceID > 0 Then
            ServiceName = String.Format("{0} {1}", ServiceName, AscentInfo.InstanceID)
        End If
        CanStop = True
        ' The service control dispatcher blocks, so it runs beside the module's message loop.
        Dim dispatcher As New Threading.Thread(Sub() ServiceBase.Run(Me))
        dispatcher.IsBackground = True
        dispatcher.Start()
    End Sub

    Protected Overrides Sub OnStart(ByVal args() As String)
        m_oMainForm.GetKcControl().Start()
    End Sub

    ''' <summary>
    ''' Closes the main form as a user would: a running batch is cancelled first. Before the form
    ''' has a window (a failed start) there is nothing to close.
    ''' </summary>
    Protected Overrides Sub OnStop()
        If m_oMainForm.IsHandleCreated Then
            m_oMainForm.BeginInvoke(New MethodInvoker(AddressOf m_oMainForm.Close))
        End If
    End Sub

End Class
