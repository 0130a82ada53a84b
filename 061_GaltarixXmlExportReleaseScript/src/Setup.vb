#Region " Imports "

Imports Galtarix.ReleaseLib
Imports Galtarix.Xml.Export.ConnectorInterface
Imports System.Windows.Forms
Imports System.Xml
Imports System.Text.RegularExpressions
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.TAPCommon.TAPControls
#End Region

''' <summary>
''' Setup Form class for export connector
''' </summary>
Public Class Setup

#Region "Members"

    Private m_oSetupForm As SetupForm
    Private m_oWaitForm As WaitForm
    Private m_oBackendForm As BackendSetupForm
    Private m_oSetupData As IReleaseSetupDataNet
    Private m_oDefaultStorageSetup As TabDefaultStorage
    Private m_oStorageSetup As TabXmlStorage
    Private m_oDocumentSetup As TabDocument
    Private m_oImageSetup As TabImage
    Private m_oGeneralSetup As TabGeneral
    Private m_oOwnerForm As IWin32Window
    Private m_oConnector As IConnector
    Private m_bIndexDeleteDirty As Boolean
    Private m_bIsNewSetup As Boolean
    Private m_bIsDirty As Boolean = False
    Private m_strKecId As String = String.Empty

    Friend OwnerApplication As GaltarixApplication

    Public ReadOnly Property SetupID() As String
        Get
            Return m_strKecId
        End Get
    End Property

    Public ReadOnly Property DefaultStorageSetup() As TabDefaultStorage
        Get
            Return m_oDefaultStorageSetup
        End Get
    End Property

    Public ReadOnly Property StorageSetup() As TabXmlStorage
        Get
            Return m_oStorageSetup
        End Get
    End Property

    Public ReadOnly Property DocumentSetup() As TabDocument
        Get
            Return m_oDocumentSetup
        End Get
    End Property

    Public ReadOnly Property ImageSetup() As TabImage
        Get
            Return m_oImageSetup

        End Get
    End Property

#End Region


#Region "Public Methods"

    ''' <summary>
    ''' Show the Setup Form with required source classes
    ''' </summary>
    ''' <param name="oSetupData">Data exposed by the Release Script</param>
    ''' <param name="oActionEventHandler">Action handler information</param>
    ''' <returns>KfxReturnValue.KFX_REL_SUCCESS or KfxReturnValue.KFX_REL_ERROR</returns>
    Public Function ShowForm(ByVal oSetupData As ReleaseSetupDataAdapter, Optional ByVal oActionEventHandler As ActionEventHandler = Nothing) As KfxReturnValue

        Dim lReturn As KfxReturnValue = KfxReturnValue.KFX_REL_SUCCESS
        Dim IsDirty As Boolean = False

        If (oActionEventHandler Is Nothing) Then
            m_bIndexDeleteDirty = False
        Else
            m_bIndexDeleteDirty = oActionEventHandler.IndexDeleteDirty
        End If

        Try

            ' Validate input parameters
            If (oSetupData Is Nothing) Then
                Throw New ArgumentException("Null ReleaseSetupData in Setup.ShowForm", "oSetupData")
            End If

            m_oSetupData = oSetupData

            'Init debug logging
            Logger.InitReleaseSetupData(m_oSetupData, My.Resources.ConnectorName)

            ' ToList fixes the document links up front, so OnFieldModified can remove and
            ' re-add entries in m_oSetupData.Links while this loop runs. Only links whose
            ' destination deserializes to a DocumentAttributeDestination are kept, taken in
            ' their Order.
            Dim documentLinks As List(Of ILink) = m_oSetupData.Links.Select(Function(l) New With {.l = l, .o = DestinationSerializer.Deserialize(l.Destination)}) _
                .Where(Function(d) TypeOf d.o Is DocumentAttributeDestination) _
                .Select(Function(d) New With {.d = DirectCast(d.o, DocumentAttributeDestination), .l = d.l}) _
                .OrderBy(Function(d) d.d.Order) _
                .Select(Function(d) d.l) _
                .ToList()

            For index As Integer = 0 To documentLinks.Count - 1

                Dim d As ILink = documentLinks(index)
                Dim dd = DirectCast(DestinationSerializer.Deserialize(d.Destination), DocumentAttributeDestination)
                Dim dsNameTemp As String
                dsNameTemp = d.Source
                ' Positions are 1-based, so the third link in Order gets destination 3, 3.
                Dim li As Integer = index + 1

                'Create new destination
                Dim dest As New TapLinkDestination(li, li)
                dest.Required = dd.Required

                'Create new source
                Dim src As New Galtarix.TAPCommon.TAPControls.Source() With {.SourceName = dsNameTemp, .SourceType = d.SourceType}
                src.ContainerName = dd.ContainerName
                src.ContainerType = dd.ContainerType

                'remove dependencies if fields are either deleted or changed
                If IsValidSource(src.Text) = False Then
                    OnFieldModified(src.SourceName, src.SourceType)
                End If

            Next

            ' This is read after the loop because OnFieldModified sets m_bIndexDeleteDirty
            ' whenever it removes a link.
            If m_bIndexDeleteDirty Then
                IsDirty = True
            End If

            ' Setup internal members
            m_bIsNewSetup = Not m_oSetupData.[New] = 0

            'initialize setup form
            m_oSetupForm = New SetupForm(oSetupData.IReleaseSetupData, Me)
            m_oBackendForm = BackendSetupForm.GetInstance(m_oSetupForm, oSetupData)
            ' The tabs receive the backend form, so they can only be built after GetInstance.
            ' Each tab shares the same connector and setup data.
            ConstructSetupClasses(New Connector(m_oSetupData.RowSeparator, New RetryConfig, False), oSetupData, m_oBackendForm)


            ' This must be set before LoadSetupData, because LoadSavedData starts its
            ' apply-button flag from IsDirty.
            Me.IsDirty = IsDirty

            Using m_oSetupForm

                ' instanciate and show the wait form
                m_oWaitForm = New WaitForm()
                m_oWaitForm.LoadSettings()

                ' load setup data from setup object
                If (Me.LoadSetupData() = True) Then
                    m_oWaitForm.Close()
                    Select Case m_oSetupForm.ShowDialog(m_oOwnerForm)
                        Case DialogResult.OK
                            lReturn = KfxReturnValue.KFX_REL_SUCCESS
                        Case DialogResult.Cancel
                            ' On Cancel the link removals made above are still applied, so
                            ' links to deleted fields don't survive a cancelled dialog.
                            If m_bIndexDeleteDirty Then
                                m_oSetupData.Apply()
                            End If
                            lReturn = KfxReturnValue.KFX_REL_SUCCESS
                        ' Any other dialog result leaves the success value set at the start.
                        Case DialogResult.Abort
                            lReturn = KfxReturnValue.KFX_REL_ERROR
                    End Select
                Else
                    lReturn = KfxReturnValue.KFX_REL_ERROR
                End If

            End Using

        Finally
            ' The backend form instance is cleared on every exit, including exceptions, so the
            ' next ShowForm call builds a fresh one.
            BackendSetupForm.ClearInstance()


            If Not m_oWaitForm Is Nothing Then
                m_oWaitForm.Close()
                m_oWaitForm = Nothing
            End If

        End Try

        Return lReturn

    End Function


    Private Function LoadSetupData() As Boolean

        If m_bIsNewSetup Then

            ' A new setup always gets a fresh id, and each tab starts from Init instead of
            ' saved data.
            m_strKecId = UIUtil.GenerateUniqueId()

            Me.m_oDefaultStorageSetup.Init()
            Me.m_oStorageSetup.Init()
            Me.m_oDocumentSetup.Init()
            Me.m_oImageSetup.Init()
            Me.m_oGeneralSetup.Init()
            ' The name box starts from the name the host gave the new setup.
            Me.m_oBackendForm.LoadOveral()

            Return True

        Else

            Return LoadSavedData()

        End If

    End Function

    ''' <summary>
    ''' Private function to load setup data from the setup object
    ''' </summary>
    ''' <returns>True if successful to get the XML setup data, false otherwise.</returns>
    Private Function LoadSavedData() As Boolean

        Try

            Dim DirtyFlag As Boolean = IsDirty

            ' Get the setup ID
            m_strKecId = CustomPropsUtil.ReadCustomProperty(Me.m_oSetupData.CustomProperties, "Export Connector Id")
            ' A saved setup without a stored id gets a new one, which is written back on the
            ' next save.
            If String.IsNullOrEmpty(m_strKecId) Then
                m_strKecId = UIUtil.GenerateUniqueId()
            End If


            Me.m_oDefaultStorageSetup.LoadData()
            Me.m_oStorageSetup.LoadData()

            Me.m_oDocumentSetup.LoadData()
            ' The document tab can report changes while loading, for example after links were
            ' cleaned up, and that enables Apply even when nothing was edited.
            If m_oDocumentSetup.IsChanged = True Then
                DirtyFlag = True
            End If

            Me.m_oImageSetup.LoadData()
            Me.m_oGeneralSetup.LoadData()
            Me.m_oBackendForm.LoadOveral()

            ' enable/disable the apply button.
            If DirtyFlag = True Then
                Me.m_oSetupForm.EnableAppyButton()
            Else
                Me.m_oSetupForm.DisableAppyButton()
            End If

            Return True

        Catch ex As Exception

            ' Any load failure is reported here. ShowForm then skips the dialog and returns an error.
            MessageBox.Show(ex.Message, My.Resources.ConnectorName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False


        End Try

    End Function

    ''' <summary>
    ''' ' Public method to perform required input validation on every screen of the form
    ''' </summary>
    ''' <returns>True if successfull, false otherwise.</returns>
    Public Function SaveSetupData() As Boolean

        ' verify the input data on the Setup Form, if not valid abort immediatelly
        If (Me.VerifySetupData() = False) Then
            Return False
        End If

        ' The unused-field checks run only when something changed. Index fields are checked
        ' before batch fields, and the first failure stops the save.
        If (IsDirty AndAlso Not m_oBackendForm.CheckForUnusedIndexFields()) Then
            Return False
        ElseIf (IsDirty AndAlso Not m_oBackendForm.CheckForUnusedBatchFields()) Then
            Return False
        End If

        ' Verification runs before this clearing, so a rejected save leaves the stored
        ' properties and links untouched. Each tab's Save then writes back its whole share.
        m_oSetupData.CustomProperties.RemoveAll()
        m_oSetupData.Links.RemoveAll()

        Me.m_oDefaultStorageSetup.Save()
        Me.m_oStorageSetup.Save()
        Me.m_oDocumentSetup.Save()
        Me.m_oImageSetup.Save()
        Me.m_oGeneralSetup.Save()

        ' Save the setup ID
        m_oSetupData.CustomProperties.Add("Export Connector Id", m_strKecId)
        m_oSetupData.CustomProperties.Add("CURRENT_SCRIPT__VERSION", "8.1")
        m_oSetupData.CustomProperties.Add("USER_UPGRADED", "False")

        ' Save overall
        m_oBackendForm.SaveOveral()
        ' Nothing is persisted until Apply, so an exception earlier in the save leaves the
        ' stored setup unchanged.
        m_oSetupData.Apply()

        Me.IsDirty = False

        Return True

    End Function

#End Region

#Region " Properties "

    ''' <summary>
    ''' Gets or sets whether there are changes in the setup
    ''' </summary>
    Public Property IsDirty() As Boolean
        Get
            Return m_bIsDirty
        End Get
        Set(bDirty As Boolean)
            m_bIsDirty = bDirty
        End Set
    End Property


    ''' <summary>
    ''' Gets or sets whether there are deleted index field (which are used in dependencies or links) in the setup
    ''' </summary>
    Public Property IsIndexDeleteDirty() As Boolean
        Get
            Return m_bIndexDeleteDirty
        End Get
        Set(bDirty As Boolean)
            m_bIndexDeleteDirty = bDirty
        End Set
    End Property

#End Region

#Region "Helper Methods"

    ''' <summary>
    ''' Private function to perform required input validation on every screen of the form
    ''' </summary>
    ''' <returns>True if successfull, false otherwise.</returns>
    Friend Function VerifySetupData() As Boolean

        Try

            ' The tabs are verified in this order, and the first exception stops the rest.
            ' Each handled exception moves focus to the tab and control it concerns, and any
            ' other exception type propagates to the caller.
            Me.m_oDefaultStorageSetup.VerifyData()
            Me.m_oStorageSetup.VerifyData()
            Me.m_oDocumentSetup.VerifyData()
            Me.m_oImageSetup.VerifyData()
            Me.m_oGeneralSetup.VerifyData()

        Catch excExportException As CustomExtensionException
            ' if error while saving data, make the form visible
            m_oBackendForm.SetControlFocus(m_oSetupForm.tabStorageSetting, m_oSetupForm.txtCustomExtension)
            Return False
        Catch excExportException As EmptyXSLTDataException
            ' if error while saving data, make the form visible
            m_oBackendForm.SetControlFocus(m_oSetupForm.tabStorageSetting, m_oSetupForm.ckbAllowXslt)
            Return False
        Catch excExportException As ReleaseWorkingFolderInvalidException
            ' if error while saving data, make the form visible
            m_oBackendForm.SetControlFocus(m_oSetupForm.tabGeneralSettings, m_oSetupForm.txtWorkingFolder)
            Return False
        Catch excExportException As EmptyRowValueException
            ' if error while saving data, make the form visible
            MessageBox.Show(excExportException.Message, My.Resources.ConnectorName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' DestinationId selects the row in the document attribute list that has the empty
            ' value.
            m_oBackendForm.SetControlFocus(m_oSetupForm.tabDocumentSettings, m_oSetupForm.lksDocumentAttribute, excExportException.DestinationId)
            Return False
        Catch excExportException As DefaultFolderExceedLengthException
            ' if error while saving data, make the form visible
            MessageBox.Show(excExportException.Message, My.Resources.ConnectorName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_oBackendForm.SetControlFocus(m_oSetupForm.tabDefaultStorageSettings, m_oSetupForm.btnCustom)
            Return False
        Catch excExportException As ImageFolderExceedLengthException
            ' if error while saving data, make the form visible
            MessageBox.Show(excExportException.Message, My.Resources.ConnectorName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_oBackendForm.SetControlFocus(m_oSetupForm.tabImageSettings, m_oSetupForm.btnCustomBrowseImage)
            Return False
        Catch excExportException As OcrFolderExceedLengthException
            ' if error while saving data, make the form visible
            MessageBox.Show(excExportException.Message, My.Resources.ConnectorName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_oBackendForm.SetControlFocus(m_oSetupForm.tabImageSettings, m_oSetupForm.btnCustomBrowseOCR)
            Return False
        Catch excExportException As XmlFolderExceedLengthException
            ' if error while saving data, make the form visible
            MessageBox.Show(excExportException.Message, My.Resources.ConnectorName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_oBackendForm.SetControlFocus(m_oSetupForm.tabStorageSetting, m_oSetupForm.btnCustomBrowseXML)
            Return False
        Catch excExportException As SchemaFolderExceedLengthException
            ' if error while saving data, make the form visible
            MessageBox.Show(excExportException.Message, My.Resources.ConnectorName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_oBackendForm.SetControlFocus(m_oSetupForm.tabStorageSetting, m_oSetupForm.btnCustomBrowseSchema)
            Return False
        Catch excExportException As InvalidCustomFileException
            ' if error while saving data, make the form visible
            MessageBox.Show(excExportException.Message, My.Resources.ConnectorName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_oBackendForm.SetControlFocus(m_oSetupForm.tabDefaultStorageSettings, m_oSetupForm.kvbCustomFileName)
            Return False
        Catch excExportException As InvalidSingleXmlFileException
            ' if error while saving data, make the form visible
            MessageBox.Show(excExportException.Message, My.Resources.ConnectorName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_oBackendForm.SetControlFocus(m_oSetupForm.tabStorageSetting, m_oSetupForm.kvbSingleXmlFileName)
            Return False

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Private method to contruct all classes which handle defined setup parameter
    ''' </summary>
    ''' <param name="connector"></param>
    ''' <param name="releaseSetupDataNet"></param>
    ''' <param name="backendForm"></param>
    ''' <remarks></remarks>
    Private Sub ConstructSetupClasses(connector As IConnector, releaseSetupDataNet As ReleaseSetupDataAdapter, backendForm As BackendSetupForm)

        'set connector
        m_oConnector = connector

        ' default Storage Setup
        m_oDefaultStorageSetup = New TabDefaultStorage(connector, releaseSetupDataNet)

        ' Xml storage setup object
        m_oStorageSetup = New TabXmlStorage(connector, releaseSetupDataNet)

        ' Document Setup object
        m_oDocumentSetup = New TabDocument(connector, releaseSetupDataNet)

        ' Image Setup object
        m_oImageSetup = New TabImage(connector, releaseSetupDataNet)

        'general setup
        m_oGeneralSetup = New TabGeneral(connector, releaseSetupDataNet)

    End Sub


    Public Sub New()

        ' Owner windows are tried in order: Admin, then GaltarixExpress, then
        ' Agility.Server.ExportConnector. OwnerApplication records which one was found.
        m_oOwnerForm = UIUtil.GetOwnerForm("Admin")
        Me.OwnerApplication = GaltarixApplication.GaltarixCapture
        If (m_oOwnerForm Is Nothing) Then
            Me.OwnerApplication = GaltarixApplication.GaltarixExpress
            m_oOwnerForm = UIUtil.GetOwnerForm("GaltarixExpress")
            If (m_oOwnerForm Is Nothing) Then
                Me.OwnerApplication = GaltarixApplication.GaltarixTotalAgility
                m_oOwnerForm = UIUtil.GetOwnerForm("Agility.Server.ExportConnector")
                ' If no owner window is found, Capture is assumed and the dialog opens with no
                ' owner.
                If (m_oOwnerForm Is Nothing) Then
                    Me.OwnerApplication = GaltarixApplication.GaltarixCapture
                End If
            End If
        End If

    End Sub

#End Region

    Private Sub OnFieldModified(fieldName As String, fieldType As KfxLinkSourceType)

        Dim links As IEnumerable(Of ILink)

        ' Links that take the field directly as their source are dropped outright.
        links = m_oSetupData.Links.Where(Function(l) l.SourceType = fieldType AndAlso l.Source = fieldName).Select(Function(l) l).ToList()

        If links.Count() > 0 Then

            Me.m_bIndexDeleteDirty = True

            For Each link As ILink In links
                ' Remove the source link, set the flag (This link is deleted/renamed in currect Tab, but it can't be removed because the info needs to be used in other tabs)
                Me.m_oSetupData.Links.Remove(link.Destination)
            Next

        End If

        ' Get the links that has the given source and destination with the given file name
        If fieldType = KfxLinkSourceType.KFX_REL_BATCHFIELD Then
            fieldName = "{$" + fieldName + "}"
        ElseIf fieldType = KfxLinkSourceType.KFX_REL_INDEXFIELD Then
            fieldName = "{@" + fieldName + "}"
        End If

        ' Text-constant links embed fields as {$name} or {@name}, so a deleted or renamed
        ' field is also stripped from every constant that mentions it in its source or its
        ' destination. For other source types the raw field name is searched.
        links = m_oSetupData.Links.Where(Function(l) l.SourceType = KfxLinkSourceType.KFX_REL_TEXTCONSTANT AndAlso (l.Source.Contains(fieldName) Or l.Destination.Contains(fieldName))).Select(Function(l) l).ToList()

        If links.Count() > 0 Then

            m_bIndexDeleteDirty = True

            For Each link As ILink In links
                ' Remove the source link from the collection
                Me.m_oSetupData.Links.Remove(link.Destination)
                ' Each "\\" pair is parked as "||" before the token is cut, so a single
                ' backslash on each side of the token collapses to one and existing doubles
                ' come back unchanged. For example, C:\{$Batch}\out becomes C:\\out after the
                ' cut and then C:\out.
                Dim source As String = link.Source.Replace("\\", "||").Replace(fieldName, String.Empty).Replace("\\", "\").Replace("||", "\\").Trim()
                Dim destination As String = link.Destination.Replace("\\", "||").Replace(fieldName, String.Empty).Replace("\\", "\").Replace("||", "\\").Trim()

                ' A text constant whose destination holds nothing but the removed token is
                ' dropped rather than re-added with an empty destination.
                If Not [String].IsNullOrEmpty(destination) Then
                    ' Add the new link to the collection
                    Me.m_oSetupData.Links.Add(source, KfxLinkSourceType.KFX_REL_TEXTCONSTANT, destination)
                End If
            Next
        End If

    End Sub

    Public Function IsValidSource(ByVal linkSource As String) As Boolean

        'identify dependency for Index field by regular expression
        If String.IsNullOrEmpty(linkSource) = True Then
            Return True
        End If

        ' The lazy match stops at the first closing brace, so "{@A}{@B}" yields two tokens.
        ' Each token must equal "{@name}" for some index field, compared without regard to
        ' case.
        Dim indexFieldRegExp As MatchCollection = Regex.Matches(linkSource, "\{\@(.*?)\}")
        For Each item As Match In indexFieldRegExp
            Dim indexFields() As String = m_oSetupData.IndexFields.Select(Function(x) x.Name).ToArray()
            ' The format "{{@{0}}}" renders field Amount as "{@Amount}". A single unmatched
            ' token makes the whole source invalid.
            If item.Success AndAlso indexFields.All(Function(x) (String.Compare([String].Format("{{@{0}}}", x), item.Value, True) <> 0)) Then
                Return False
            End If
        Next

        'identify dependency for batch field by regular expression
        Dim batchFieldRegExp As MatchCollection = Regex.Matches(linkSource, "\{\$(.*?)\}")
        For Each item As Match In batchFieldRegExp
            Dim batchFields() As String = m_oSetupData.IBatchFieldsNet.Select(Function(x) x.Name).ToArray()
            If item.Success AndAlso batchFields.All(Function(x) (String.Compare([String].Format("{{${0}}}", x), item.Value, True) <> 0)) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' The values start at 1.
    ''' </summary>
    Public Enum GaltarixApplication
        GaltarixCapture = 1
        GaltarixExpress = 2
        GaltarixTotalAgility = 3
    End Enum

End Class
