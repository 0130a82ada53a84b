Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.FileNet.ConnectorInterface

''' <summary>
''' Base of the setup form's tabs: each tab keeps the connector and the shared setup data, and
''' initialises, loads, verifies and saves its own part of the settings.
''' </summary>
Public MustInherit Class TabSetup

    Protected m_oConnector As IConnector
    Protected m_oSetupData As IReleaseSetupDataNet

    Public Sub New(ByVal connector As IConnector, ByVal setupData As IReleaseSetupDataNet)
        m_oConnector = connector
        m_oSetupData = setupData
    End Sub

    ''' <summary>
    ''' Set when loading had to change the saved settings, so the form opens with unsaved changes.
    ''' </summary>
    Public Property IsChanged As Boolean

    Public MustOverride Sub Init()
    Public MustOverride Sub LoadData()
    Public MustOverride Sub VerifyData()
    Public MustOverride Sub Save()
End Class
