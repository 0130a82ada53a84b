' Binds the general page of the release setup to the setup data object. The host form passes its
' controls in through the write-only properties. It then calls InitGeneralTab for a new setup or
' LoadGeneralTab for an existing one, VerifyGeneralTab before accepting, and SaveGeneralTab to
' write values back. The working folder and skip flag map to setup fields, the credential and
' WebDAV flags to named custom properties, and the locale id to a text-constant link.
Imports Galtarix.SharePoint.ConnectorInterface
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.ReleaseLib

Public Class GeneralSetup
    Private _connector As IConnector
    Private _setupData As IReleaseSetupDataNet
    Private _skipFirstPageCheckBox As CheckBox
    Private _useWebDavCheckBox As CheckBox
    Private _workingFolderTextBox As TextBox
    Private _alterCredentialsDuringExportCheckBox As CheckBox
    Private _selectRuntimeUserButton As Button
    Private _localIdBox As KCValueBox

    Public Sub New(connector As IConnector, setupData As IReleaseSetupDataNet)
        _connector = connector
        _setupData = setupData
    End Sub

    Public WriteOnly Property AlterCredentialsDuringExportCheckBoxCheckbox As CheckBox
        Set(value As CheckBox)
            _alterCredentialsDuringExportCheckBox = value
        End Set
    End Property

    Public WriteOnly Property LocalIdBox As KCValueBox
        Set(value As KCValueBox)
            _localIdBox = value
        End Set
    End Property

    Public WriteOnly Property SkipFirstPageCheckbox As CheckBox
        Set(value As CheckBox)
            _skipFirstPageCheckBox = value
        End Set
    End Property

    Public WriteOnly Property WorkingFolderTextBox As TextBox
        Set(value As TextBox)
            _workingFolderTextBox = value
        End Set
    End Property

    Public WriteOnly Property UseWebDavCheckbox As CheckBox
        Set(value As CheckBox)
            _useWebDavCheckBox = value
        End Set
    End Property

    Public WriteOnly Property SelectRuntimeUserButton As Button
        Set(value As Button)
            _selectRuntimeUserButton = value
        End Set
    End Property

    Friend Sub InitGeneralTab()
        ' A new setup starts with the default folder and the LCID of the current thread's UI
        ' culture as its locale id.
        _workingFolderTextBox.Text = GetDefaultReleaseWorkingFolder()

        _localIdBox.Value = Threading.Thread.CurrentThread.CurrentUICulture.LCID
    End Sub

    Friend Function GetDefaultReleaseWorkingFolder() As String
        ' When the common application data folder resolves to an empty string, the temp path is
        ' used; otherwise a Galtarix subfolder is appended. Nothing is created here, so
        ' VerifyGeneralTab can still reject the result.
        If Not Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) = "" Then
            Return Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Galtarix"
        Else
            Return IO.Path.GetTempPath()
        End If
    End Function

    Friend Sub SaveGeneralTab()
        _setupData.ImageFilePath = _workingFolderTextBox.Text
        ' Checked is stored as -1 and unchecked as 0; LoadGeneralTab treats any nonzero value as
        ' checked.
        _setupData.SkipFirstPage = IIf(_skipFirstPageCheckBox.Checked, -1, 0)

        CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, "Use_Alter_Credentials_During_Export", _alterCredentialsDuringExportCheckBox.Checked)

        ' The box's text becomes the link source under the same name LoadGeneralTab looks up.
        _setupData.Links.Add(_localIdBox.Value, KfxLinkSourceType.KFX_REL_TEXTCONSTANT, "Local_Id_For_Managed_Meta_Data_Lookup")

        CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, "Use_WebDAV", _useWebDavCheckBox.Checked)
    End Sub

    Friend Sub LoadGeneralTab()
        _workingFolderTextBox.Text = _setupData.ImageFilePath
        _skipFirstPageCheckBox.Checked = (_setupData.SkipFirstPage <> 0)

        Dim useAlterCredsDuringExport = CustomPropsUtil.ReadCustomProperty(_setupData.CustomProperties, "Use_Alter_Credentials_During_Export")
        ' An empty or absent property leaves the checkbox unchanged; otherwise the stored text,
        ' such as True, is converted to Boolean.
        If Not String.IsNullOrEmpty(useAlterCredsDuringExport) Then
            _alterCredentialsDuringExportCheckBox.Checked = useAlterCredsDuringExport
        End If

        If _alterCredentialsDuringExportCheckBox.Checked = False Then
            _selectRuntimeUserButton.Enabled = False
        End If

        ' Any exception from the link lookup is swallowed so the culture fallback below applies.
        Try
            Dim localLink = _setupData.Links.Item("Local_Id_For_Managed_Meta_Data_Lookup")
            _localIdBox.Value = localLink.Source

        Catch ex As Exception
            ' Do nothing
        End Try

        If String.IsNullOrEmpty(_localIdBox.Value) Then

            _localIdBox.Value = Threading.Thread.CurrentThread.CurrentUICulture.LCID.ToString
        End If

        Dim useWebDav = CustomPropsUtil.ReadCustomProperty(_setupData.CustomProperties, "Use_WebDAV")
        ' Passing the property ByRef makes VB copy the parse result back into Checked, so text
        ' other than True or False unchecks the box.
        Boolean.TryParse(useWebDav, _useWebDavCheckBox.Checked)
    End Sub

    Friend Sub VerifyGeneralTab()
        ' The empty check comes first so an unset folder gets its own message rather than the
        ' not-found one.
        If (_workingFolderTextBox.Text.Length = 0) Then
            Throw New ReleaseWorkingFolderInvalidException(My.Resources.ReleaseWorkingDirectoryRequired)
        End If

        If Not (IO.Directory.Exists(_workingFolderTextBox.Text)) Then
            Dim message As String = String.Format(My.Resources.ReleaseWorkingDirectoryNotFound, _workingFolderTextBox.Text)

            Throw New ReleaseWorkingFolderInvalidException(message)
        End If

        ' Presence is checked before numeric form; either failure surfaces as the same locale-id
        ' exception.
        Try

            _localIdBox.ValidateMissing()
            _localIdBox.ValidateNumber()
        Catch ex As RequiredAttributeMissingException
            Throw New RequiredAttributeMissingException(My.Resources.InvalidLocaleID)
        End Try

    End Sub
End Class
