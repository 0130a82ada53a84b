Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.eDocs.ConnectorInterface

''' <summary>
''' Base of the setup form's tabs: each tab keeps the shared setup data, the form and the
''' back end, and loads, verifies and saves its own part of the settings.
''' </summary>
Public MustInherit Class TabSetup

    Protected m_oSetupData As IReleaseSetupDataNet
    Protected m_oSetupForm As SetupForm
    Protected m_oConnector As IConnector = Galtarix.eDocs.Connector.Connector.GetInstance()

    Public Sub New(ByVal setupData As IReleaseSetupDataNet, ByVal setupForm As SetupForm)
        m_oSetupData = setupData
        m_oSetupForm = setupForm
    End Sub

    ''' <summary>
    ''' Set when loading had to change the saved settings, so the form opens with unsaved changes.
    ''' </summary>
    Public Property IsChanged As Boolean

    Public Overridable Sub Init()
    End Sub

    Public Overridable Function LoadData() As Boolean
        Return True
    End Function

    Public Overridable Sub VerifyData()
    End Sub

    Public Overridable Sub Save()
    End Sub

    Protected Sub ShowError(ByVal message As String)
        m_oSetupForm.ShowError(message)
    End Sub

    Protected Function ShowWarning(ByVal message As String) As DialogResult
        Return m_oSetupForm.ShowWarning(message)
    End Function

    Protected Sub SetTabFocus(ByVal tabPage As TabPageIndex)
        m_oSetupForm.SetupTabControl.SelectedIndex = tabPage
    End Sub

    ''' <summary>
    ''' A saved link source can be shown again when it is not empty and fits the link grid's
    ''' text length.
    ''' </summary>
    Protected Function IsValidSource(ByVal source As String) As Boolean
        Return Not String.IsNullOrEmpty(source) AndAlso source.Length <= m_oSetupForm.tplDocument.MaxEditTextLength
    End Function
End Class
