' Lets the user pick a SharePoint export destination in a tree that opens on the location already
' stored in the setup object. The constructor configures the tree from the setup's connector and
' its stored URL, library and folder values. When the dialog closes with OK, the closing handler
' checks that a library is chosen. It asks before switching away from a library whose setup has
' linked values, then calls ValidateLibrary to require at least one usable content type, and any
' failure cancels the close. Callers read the result through Selected.
Imports Galtarix.SharePoint.Connector
Imports Galtarix.SharePoint.Connector.UI
Imports System.Windows.Forms

Public Class SetRootDestinationForm
    Inherits SharePointTreeForm

    ''' <summary>
    ''' Held by reference from the caller; it supplies the connector and the starting location, and
    ''' its library ID is compared with the new choice on close.
    ''' </summary>
    Private ReadOnly _setup As Setup

    Public Sub New(ByRef setup As Setup)
        MyBase.New()

        _setup = setup

        Dim connectorConfig = ConnectorConfigFactory.CreateConnectorConfig()
        Dim itemLimit As Integer = connectorConfig.ItemLimit

        With Me.sharePointTreeView
            .ItemLimit = itemLimit
            .Connector = _setup.Connector

            Dim target As Uri = _setup.SiteURL
            If Not String.IsNullOrEmpty(_setup.SubsiteURL) Then
                ' The subsite path is trimmed of slashes and given one trailing slash before
                ' appending, so "/sub/a/" and "sub/a" both become "sub/a/".
                target = target.Append(_setup.SubsiteURL.Trim("/"c) & "/")
            End If

            Dim selectedLocation As New SharePointLocation
            selectedLocation.TargetUrl = target
            selectedLocation.LibraryDisplayName = _setup.LibraryDisplayName
            selectedLocation.LibraryId = _setup.LibraryID
            selectedLocation.FolderNames = _setup.FolderPath
            .Selected = selectedLocation
            .ContainerTypes = Galtarix.SharePoint.ConnectorInterface.IBackendContainer.TypeEnum.Folder Or Galtarix.SharePoint.ConnectorInterface.IBackendContainer.TypeEnum.Subsite Or Galtarix.SharePoint.ConnectorInterface.IBackendContainer.TypeEnum.Library
            .LibraryBaseTypes = Connector.BackendLibrary.LibraryBaseType.DocumentLibrary
            .IncludeHidden = False
        End With
        Me.Text = My.Resources.RootDestinationTitle
    End Sub

    Public ReadOnly Property Selected() As SharePointLocation
        Get
            Return Me.sharePointTreeView.Selected
        End Get
    End Property

    Private Sub SetRootDestinationFormFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If Me.DialogResult <> DialogResult.OK Then
            Exit Sub
        End If

        Try
            ' A selection counts as a library only if it has an ID or a display name; otherwise
            ' the close is blocked and the error is shown.
            If String.IsNullOrEmpty(Me.sharePointTreeView.Selected.LibraryId) AndAlso String.IsNullOrEmpty(Me.sharePointTreeView.Selected.LibraryDisplayName) Then
                Throw New InvalidRootDestinationException(My.Resources.InvalidRootDestination)
            End If

            ' Answering No keeps the dialog open without an error message.
            If Me.sharePointTreeView.Selected.LibraryId <> _setup.LibraryID AndAlso _setup.HasLinkedValues AndAlso MessageBox.Show(My.Resources.ClearSettings, My.Resources.ReleaseScriptName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then
                e.Cancel = True
                Exit Sub
            End If

            ValidateLibrary()
        Catch ex As InvalidRootDestinationException
            e.Cancel = True
            MessageBox.Show(ex.Message, My.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub ValidateLibrary()
        Dim contentTypes = _setup.Connector.GetDocumentContentTypes(Me.sharePointTreeView.Selected.LibraryIdUrl)
        ' Field details are loaded for each content type because the filters below read them.
        For Each contentType In contentTypes 'ensure field details loaded
            _setup.Connector.GetContentTypeFields(Me.sharePointTreeView.Selected.LibraryIdUrl, contentType)
        Next

        ' A content type with a required field that cannot be uploaded is dropped entirely. The
        ' survivors keep only visible, writable, uploadable fields, and if none survive the
        ' destination is rejected.
        contentTypes.RemoveAll(Function(ct) ct.Fields.Exists(Function(f) f.IsRequired AndAlso Not f.IsSupportedForUpload))
        For Each contentType In contentTypes
            contentType.Fields.RemoveAll(Function(f) f.IsHidden OrElse f.IsReadOnly OrElse Not f.IsSupportedForUpload)
        Next

        If contentTypes.Count = 0 Then
            Throw New InvalidRootDestinationException(My.Resources.NoValidContentTypes)
        End If
    End Sub

    Private Sub HelpButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HelpButtonClicked
        ConnectorForm.ShowHelp(Me, "c_exportrootdestinationwindow.html")
    End Sub
End Class
