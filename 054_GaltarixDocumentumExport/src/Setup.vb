Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.Documentum.ConnectorInterface

Public Class Setup

    Private m_oSetupData As IReleaseSetupDataNet

    Private m_oSetupForm As SetupForm ' Main setup dialog box form
    Private m_oLoginForm As LoginForm ' Login dialog box form 
    Private m_oLogin As Login         ' Login dialog box model 

    Private m_oConnector As IConnector ' Connector interface

    Private _newSetup As Boolean
    Private _dirty As Boolean
    Private _indexDeleteDirty As Boolean = False

    ''' <summary>
    ''' Shared by every Setup instance; field inserts and deletes set it, and ShowForm and
    ''' OnReleaseSetupStart clear it.
    ''' </summary>
    Private Shared bShowUI As Boolean
    Private _breakLinks As Boolean
    Private _waitForm As WaitForm


    Private _backendEntity As New BackendEntity()

    Friend ReadOnly Property Connector() As IConnector
        Get
            Return Me.m_oConnector
        End Get
    End Property

    Public ReadOnly Property IsShowUI() As Boolean
        Get
            Return bShowUI
        End Get
    End Property

    Public ReadOnly Property IsDirty() As Boolean
        Get
            Return _dirty
        End Get
    End Property

    Friend ReadOnly Property WaitForm() As WaitForm
        Get
            WaitForm = _waitForm
        End Get
    End Property

    Public Property SetupData() As IReleaseSetupDataNet
        Get
            SetupData = m_oSetupData
        End Get
        Set(ByVal Value As IReleaseSetupDataNet)
            m_oSetupData = Value
        End Set
    End Property

    Public Property BackendEntity() As BackendEntity
        Get
            Return _backendEntity
        End Get
        Set(ByVal Value As BackendEntity)
            _backendEntity = Value
        End Set
    End Property

    Friend Property BreakLinks() As Boolean
        Get
            Return Me._breakLinks
        End Get
        Set(ByVal value As Boolean)
            Me._breakLinks = value
        End Set
    End Property

    Public Sub OnUpgrade()
    End Sub

    Public Function ShowForm(ByVal oSetupData As IReleaseSetupDataNet) As KfxReturnValue

        ' Reset on every call, so a deletion from an earlier session is picked up only through the
        ' stored marker.
        Me._indexDeleteDirty = False

        Try

            If oSetupData Is Nothing Then Throw New ArgumentException("Null ReleaseSetupData in frmSetup.ShowForm", "oSetupData")

            ' Set module level objects with passed in data
            ' 
            Me.m_oSetupData = oSetupData

            ' New is nonzero for a first-time setup, which has no stored login to load.
            _newSetup = (m_oSetupData.New <> 0)

            m_oLogin = New Login(m_oSetupData)

            ' Load login information
            ' 
            If Not _newSetup Then m_oLogin.LoadLoginInformation()

            ' Load the Login dialog box
            Dim confirm As DialogResult
            Me.m_oLoginForm = New LoginForm(m_oLogin, Me, False)

            Using m_oLoginForm

                confirm = Me.m_oLoginForm.ShowDialog()

                ' Cancelling the login is not an error; Abort is reported as an error.
                If confirm = DialogResult.Cancel Then ShowForm = KfxReturnValue.kfxRV_OK Else If confirm = DialogResult.Abort Then ShowForm = KfxReturnValue.kfxRV_ERROR


                ' Return if the Login form was cancelled or aborted.
                If confirm = DialogResult.Cancel Or confirm = DialogResult.Abort Then
                    If Me._indexDeleteDirty Then
                        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "ActionEvent_Dirty", "True")
                        m_oSetupData.Apply()
                    End If
                    Return ShowForm
                End If

                If confirm = DialogResult.OK Then
                    ' We have a successful connection to the repository. Store the connector interfaces.
                    Me.m_oConnector = Me.m_oLogin.Connector
                    Dim folderIndex As Integer = GetFolderConfiguration()
                    ' Only a positive folder configuration number is passed to the connector; zero
                    ' or less leaves it unchanged.
                    If (folderIndex > 0) Then
                        Me.m_oConnector.SetGetFolderConditional(folderIndex)
                    End If
                    ShowForm = KfxReturnValue.kfxRV_OK
                End If

                ' This runs for any login result other than Cancel or Abort. Clearing the custom
                ' properties also removes the ActionEvent_Dirty marker read below.
                If Me.BreakLinks = True Then
                    m_oSetupData.Links.RemoveAll()
                    m_oSetupData.CustomProperties.RemoveAll()
                End If
            End Using

            ' destroy the Login form
            Me.m_oLoginForm = Nothing


            'Fix to make sure the form is dirty to save the login information
            Dim strIndexDeleteDirty As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "ActionEvent_Dirty")
            ' ActionEvent_Dirty is written by OnFieldDelete and by cancelling with pending
            ' deletions; seeing it makes the setup dirty so those changes get saved.
            If Not Me._indexDeleteDirty AndAlso strIndexDeleteDirty = "True" Then
                Me._indexDeleteDirty = True
            End If
            If Me._indexDeleteDirty Then
                Me._dirty = True
            End If

            ' Load the Setup dialogbox
            Me.m_oSetupForm = New SetupForm(Me)
            Using m_oSetupForm

                ' The wait form exists before the setup dialog is shown, so the dialog can reach
                ' it through the WaitForm property.
                Me._waitForm = New WaitForm
                Me._waitForm.LoadSettings()

                confirm = Me.m_oSetupForm.ShowDialog()

                If confirm = DialogResult.Abort Then ' cancelled out of setup
                    ShowForm = KfxReturnValue.kfxRV_ERROR
                ElseIf confirm = DialogResult.Cancel Then
                    ' Cancelling must not lose a pending deletion marker, so it is written back
                    ' and applied before returning.
                    If Me._indexDeleteDirty Then
                        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "ActionEvent_Dirty", "True")
                        m_oSetupData.Apply()
                    End If
                    ShowForm = KfxReturnValue.kfxRV_OK
                Else 'confirm = DialogResult.OK 
                    ShowForm = KfxReturnValue.kfxRV_OK
                End If
            End Using

            ' destroy the main setup form
            Me.m_oSetupForm = Nothing
        Finally
            ' Runs on success and on exceptions, including the ArgumentException for missing setup
            ' data, which still reaches the caller.
            Me.m_oLoginForm = Nothing
            Me.m_oSetupForm = Nothing
            bShowUI = False
        End Try

    End Function

    Private Function GetFolderConfiguration() As Integer
        Dim objConfigFactory As SetupConfigFactory = New SetupConfigFactory
        Return objConfigFactory.GetFolderConfigrationNumber

    End Function

    ''' <summary>
    ''' Needs the Login created by ShowForm; before that m_oLogin is Nothing.
    ''' </summary>
    Public Sub SaveLoginConfiguration()
        Me.m_oLogin.SaveLoginInformation()
    End Sub

    Public Sub OnReleaseSetupStart()
        bShowUI = False
    End Sub

    Public Sub OnReleaseSetupEnd()

        If bShowUI Then

        End If
    End Sub

    Public Sub OnBatchClassRename(ByVal strOldName As String, ByVal strNewName As String)

    End Sub

    '*****************************************************************
    'OnFieldDelete
    ' Invoked when a field is about to be deleted.
    '*****************************************************************
    Public Sub OnFieldDelete(ByVal fieldName As String, ByVal fieldType As KfxLinkSourceType)

        Dim strDelField As String
        If fieldType = KfxLinkSourceType.KfxLST_IndexField Then
            ' Index fields are tokenized as "{@Name}" and batch fields as "{$Name}", so a field
            ' "Amount" becomes "{@Amount}". Contains also matches sources that embed the token in
            ' longer text.
            strDelField = "{@" & fieldName & "}"
        Else
            strDelField = "{$" & fieldName & "}"
        End If

        Dim i As Short
        Dim bUpdated As Boolean = False

        bUpdated = False

        Dim strDestField As String
        Dim toRemove As New List(Of String)
        ' Links is indexed from 1 to Count.
        For i = 1 To SetupData.Links.Count
            If SetupData.Links(i).Source.Contains(strDelField) Then
                strDestField = SetupData.Links(i).Destination
                ' Each link sourced from the deleted field is handled by destination prefix.
                ' Storage object name links keep their row but get a placeholder source; other
                ' storage object and document links are collected for clearing. Links with an
                ' unlisted prefix are left unchanged but still count as updated.
                If strDestField.StartsWith("SO:_") Then
                    If strDestField.Equals("SO:_0::object_name") Then
                        'Check if the link is for Storage Object Name
                        'In this case also need to reset the Storage Object Key custom property
                        CustomPropsUtil.DeleteCustomProperty(m_oSetupData.CustomProperties, "Storage Object Name")
                        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Storage Object Name", "<<Define Folder>>")
                        CustomPropsUtil.DeleteCustomProperty(m_oSetupData.CustomProperties, "Storage Object Key")
                        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Storage Object Key", "XXX")
                    Else
                        If strDestField.EndsWith("::object_name") Then
                            'Update the source field with a nonexistent value so that user can update it as reqd.
                            SetupData.Links(i).Source = "<<Define Sub Folder>>"
                            SetupData.Links(i).SourceType = KfxLinkSourceType.KfxLST_Other
                        Else
                            toRemove.Add(strDestField)
                        End If
                    End If
                ElseIf strDestField.StartsWith("Document Links") Then
                    If strDestField.EndsWith("::object_name*") Then
                        'Update the source field with a nonexistent value so that user can update it as reqd.
                        SetupData.Links(i).Source = ""
                        SetupData.Links(i).SourceType = KfxLinkSourceType.KfxLST_Other
                    Else
                        toRemove.Add(strDestField)
                    End If
                ElseIf strDestField.StartsWith("Object Type Links") Then
                    'Update the source field with a nonexistent value so that user can update it as reqd.
                    SetupData.Links(i).Source = "<<Undefined>>"
                    SetupData.Links(i).SourceType = KfxLinkSourceType.KfxLST_Other
                ElseIf strDestField.StartsWith("Permission Links") Then
                    'Update the source field with a nonexistent value so that user can update it as reqd.
                    SetupData.Links(i).Source = "<<Undefined>>"
                    SetupData.Links(i).SourceType = KfxLinkSourceType.KfxLST_Other
                ElseIf strDestField.StartsWith("Routing Links") Then
                    'Update the source field with a nonexistent value so that user can update it as reqd.
                    SetupData.Links(i).Source = "<<Undefined>>"
                    SetupData.Links(i).SourceType = KfxLinkSourceType.KfxLST_Other
                End If
                bUpdated = True
            End If
        Next

        ' When no link used the deleted field, nothing is written or applied.
        If bUpdated Then
            For Each strFieldToRemove As String In toRemove
                ' Destinations are matched with Contains, so every link whose destination includes
                ' a collected string is blanked, whether or not its source used the deleted field.
                For i = 1 To SetupData.Links.Count
                    If SetupData.Links(i).Destination.Contains(strFieldToRemove) Then
                        'Update the source field with a non existent value so that user can update it as reqd.
                        SetupData.Links(i).Source = ""
                        SetupData.Links(i).SourceType = KfxLinkSourceType.KfxLST_Other
                    End If
                Next
            Next
            ' The marker is kept in the stored setup so the next ShowForm marks it dirty and it
            ' gets saved again.
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "ActionEvent_Dirty", "True")
            SetupData.Apply()
            bShowUI = True
        End If


    End Sub

    Public Sub OnFieldRename(ByVal strOldName As String, ByVal strNewName As String, ByVal fieldType As KfxLinkSourceType)

        Dim strOldFieldName As String
        Dim strNewFieldName As String

        If fieldType = KfxLinkSourceType.KfxLST_IndexField Then
            strOldFieldName = "{@" & strOldName & "}"
            strNewFieldName = "{@" & strNewName & "}"
        Else
            strOldFieldName = "{$" & strOldName & "}"
            strNewFieldName = "{$" & strNewName & "}"
        End If

        Dim i As Short
        Dim bFixed As Boolean = False

        bFixed = False

        For i = 1 To SetupData.Links.Count
            ' if the link has the field's type or is of the other type and contains the old field name, replace it with the new name
            If SetupData.Links(i).SourceType = fieldType Or SetupData.Links(i).SourceType = KfxLinkSourceType.KfxLST_Other Then
                If SetupData.Links(i).Source.Contains(strOldFieldName) Then
                    SetupData.Links(i).Source = SetupData.Links(i).Source.Replace(strOldFieldName, strNewFieldName)
                    bFixed = True
                End If
            End If
        Next

        ' Unlike a delete, a rename is applied without writing the dirty marker or asking for the
        ' UI.
        If bFixed Then SetupData.Apply()

    End Sub

    Public Sub OnBatchFieldInsert(ByVal strBatchField As String)
        bShowUI = True
    End Sub


    Public Sub OnDocClassRename(ByVal strOldName As String, ByVal strNewName As String)
        Return
    End Sub


    Public Sub OnImport()

    End Sub


    Public Sub OnIndexFieldInsert(ByVal strIndexField As String)
        bShowUI = True
    End Sub


    Public Sub OnReleaseSetupDelete()
    End Sub


    Public Sub OnUndefinedAction()
    End Sub

    Public Sub OnPublishCheck()
        Return
    End Sub
End Class
