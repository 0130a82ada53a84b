' Runs one setup session for the export script. ShowForm checks the supplied setup data and shows
' the login dialog. It then builds the setup form and DocumentSetup, loads saved or default values
' behind a wait form, and shows the setup dialog. SaveSetupData and VerifySetupData depend on the
' login and setup form that ShowForm creates, so they must run after it. The custom property
' "ActionEventDirty" keeps a pending index-delete change across canceled sessions until a save
' deletes it.
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.eDocs.ConnectorInterface
Imports System.Windows.Forms
Imports Galtarix.eDocs.Connector
Imports Galtarix.TAPCommon.TAPEncryption

Public Class Setup
    ''' <summary>
    ''' When True, ShowForm clears all links and custom properties after login, and LoadSetupData
    ''' starts from defaults instead of saved data.
    ''' </summary>
    Private m_bBreakLinks As Boolean
    ''' <summary>
    ''' Set by ShowForm when an index-delete change is pending, either from the handler or from a
    ''' stored "ActionEventDirty" flag.
    ''' </summary>
    Private m_bIsDirty As Boolean
    ''' <summary>
    ''' Exists only while ShowForm runs; the Finally block hides, disposes and clears it on every
    ''' exit path.
    ''' </summary>
    Private m_oWaitForm As WaitForm
    Private m_oSetupData As IReleaseSetupDataNet
    Private m_oConnector As IConnector
    ''' <summary>
    ''' Created anew by each ShowForm call; SaveSetupData calls SaveLoginInformation on it, so
    ''' saving requires a prior ShowForm.
    ''' </summary>
    Private m_oLogin As Login
    Private m_oSetupForm As SetupForm
    Private m_oDocumentSetup As DocumentSetup
    ''' <summary>
    ''' When True, LoadSetupData skips the profile-changed prompt and goes straight to default data
    ''' if the saved data fails to load.
    ''' </summary>
    Private m_bIsChangedUserNameOrLib As Boolean
    Private m_oOwnerForm As IWin32Window

    ''' <summary>
    ''' Decided once in the constructor and written by SaveSetupData as the "IsGaltarixExpress"
    ''' custom property, "True" or "False".
    ''' </summary>
    Public IsGaltarixExpress As Boolean
    Public Property BreakLinks() As Boolean
        Get
            Return m_bBreakLinks
        End Get
        Set(ByVal value As Boolean)
            m_bBreakLinks = value
        End Set
    End Property

    Public ReadOnly Property DocumentSetup() As DocumentSetup
        Get
            Return m_oDocumentSetup
        End Get
    End Property

    Public Property IsChangedUserNameOrLib() As Boolean
        Get
            Return m_bIsChangedUserNameOrLib
        End Get
        Set(ByVal value As Boolean)
            m_bIsChangedUserNameOrLib = value
        End Set
    End Property

    Public Property IsDirty() As Boolean
        Get
            Return m_bIsDirty
        End Get
        Set(ByVal value As Boolean)
            m_bIsDirty = value
        End Set
    End Property

    Public ReadOnly Property WaitForm() As WaitForm
        Get
            Return m_oWaitForm
        End Get
    End Property

    Public Property SetupData() As IReleaseSetupDataNet
        Get
            Return m_oSetupData
        End Get
        Set(ByVal value As IReleaseSetupDataNet)
            m_oSetupData = value
        End Set
    End Property


    Public ReadOnly Property Connector() As IConnector
        Get
            Return m_oConnector
        End Get
    End Property

    ''' <summary>
    ''' DocumentSetup is built from SetupData and m_oSetupForm, so the setup form must be created
    ''' first; ShowForm creates it on the line before this call.
    ''' </summary>
    Private Sub ConstructSetupClasses(ByVal connector As IConnector, ByVal releaseSetupDataNet As IReleaseSetupDataNet)
        Me.m_oConnector = connector

        Me.m_oDocumentSetup = New DocumentSetup(Me.SetupData, Me.m_oSetupForm)

    End Sub

    ''' <summary>
    ''' Returns KFX_REL_ERROR when either dialog is aborted and KFX_REL_SUCCESS on OK or Cancel.
    ''' </summary>
    Public Function ShowForm(ByVal oSetupData As IReleaseSetupDataNet, Optional ByVal actionEventHandler As ActionEventHandler = Nothing) As KfxReturnValue
        Dim strCheck As String

        Dim bActionEventDirty As Boolean
        ' Captures whether the caller's action handler reports pending index deletions; without a
        ' handler nothing is pending.
        If actionEventHandler Is Nothing Then
            bActionEventDirty = False
        Else
            bActionEventDirty = actionEventHandler.IndexDeleteDirty
        End If

        Try
            If oSetupData Is Nothing Then
                Throw New ArgumentException("Null ReleaseSetupData in Setup.ShowForm", "oSetupData")
            End If
            m_oSetupData = oSetupData
            Logger.InitReleaseSetupData(m_oSetupData, My.Resources.ReleaseScriptName)

            Dim loginForm As LoginForm
            Dim dr As DialogResult
            ' A nonzero New marks a first-time setup, which has no saved login information to
            ' load.
            Dim boolNew As Boolean = m_oSetupData.New <> 0
            m_oLogin = New Login(m_oSetupData)
            If Not boolNew Then
                m_oLogin.LoadLoginInformation()
            End If

            loginForm = New LoginForm(m_oLogin, Me, False, boolNew)
            Using loginForm
                dr = loginForm.ShowDialog(m_oOwnerForm)

                If dr = DialogResult.Cancel Then
                    ShowForm = KfxReturnValue.KFX_REL_SUCCESS
                ElseIf dr = DialogResult.Abort Then
                    ShowForm = KfxReturnValue.KFX_REL_ERROR
                End If

                ' Both results end the session before the setup form is built. Writing the flag
                ' and calling Apply lets the next setup run still see the pending change.
                If dr = DialogResult.Cancel Or dr = DialogResult.Abort Then
                    If bActionEventDirty Then
                        ' KCP-2225: if further pass thru setup we need remember that action event was dirty and restore that flag again
                        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "ActionEventDirty", "True")
                        m_oSetupData.Apply()
                    End If
                    Exit Function
                End If
                ' Any other dialog result leaves the return value unassigned but still continues
                ' to the setup form.
                If dr = DialogResult.OK Then
                    m_oConnector = m_oLogin.Connector
                    ShowForm = KfxReturnValue.KFX_REL_SUCCESS
                End If
                ' Runs only after a successful login, so the setup form then starts from empty
                ' links and properties.
                If BreakLinks Then
                    m_oSetupData.Links.RemoveAll()
                    m_oSetupData.CustomProperties.RemoveAll()
                End If

            End Using 'Using loginform as IDispose

            ' Create the setup form and input the connector object to the setupform. so we can use it
            ' on the setupform to create list for the combos..
            m_oSetupForm = New SetupForm(Me)
            ConstructSetupClasses(m_oLogin.Connector, m_oSetupData)
            ' Example: the handler reports no change but a canceled earlier session stored "True",
            ' so the session is still treated as dirty.
            strCheck = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "ActionEventDirty")

            If Not (bActionEventDirty) AndAlso strCheck = "True" Then
                bActionEventDirty = True
            End If

            ' Marks both this class and DocumentSetup as changed, so an untouched form still
            ' counts as needing a save.
            If (bActionEventDirty) Then
                m_bIsDirty = True

                m_oDocumentSetup.IsChanged = True
            End If

            Using m_oSetupForm

                m_oWaitForm = New WaitForm
                m_oWaitForm.LoadSettings(m_oOwnerForm)
                ' False means the user declined to continue after the saved profile failed to
                ' load. The setup dialog is then skipped and no return value is assigned.
                If LoadSetupData(boolNew) Then
                    m_oWaitForm.Hide()

                    dr = m_oSetupForm.ShowDialog(m_oOwnerForm)

                    If dr = DialogResult.Abort Then
                        ShowForm = KfxReturnValue.KFX_REL_ERROR
                    ElseIf dr = DialogResult.Cancel Then
                        ' Same preservation as after a canceled login, so a pending index-delete
                        ' change survives a canceled setup dialog.
                        If (bActionEventDirty) Then
                            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "ActionEventDirty", "True")
                            m_oSetupData.Apply()
                        End If
                        ShowForm = KfxReturnValue.KFX_REL_SUCCESS
                    Else
                        ShowForm = KfxReturnValue.KFX_REL_SUCCESS
                    End If

                End If
            End Using

        Catch ex As Exception
            ' Errors end here and are not rethrown. LoadSetupData logs its own errors and rethrows
            ' them to this handler.
            MessageBox.Show(ex.Message, My.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Verbose)
        Finally
            ' Also runs after the early Exit Function on a canceled or aborted login.
            If Not m_oWaitForm Is Nothing Then
                m_oWaitForm.Hide()
                m_oWaitForm.Dispose()
                m_oWaitForm = Nothing
            End If
            ' The shared connector instance is torn down on every exit path of ShowForm.
            Global.Galtarix.eDocs.Connector.Connector.DestroyInstance()
        End Try


    End Function


    ''' <summary>
    ''' Saved data is loaded only for an existing setup without BreakLinks. If loading fails and no
    ''' user or library change is flagged, the user is asked: answering No returns False, answering
    ''' Yes falls back to InitData.
    ''' </summary>
    Private Function LoadSetupData(ByVal bNewSetup As Boolean) As Boolean
        Dim dr As DialogResult
        Try
            If bNewSetup Or Me.BreakLinks Then
                m_oSetupForm.InitData()

            Else
                If Not m_oSetupForm.LoadSavedData() Then
                    If Not IsChangedUserNameOrLib Then
                        dr = MessageBox.Show(My.Resources.PRIMARY_PROFILE_CHANGED, My.Resources.ReleaseScriptName, MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Information)
                        If dr = DialogResult.No Then
                            Return False
                        End If
                    End If
                    m_oSetupForm.InitData()
                End If
            End If
            Return True
        Catch ex As Exception
            Logger.Log(ex.Message, True, Logger.TraceLevel.Verbose)
            Throw
        End Try


    End Function

    ''' <summary>
    ''' Returns False without touching stored data if verification fails. Otherwise the old entries
    ''' are wiped, and the login, the form and fixed markers are written afresh. ActionEventDirty is
    ''' deleted and Apply persists everything.
    ''' </summary>
    Public Function SaveSetupData() As Boolean
        If Not VerifySetupData() Then
            Return False
        End If
        ' Remove items stored as custom properties or links.
        m_oSetupData.CustomProperties.RemoveAll()
        m_oSetupData.Links.RemoveAll()

        m_oLogin.SaveLoginInformation()
        m_oSetupForm.SaveData()
        ' These values are written unchanged on every save, whatever the stored data held before.
        m_oSetupData.CustomProperties.Add("currentScirptVersion", "8.2")
        m_oSetupData.CustomProperties.Add("USER_UPGRADED", "False")
        If IsGaltarixExpress Then
            m_oSetupData.CustomProperties.Add("IsGaltarixExpress", "True")
        Else
            m_oSetupData.CustomProperties.Add("IsGaltarixExpress", "False")
        End If
        ' Remove ActionEventDirty (if present) now that setup is 
        '   being re-run and saved
        CustomPropsUtil.DeleteCustomProperty(m_oSetupData.CustomProperties, "ActionEventDirty")
        ' End KCP-2225
        m_oSetupData.Apply()

        Return True

    End Function
    ''' <summary>
    ''' Validation is left entirely to the setup form, so this can only be called after ShowForm has
    ''' created it.
    ''' </summary>
    Friend Function VerifySetupData() As Boolean

        If Not m_oSetupForm.VerifyData() Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Sub New()
        ' The Admin owner window is looked up first. IsGaltarixExpress becomes True only when that
        ' lookup fails and the express owner is found; otherwise the owner may stay Nothing.
        m_oOwnerForm = UIUtil.GetOwnerForm("Admin") ' Regular Script flow.
        IsGaltarixExpress = False
        If m_oOwnerForm Is Nothing Then ' From Galtarix Express.
            m_oOwnerForm = UIUtil.GetOwnerForm("GaltarixExpress")
            If Not m_oOwnerForm Is Nothing Then ' From Galtarix Express.
                IsGaltarixExpress = True
            End If
        End If
    End Sub
End Class
