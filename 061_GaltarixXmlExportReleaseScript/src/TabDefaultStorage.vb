' Settings tab for the default storage folder, file naming, duplicate handling and UNC retry
' options, kept in setup links and custom properties. LoadData fills the controls, Save writes
' them back, and VerifyData rejects oversized folder settings and empty or invalid custom file
' names. Save and VerifyData both read a StorageFolderItem from the folder control's Tag, so that
' Tag must be set before they run.
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPControls
Imports System.Linq
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.Xml.Export.ConnectorInterface
Imports Galtarix.Xml.Export.Utility

Public Class TabDefaultStorage
    Inherits TabBase

    Private _staticStorageFolder As String
    Private _defaultStorageFolder As String
    Private _useLeadingZeroInDecimalFile As Boolean
    Private _enableUNCRetry As Boolean
    Private _numberOfRetry As Integer
    Private _waitTime As Integer

    Public Sub New(ByVal connector As IConnector, ByVal setupData As IReleaseSetupDataNet)
        MyBase.New(connector, setupData)
        ' The custom file name context menu is loaded once, when the tab is built.
        Backend.LoadCustomFileNameContextMenu()
    End Sub

    Public Overrides Sub Init()
        Backend.SetDefaultStorageFolder()
    End Sub

    Public Overrides Sub LoadData()
        ' Keeps links whose destination deserializes to a DefaultStorageDestination; only the
        ' first match is used, and without one the folder control is left unchanged.
        Dim query = From l In m_oSetupData.Links _
                    Let destination = DestinationSerializer.Deserialize(l.Destination) _
                    Where TypeOf (destination) Is DefaultStorageDestination _
                     Select New SourceStorageDestination(l.Source, CType(destination, StorageDestination))
        Dim firstOrDefault = query.FirstOrDefault()
        If firstOrDefault IsNot Nothing Then
            Dim oDestination As SourceStorageDestination = firstOrDefault
            ' With an empty link source the stored destination path fills the control; otherwise
            ' the source text does. Either is paired with the stored static path.
            If String.IsNullOrEmpty(oDestination.Source) Then
                Backend.DefaultStorageFolder.Text = oDestination.Destination.Path
                Backend.DefaultStorageFolder.Tag = New StorageFolderItem(oDestination.Destination.Path, oDestination.Destination.StaticPath, "\")
            Else
                Backend.DefaultStorageFolder.Text = oDestination.Source
                Backend.DefaultStorageFolder.Tag = New StorageFolderItem(oDestination.Source, oDestination.Destination.StaticPath, "\")
            End If
        End If

        ' The ElseIf chain gives Standard precedence over Decimal over Custom, so at most one
        ' option is checked here; if no property reads True, none is changed.
        If "True" = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Standard FileName") Then
            Backend.StandardFileNameOption.Checked = True
        ElseIf "True" = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Decimal FileName") Then
            Backend.DecimalFileNameOption.Checked = True
            ' Leading Zero is read only under the decimal option.
            If "True" = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Leading Zero") Then
                Backend.EnabledLeadingZero.Checked = True
            Else
                Backend.EnabledLeadingZero.Checked = False
            End If
        ElseIf "True" = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Custom FileName") Then
            Backend.CustomFileNameOption.Checked = True
            m_oBackend.CustomFileName.Source.Text = GeneralUtil.GetLinkSources2(m_oSetupData.Links, "Link_Custom_FileName")
        End If

        ' Duplicate handling uses the same precedence: Replace, then Rename, then Error.
        If "True" = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Replace if Duplicate") Then
            Backend.ReplaceDuplicateOption.Checked = True
        ElseIf "True" = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Rename if Duplicate") Then
            Backend.RenameDuplicateOption.Checked = True
        ElseIf "True" = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Error if Duplicate") Then
            Backend.ErrorDuplicateOption.Checked = True
        End If

        If "True" = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Enable UNC Handle") Then
            Backend.UNCHandleCheckBox.Checked = True
        Else
            Backend.UNCHandleCheckBox.Checked = False
        End If

        ' Read even when UNC handling is off; in that case Save writes fallback values.
        Backend.RetryNumber = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Number Retry")
        Backend.WaitTime = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Wait Time")
    End Sub

    Public Overrides Sub Save()
        ' The Tag must hold a StorageFolderItem: CType fails on another type, and Nothing fails
        ' when DynamicFolder is read.
        Dim selectedItem As StorageFolderItem = CType(Backend.DefaultStorageFolder.Tag, StorageFolderItem)
        Dim destination As DefaultStorageDestination = New DefaultStorageDestination() With {.DynamicPath = selectedItem.DynamicFolder, .StaticPath = selectedItem.StaticFolder}

        Dim serializedDestination As String = DestinationSerializer.Serialize(Of DefaultStorageDestination)(destination)
        ' The destination is stored as a serialized string on a new link whose source is its Path.
        m_oSetupData.Links.Add(destination.Path, KfxLinkSourceType.KFX_REL_INDEXFIELD, serializedDestination)

        ' Every flag is reset to False first, so after Save at most one naming flag and one
        ' duplicate flag read True, and Leading Zero is True only with the decimal option.
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Standard FileName", "False")
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Decimal FileName", "False")
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Leading Zero", "False")
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Custom FileName", "False")
        If Backend.StandardFileNameOption.Checked Then
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Standard FileName", "True")
        ElseIf Backend.DecimalFileNameOption.Checked Then
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Decimal FileName", "True")
            If Backend.EnabledLeadingZero.Checked Then
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Leading Zero", "True")
            End If
        ElseIf Backend.CustomFileNameOption.Checked Then
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Custom FileName", "True")
            GeneralUtil.SaveLinkSources(m_oSetupData.Links, m_oBackend.CustomFileLink.Source.Text, "Link_Custom_FileName")
        End If

        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Replace if Duplicate", "False")
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Rename if Duplicate", "False")
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Error if Duplicate", "False")
        If Backend.ReplaceDuplicateOption.Checked Then
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Replace if Duplicate", "True")
        ElseIf Backend.RenameDuplicateOption.Checked Then
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Rename if Duplicate", "True")
        ElseIf Backend.ErrorDuplicateOption.Checked Then
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Error if Duplicate", "True")
        End If

        ' With UNC handling off, the fixed values 10 and 1000 are written instead of the controls'
        ' values.
        If Backend.UNCHandleCheckBox.Checked Then
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Enable UNC Handle", "True")
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Number Retry", Backend.RetryNumber)
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Wait Time", Backend.WaitTime)
        Else
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Enable UNC Handle", "False")
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Number Retry", "10")
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Wait Time", "1000")
        End If
    End Sub

    Public Overrides Sub VerifyData()
        ' Builds the same destination as Save so its size can be checked before saving.
        Dim selectedItem As StorageFolderItem = CType(Backend.DefaultStorageFolder.Tag, StorageFolderItem)
        Dim destination As DefaultStorageDestination = New DefaultStorageDestination() With {
            .DynamicPath = selectedItem.DynamicFolder,
            .StaticPath = selectedItem.StaticFolder
        }
        Dim serializedDestination As String = DestinationSerializer.Serialize(Of DefaultStorageDestination)(destination)
        Dim fakePath As String = DirectoryUtil.FixLinksPath.GetFakePath(destination.Path)
        ' Fails when the serialized destination exceeds 254 characters or the fake path exceeds
        ' 210; Or evaluates both sides.
        If (serializedDestination.Length > 254 Or fakePath.Length > 210) Then
            Throw New DefaultFolderExceedLengthException(My.Resources.Resources.FolderLengthExceed)
        End If
        If (m_oBackend.CustomFileNameOption.Checked) Then
            Dim txt As String = m_oBackend.CustomFileLink.Source.Text
            ' A blank or whitespace-only custom name is rejected before the text from
            ' m_oBackend.GetText is checked by FileUtil.FileNameHasIgnoreChar.
            If (String.IsNullOrEmpty(txt.Trim())) Then
                Throw New InvalidCustomFileException(My.Resources.Resources.FileNameEmpty)
            End If
            If FileUtil.FileNameHasIgnoreChar(m_oBackend.GetText(txt)) Then
                Throw New InvalidCustomFileException(My.Resources.Resources.InvalidFileName)
            End If
        End If
    End Sub
End Class
