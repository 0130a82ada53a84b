Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.FileNet.ConnectorInterface

''' <summary>
''' Runs the release setup: the login dialog first, then the setup form over the logged-in
''' connector. Saving writes the login, every tab and the script version into the setup data.
''' </summary>
Public Class Setup
    Private m_oSetupData As IReleaseSetupDataNet
    Private m_oLogin As Login
    Private m_oSetupForm As SetupForm
    Private m_bBreakLinks As Boolean

    Public ReadOnly Property SetupData As IReleaseSetupDataNet
        Get
            Return m_oSetupData
        End Get
    End Property

    Public ReadOnly Property Connector As IConnector
        Get
            Return m_oLogin.Connector
        End Get
    End Property

    ''' <summary>Set when the user logged in to another site, so the saved settings no longer apply.</summary>
    Public Property BreakLinks As Boolean
        Get
            Return m_bBreakLinks
        End Get
        Set(ByVal value As Boolean)
            m_bBreakLinks = value
        End Set
    End Property

    Public Function ShowForm(ByVal oSetupData As IReleaseSetupDataNet, Optional ByVal actionEventHandler As ActionEventHandler = Nothing) As KfxReturnValue
        Try
            If oSetupData Is Nothing Then
                Throw New ArgumentException(My.Resources.ExceptionReleaseSetupDataActionEvent, "oSetupData")
            End If
            m_oSetupData = oSetupData
            ' Under Mono a web service reply posted to the forms' synchronization context waits for the blocked UI thread: install none.
            WindowsFormsSynchronizationContext.AutoInstall = False
            Logger.InitReleaseSetupData(m_oSetupData, My.Resources.ReleaseScriptName)

            Dim bNew As Boolean = m_oSetupData.New <> 0
            m_oLogin = New Login(m_oSetupData)
            If Not bNew Then m_oLogin.LoadLoginInformation()

            Using loginForm As New LoginForm(m_oLogin, Me, False, bNew)
                If loginForm.ShowDialog() <> DialogResult.OK Then Return KfxReturnValue.KFX_REL_SUCCESS
            End Using
            If m_bBreakLinks Then
                m_oSetupData.Links.RemoveAll()
                m_oSetupData.CustomProperties.RemoveAll()
            End If

            m_oSetupForm = New SetupForm(Me)
            Using m_oSetupForm
                If bNew OrElse m_bBreakLinks OrElse Not m_oSetupForm.LoadSavedData() Then
                    m_oSetupForm.InitData()
                End If
                If actionEventHandler IsNot Nothing AndAlso actionEventHandler.IndexDeleteDirty Then m_oSetupForm.EnableAppyButton()
                If m_oSetupForm.ShowDialog() = DialogResult.Abort Then Return KfxReturnValue.KFX_REL_ERROR
            End Using
            Return KfxReturnValue.KFX_REL_SUCCESS
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
            Return KfxReturnValue.KFX_REL_ERROR
        Finally
            BackendForm.ClearInstance()
            If m_oLogin IsNot Nothing AndAlso m_oLogin.Connector IsNot Nothing Then m_oLogin.Connector.Disconnect()
        End Try
    End Function

    ''' <summary>
    ''' Verifies the form; when it passes, replaces the stored settings with the form's and applies them.
    ''' </summary>
    Public Function SaveSetupData() As Boolean
        If Not m_oSetupForm.VerifyData() Then Return False
        m_oSetupData.CustomProperties.RemoveAll()
        m_oSetupData.Links.RemoveAll()
        m_oLogin.SaveLoginInformation()
        m_oSetupForm.SaveData()
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "currentScirptVersion", "8.2")
        m_oSetupData.Apply()
        Return True
    End Function
End Class
