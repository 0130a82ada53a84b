Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib

''' <summary>
''' Handles the setup host's action events: keeps the links in line with deleted and renamed index
''' and batch fields, and opens the setup form at the end of a sequence that needs it.
''' </summary>
Public Class ActionEventHandler

    Private _setupData As IReleaseSetupDataNet
    Private _indexDeleteDirty As Boolean
    Private _showUI As Boolean

    ''' <summary>True once a deleted field was linked; the setup then has to be saved again.</summary>
    Public ReadOnly Property IndexDeleteDirty() As Boolean
        Get
            Return _indexDeleteDirty
        End Get
    End Property

    Public Function ActionEvent(ByVal setupData As IReleaseSetupDataNet, ByRef actionID As KfxActionValue, ByRef data1 As String, ByRef data2 As String) As KfxReturnValue
        Dim result As KfxReturnValue = KfxReturnValue.KFX_REL_SUCCESS
        If setupData Is Nothing Then
            Throw New ArgumentNullException("setupData")
        End If
        _setupData = setupData
        Logger.InitReleaseSetupData(_setupData, My.Resources.ReleaseScriptName)

        Select Case actionID
            Case KfxActionValue.KFX_REL_START
                _showUI = False
                _indexDeleteDirty = False

            Case KfxActionValue.KFX_REL_INDEXFIELD_DELETE
                OnFieldDelete("{@" & data1 & "}")

            Case KfxActionValue.KFX_REL_BATCHFIELD_DELETE
                OnFieldDelete("{$" & data1 & "}")

            Case KfxActionValue.KFX_REL_INDEXFIELD_RENAME
                OnFieldRename("{@" & data1 & "}", "{@" & data2 & "}")

            Case KfxActionValue.KFX_REL_BATCHFIELD_RENAME
                OnFieldRename("{$" & data1 & "}", "{$" & data2 & "}")

            Case KfxActionValue.KFX_REL_INDEXFIELD_INSERT, KfxActionValue.KFX_REL_BATCHFIELD_INSERT
                ' A new field has no link yet; the form lets the user map it.
                _showUI = True

            Case KfxActionValue.KFX_REL_UPGRADE
                Logger.Log(My.Resources.UpgradeNotSupported, 0, False, Logger.TraceLevel.Warning)
                result = KfxReturnValue.KFX_REL_UNSUPPORTED

            Case KfxActionValue.KFX_REL_END
                _setupData.Apply()
                If _showUI Then
                    _showUI = False
                    result = New Setup().ShowForm(_setupData, Me)
                End If

            Case Else
                ' Other events need nothing from this script.
        End Select

        Return result
    End Function

    ''' <summary>
    ''' Drops the deleted field's reference from every link source that holds it.
    ''' </summary>
    Private Sub OnFieldDelete(ByVal reference As String)
        For Each link As ILink In _setupData.Links
            If link.Source IsNot Nothing AndAlso link.Source.Contains(reference) Then
                link.Source = link.Source.Replace(reference, String.Empty)
                _indexDeleteDirty = True
                _showUI = True
            End If
        Next
    End Sub

    Private Sub OnFieldRename(ByVal oldReference As String, ByVal newReference As String)
        For Each link As ILink In _setupData.Links
            If link.Source IsNot Nothing AndAlso link.Source.Contains(oldReference) Then
                link.Source = link.Source.Replace(oldReference, newReference)
            End If
        Next
    End Sub

End Class
