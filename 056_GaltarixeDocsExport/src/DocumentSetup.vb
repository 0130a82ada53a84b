' Drives the document tab of a release setup form: it fills a combo box with the backend profile
' forms, builds one link row per attribute of the selected profile, restores saved values,
' validates them and writes them back. Init picks the form marked primary, and LoadData picks the
' one named in DOC_CURRENT_PROFILE. Both run LoadProfiles, then LoadDocumentAttributes, then
' LoadKeywords, because LoadDocumentAttributes reads the combo selection and rebuilds the profile
' helper that LoadKeywords and Save rely on. Save stores each row as a link whose destination is a
' JSON-serialized DocumentAttributeDestination, and LoadTAPLinksFields reverses this by matching
' IDs in saved order.
Imports Galtarix.eDocs.ConnectorInterface
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPControls

Public Class DocumentSetup
    Inherits TabSetup

    ''' <summary>
    ''' Replaced on every LoadProfiles call. It is also the data source of the profile binding, so
    ''' the combo shows exactly these items.
    ''' </summary>
    Private m_oProfiles As List(Of IBackendProfileForm)
    ''' <summary>
    ''' Rebuilt by each LoadDocumentAttributes call for the profile selected at that moment.
    ''' LoadKeywords and Save read its KeywordEnabled flag, so a load must run before either of
    ''' them.
    ''' </summary>
    Private m_oDocumentProfileHelper As ProfileHelper
    ''' <summary>
    ''' Updated whenever the profile selection is set in code, so it records the combo index that
    ''' was last selected on purpose.
    ''' </summary>
    Private m_iPreviousDocumentProfileSelectedIndex As Integer

    Public Sub New(ByVal setupData As IReleaseSetupDataNet, ByVal setupForm As SetupForm)
        MyBase.New(setupData, setupForm)

        ' The link grid is initialised here with the setup data before any rows are added to it.
        Call InitDocumentTapLink()
        ' The grid shows this prefix on rows whose destination is required.
        DocumentRequiredAttributePrefix = "*"
    End Sub

    Public Overrides Sub Init()
        LoadProfiles()

        ' A primary form is flagged with "Y". If several are flagged, FirstOrDefault takes the
        ' first one in list order.
        Dim documentProfileToSelect As IBackendProfileForm = m_oProfiles.FirstOrDefault(Function(x) x.PrimaryForm = "Y")


        If (documentProfileToSelect IsNot Nothing) Then
            DocumentProfileCombobox.SelectedItem = documentProfileToSelect
            Me.ProfileSelectedIndexPrevious = DocumentProfileCombobox.SelectedIndex
        Else
            ' LoadProfiles has already thrown on an empty list, so index 0 always refers to a real
            ' profile.
            Me.ProfileSelectedIndexPrevious = 0
            DocumentProfileCombobox.SelectedIndex = 0
        End If
        LoadDocumentAttributes()
        LoadKeywords()
    End Sub

    Public Overrides Function LoadData() As Boolean
        Dim sCurrentProfile As String

        LoadProfiles()
        ' The profile name saved by an earlier Save.
        sCurrentProfile = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "DOC_CURRENT_PROFILE")

        Dim profile As IBackendProfileForm = (From m_oProfile In m_oProfiles Where m_oProfile.Name = sCurrentProfile).FirstOrDefault()
        ' If the saved name matches no current profile, the method returns False before building
        ' rows, restoring links or reading options.
        If profile Is Nothing Then
            Return False
        End If

        ' The setter selects the profile only when the combo already has items, and it records the
        ' resulting index.
        DocumentProfileSelectedItem = profile

        ' The rows must exist for the selected profile before LoadTAPLinksFields runs, because it
        ' fills sources only into rows it finds by destination ID.
        LoadDocumentAttributes()
        If profile Is Nothing Then
            Call ShowError(My.Resources.Resources.RsDocProfileMissing)
            Call ResetDocumentProfile()
            IsChanged = True
            Call SetTabFocus(TabPageIndex.DocumentTab)
        Else
            Call LoadTAPLinksFields()
        End If

        ' Runs after LoadDocumentAttributes because it needs the helper that call creates.
        LoadKeywords()

        'Read CP_DUPDOC_0/1/2
        Call SetDocumentExistOption( _
            CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "CP_DUPDOC_0"), _
            CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "CP_DUPDOC_1"), _
            CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "CP_DUPDOC_2"))

        ' Retention
        DocumentRetention = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Retention")
        Return True
    End Function

    Public Overrides Sub Save()
        ' Trimming runs first so the sources written to links at the end of Save carry no
        ' surrounding blanks.
        TrimPropertyFields()
        ' CP_DUPDOC_0/1/2
        Dim sDupDoc1 As String = String.Empty
        Dim sDupDoc2 As String = String.Empty
        Dim sDupDoc3 As String = String.Empty

        ' Get document exist option        
        Call GetDocumentExistOption(sDupDoc1, sDupDoc2, sDupDoc3)

        ' Each flag is stored as "True" or "False". SetDocumentExistOption treats any value other
        ' than exactly "True" as unchecked.
        Call CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "CP_DUPDOC_0", sDupDoc1)
        Call CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "CP_DUPDOC_1", sDupDoc2)
        Call CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "CP_DUPDOC_2", sDupDoc3)


        Dim sNewKeyword As String = String.Empty
        Dim sIgnoreKeyword As String = String.Empty

        ' Get Document keyword option
        Call GetDocumentKeywordOption(sNewKeyword, sIgnoreKeyword)

        ' AddKeyword and the keyword link are written only when the profile supports keywords.
        ' Otherwise neither is written.
        If (Me.m_oDocumentProfileHelper.KeywordEnabled) Then
            If sNewKeyword = "True" Then
                Call CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "AddKeyword", "True")
            Else
                Call CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "AddKeyword", "False")
            End If

            ' The destination is the fixed key "KEYWORD_::1", which LoadKeywords uses to find this
            ' link again.
            m_oSetupData.Links.Add(KeywordLinkList, KfxLinkSourceType.KFX_REL_TEXTCONSTANT, "KEYWORD_::1")
        End If


        Call CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Retention", DocumentRetention())

        Dim selectedDocumentProfile As IBackendProfileForm = DirectCast(DocumentProfileCombobox.SelectedItem, IBackendProfileForm)
        Call CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "DOC_CURRENT_PROFILE", selectedDocumentProfile.Name)

        Dim destination As TAPDestination
        Dim jsonValue As String
        ' Order counts rows in grid order starting at 0, so the Order By in LoadTAPLinksFields
        ' restores the same row order.
        Dim currentOrder As Integer = 0

        For Each row In DocumentLinkRows
            destination = row.Destination
            Dim jsonObject As New DocumentAttributeDestination() With { _
                        .Name = destination.DisplayName, _
                        .ID = row.Destination.ID, _
                        .Required = destination.Required, _
                        .Order = currentOrder _
            }

            currentOrder = currentOrder + 1
            jsonValue = DestinationSerializer.Serialize(Of DocumentAttributeDestination)(jsonObject)
            ' Each serialized destination may be at most 254 characters. For example, with 300
            ' characters of JSON and an 80-character name, free_chars = 254 - (300 - 80) = 34, and
            ' the message reports 34 characters left for the name. If the JSON without the name
            ' already uses 254 or more characters, the "can't fix" message is used. The throw
            ' stops Save partway through, after the properties above have already been written.
            If (jsonValue.Length() > 254) Then
                Dim free_chars As Integer = 254 - (jsonValue.Length() - jsonObject.Name.Length)
                If free_chars > 0 Then
                    Throw New ArgumentOutOfRangeException(String.Format(My.Resources.Resources.FieldTooLong, jsonObject.Name, free_chars))
                Else
                    Throw New ArgumentOutOfRangeException(String.Format(My.Resources.Resources.FieldTooLongCantFix, jsonObject.Name))
                End If

            End If
            ' A link is added for every row, including rows whose source is empty.
            m_oSetupData.Links.Add(row.SourceText, KfxLinkSourceType.KFX_REL_TEXTCONSTANT, jsonValue)
        Next
    End Sub

    Public Overrides Sub VerifyData()
        For Each row As TAPLinksRow In DocumentLinkRows
            ' A row fails when it is required and its source text is null or empty. Only the first
            ' failing row is reported.
            If row.Destination.Required And String.IsNullOrEmpty(row.SourceText) Then
                Throw New RequiredAttributeMissingException(My.Resources.Resources.RequiredColumnMissing, row.Destination.DisplayName, row.Destination.ID)
            End If
        Next

        ' Retention Must be an integer.  Accepts up to 3 digits.
        If Not (Not String.IsNullOrEmpty(Me.DocumentRetention) AndAlso Me.DocumentRetention.Length <= 3) OrElse Not KfxIsNum(Me.DocumentRetention, False) Then
            Throw New InvalidConstraintException(My.Resources.Resources.InvalidRetentionDay)
        End If
    End Sub

    Public Property ProfileSelectedIndexPrevious() As Integer
        Get
            Return m_iPreviousDocumentProfileSelectedIndex
        End Get
        Set(ByVal value As Integer)
            m_iPreviousDocumentProfileSelectedIndex = value
        End Set
    End Property

    ''' <summary>
    ''' The value box that holds the keyword link source.
    ''' </summary>
    Private ReadOnly Property GaltarixValueValueByKeywords() As KCValueBox
        Get
            Return m_oSetupForm.kvbKeyword
        End Get
    End Property

    ''' <summary>
    ''' Clears all rows and rebuilds them for the current combo selection, then clears the keyword
    ''' text. If keywords are enabled, LoadKeywords can fill that text again from the saved property
    ''' or link.
    ''' </summary>
    Public Sub BindingProperties()
        Call RemoveAllDocumentTapLink()
        LoadDocumentAttributes()
        KeywordLinkList = String.Empty
        LoadKeywords()
    End Sub

#Region "Document Methods"

    ''' <summary>
    ''' Sets up the document link grid and its column headings from resources.
    ''' </summary>
    Private Sub InitDocumentTapLink()

        Call m_oSetupForm.tplDocument.Init(m_oSetupData)

        m_oSetupForm.tplDocument.DestinationHeadingText = My.Resources.Resources.DESTINATION_HEADING_TEXT
        m_oSetupForm.tplDocument.SourceHeadingText = My.Resources.Resources.SOURCE_HEADING_TEXT

    End Sub

    Private WriteOnly Property DocumentRequiredAttributePrefix() As Object
        Set(ByVal value As Object)
            m_oSetupForm.tplDocument.RequiredAttributePrefix = value
        End Set
    End Property

    Private ReadOnly Property DocumentProfilesBinding As BindingSource
        Get
            Return m_oSetupForm.dsDocumentProfile
        End Get
    End Property

    Private ReadOnly Property DocumentProfileCombobox() As ComboBox
        Get
            Return m_oSetupForm.cboDocumentProflie
        End Get
    End Property

    ''' <summary>
    ''' Does nothing while the combo is empty. Otherwise it selects the value and keeps
    ''' ProfileSelectedIndexPrevious in step with it.
    ''' </summary>
    Private WriteOnly Property DocumentProfileSelectedItem As IBackendProfileForm
        Set(ByVal value As IBackendProfileForm)
            If m_oSetupForm.cboDocumentProflie.Items.Count > 0 Then
                m_oSetupForm.cboDocumentProflie.SelectedItem = value
                Me.ProfileSelectedIndexPrevious = m_oSetupForm.cboDocumentProflie.SelectedIndex
            End If
        End Set
    End Property

    Private ReadOnly Property DocumentLinkRows() As List(Of TAPLinksRow)
        Get
            Return m_oSetupForm.tplDocument.Rows
        End Get
    End Property

    Private Sub SetEnabledKeywordContainer(ByVal bValue As Boolean)
        m_oSetupForm.gbKeywordOption.Enabled = bValue
    End Sub

    ''' <summary>
    ''' Reads the custom property with the same "KEYWORD_::1" key that the keyword link uses, puts
    ''' it into the value box and sets the box data type to 1.
    ''' </summary>
    Private Sub LoadKeywordLinkList()
        Dim keywordDef As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "KEYWORD_::1")
        m_oSetupForm.kvbKeyword.Source.Text = keywordDef
        m_oSetupForm.kvbKeyword.dataType = 1
    End Sub

    Private Property KeywordLinkList() As String
        Set(ByVal Value As String)
            m_oSetupForm.kvbKeyword.Source.Text = Value
        End Set
        Get
            Return m_oSetupForm.kvbKeyword.Source.Text
        End Get
    End Property

    Private Sub ResetDocumentProfile()
        m_oSetupForm.cboDocumentProflie.SelectedIndex = 0
    End Sub

    Private Sub RemoveAllDocumentTapLink()
        Call m_oSetupForm.tplDocument.RemoveAllRows()
    End Sub

    ''' <summary>
    ''' Rows start with an empty source, and LoadTAPLinksFields fills in saved sources afterwards.
    ''' </summary>
    Private Sub AddEmptyDocumentLinkRow(ByVal destination As Destination)
        Call m_oSetupForm.tplDocument.AddRow(destination, String.Empty)
    End Sub

    Private Sub SetDocumentExistOption(ByVal strDupDoc01 As String, ByVal strDupDoc02 As String, ByVal strDupDoc03 As String)
        ' Only an exact, case-sensitive "True" checks an option. Null, "true" or any other text
        ' leaves it unchecked.
        m_oSetupForm.optVesionDocument.Checked = IIf(String.Equals(strDupDoc01, "True"), True, False)
        m_oSetupForm.optExceptionDocument.Checked = IIf(String.Equals(strDupDoc02, "True"), True, False)
        m_oSetupForm.optNewDocument.Checked = IIf(String.Equals(strDupDoc03, "True"), True, False)
    End Sub

    Private Sub GetDocumentExistOption(ByRef strDupDoc01 As String, ByRef strDupDoc02 As String, ByRef strDupDoc03 As String)
        strDupDoc01 = IIf(m_oSetupForm.optVesionDocument.Checked, "True", "False")
        strDupDoc02 = IIf(m_oSetupForm.optExceptionDocument.Checked, "True", "False")
        strDupDoc03 = IIf(m_oSetupForm.optNewDocument.Checked, "True", "False")
    End Sub

    Private Sub GetDocumentKeywordOption(ByRef strNewKeyword As String, ByRef strIgnoreKeyword As String)
        ' The results come from the radio buttons' states and are returned as "True" or "False"
        ' strings.
        strNewKeyword = IIf(m_oSetupForm.optNewKeywords.Checked, "True", "False")
        strIgnoreKeyword = IIf(m_oSetupForm.optIgnoreKeywords.Checked, "True", "False")
    End Sub

    Private Property DocumentRetention() As String
        Set(ByVal value As String)
            m_oSetupForm.txtRetention.Text = value
        End Set
        Get
            Return m_oSetupForm.txtRetention.Text
        End Get
    End Property

    Private ReadOnly Property GroupboxDocumentOptions() As GroupBox
        Get
            Return m_oSetupForm.gbDocumentExistOption
        End Get
    End Property

    ''' <summary>
    ''' Enabling with the default -1 only enables the group and keeps the current choice. Enabling
    ''' with 0, 1 or 2 selects the version, exception or new-document option. Other values change
    ''' nothing. Disabling always resets the choice to the version option.
    ''' </summary>
    Public Sub EnabledControl(ByVal bIsTrue As Boolean, Optional ByVal iVersionState As Integer = -1)
        GroupboxDocumentOptions.Enabled = bIsTrue

        If bIsTrue And iVersionState = -1 Then
            Exit Sub
        End If

        If bIsTrue Then
            Select Case iVersionState
                Case 0
                    SetDocumentExistOption("True", "False", "False")
                Case 1
                    SetDocumentExistOption("False", "True", "False")
                Case 2
                    SetDocumentExistOption("False", "False", "True")
            End Select
        Else
            SetDocumentExistOption("True", "False", "False")
        End If
    End Sub

    ''' <summary>
    ''' Runs for each attribute just before that attribute's row is added. The value is split on ";"
    ''' and empty entries are dropped, so "A;;B" gives {"A", "B"}. An empty value sets the menu
    ''' items to Nothing.
    ''' </summary>
    Private Sub BuildCustomMenuDocumentLinkRow(ByVal strCustomMenuValue As String)
        If Not String.IsNullOrEmpty(strCustomMenuValue) Then
            Dim lstCustomMenu() As String = strCustomMenuValue.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
            m_oSetupForm.tplDocument.CustomMenuItems = lstCustomMenu
            m_oSetupForm.tplDocument.CustomMenuCaption = My.Resources.Resources.Custom_Constants
        Else
            m_oSetupForm.tplDocument.CustomMenuItems = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns True when no row has source text. Otherwise it returns the result of the
    ''' change-class warning.
    ''' </summary>
    Private Function OkToRemoveLinks() As Boolean
        If DocumentLinkRows.Any(Function(row) Not String.IsNullOrEmpty(row.Source.Text)) Then
            Return ShowWarning(My.Resources.Resources.ChangeDocumentClass)
        End If
        Return True
    End Function

#End Region

#Region "Load Export Object"

    ''' <summary>
    ''' Throws when the connector returns no profile forms, so every later use can rely on at least
    ''' one item.
    ''' </summary>
    Private Sub LoadProfiles()
        m_oProfiles = GetProfiles()

        If m_oProfiles.Count <= 0 Then
            Throw New NullReferenceException(My.Resources.Resources.DOC_PROFILE_CANNOT_EMPTY)
        End If

        DocumentProfilesBinding.DataSource = m_oProfiles
    End Sub

    ''' <summary>
    ''' The combo selection must already be set, because the helper and the rows are built from it.
    ''' Each attribute gets one row, added in the order the helper lists them.
    ''' </summary>
    Private Sub LoadDocumentAttributes()
        Dim documentProfile As IBackendProfileForm = DirectCast(DocumentProfileCombobox.SelectedItem, IBackendProfileForm)
        m_oDocumentProfileHelper = New ProfileHelper(documentProfile, True)
        Dim documentAttributesList As List(Of IBackendFormDefinition) = m_oDocumentProfileHelper.ProfileAttributes
        Dim customMenuConfig As String
        Dim destination As TAPDestination
        For Each formDefinition In documentAttributesList
            customMenuConfig = m_oDocumentProfileHelper.GetCustomMenu(formDefinition)
            Call BuildCustomMenuDocumentLinkRow(customMenuConfig)
            destination = m_oDocumentProfileHelper.GetTAPDestination(formDefinition)
            Call AddEmptyDocumentLinkRow(destination)
        Next

    End Sub

    ''' <summary>
    ''' The group box follows KeywordEnabled. Keyword values are loaded only when it is true, and
    ''' m_oSetupData must then be a ReleaseSetupDataAdapter for the CType to succeed.
    ''' </summary>
    Private Sub LoadKeywords()
        Call SetEnabledKeywordContainer(m_oDocumentProfileHelper.KeywordEnabled)
        If m_oDocumentProfileHelper.KeywordEnabled Then
            LoadKeywordLinkList()
            GaltarixValueValueByKeywords.oSetupData = CType(m_oSetupData, ReleaseSetupDataAdapter).IReleaseSetupData
            ' Only the exact text "True" selects the new-keywords option. Any other value,
            ' including a missing one, selects the ignore option.
            Dim addKeyword As Boolean = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "AddKeyword") = "True"
            If addKeyword Then
                m_oSetupForm.optNewKeywords.Checked = addKeyword
            Else
                m_oSetupForm.optIgnoreKeywords.Checked = Not addKeyword
            End If

            Dim keywordLink = ( _
                    From link In m_oSetupData.Links Where link.Destination = "KEYWORD_::1" Select link).FirstOrDefault()
            ' A non-empty source on the saved keyword link replaces the text that
            ' LoadKeywordLinkList took from the custom property.
            If keywordLink IsNot Nothing AndAlso Not String.IsNullOrEmpty(keywordLink.Source) Then
                KeywordLinkList = keywordLink.Source
            End If
        End If
    End Sub

    Private Function GetProfiles() As List(Of IBackendProfileForm)
        Dim allProfiles As List(Of IBackendProfileForm) = m_oConnector.GetAllProfileForms(True)

        Return allProfiles
    End Function

    Private Sub LoadTAPLinksFields()
        ' Every link destination is deserialized. Links that do not yield a
        ' DocumentAttributeDestination, such as the keyword link, are skipped, and the rest are
        ' returned in their saved Order.
        Dim query = From link In m_oSetupData.Links
                    Let o = DestinationSerializer.Deserialize(link.Destination)
                    Where TypeOf o Is DocumentAttributeDestination
                    Let d = DirectCast(o, DocumentAttributeDestination)
                    Order By d.Order
                    Select d.Name, Id = d.ID, link.Source, link.Destination
        For Each destination In query
            Dim destinationId As String = destination.Id
            ' Saved links are matched to the current profile's rows by destination ID, not by
            ' name.
            Dim item As TAPLinksRow = DocumentLinkRows.FirstOrDefault(Function(r) r.Destination.ID = destinationId)
            If Not item Is Nothing Then
                ' A source that fails IsValidSource is not restored. Instead the tab is marked as
                ' changed.
                If (IsValidSource(destination.Source)) Then
                    item.Source = New Source(destination.Source, KfxLinkSourceType.KFX_REL_TEXTCONSTANT, 0, String.Empty)
                Else
                    IsChanged = True
                End If
            Else
                ' Destination no longer appears in profile, delete the link. 
                m_oSetupData.Links.Remove(destination.Destination)
                ' A user-visible error is raised only when the removed link actually had a source.
                ' An empty stale link is dropped silently.
                If Not String.IsNullOrEmpty(destination.Source) Then
                    ShowError(String.Format(My.Resources.Resources.DocPropMissing, destination.Name))
                    IsChanged = True
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Each row's source is replaced with its trimmed text as a text-constant source.
    ''' </summary>
    Private Sub TrimPropertyFields()
        For Each row In DocumentLinkRows
            row.Source = New Source(row.SourceText.Trim(), KfxLinkSourceType.KFX_REL_TEXTCONSTANT, 0, String.Empty)
        Next
    End Sub


    ''' <summary>
    ''' Checks the text one character at a time, ignoring case. Digits are always accepted, "a" to
    ''' "f" are accepted only when bHex is True, and any other character rejects the whole string.
    ''' An empty string returns False.
    ''' </summary>
    Private Function KfxIsNum(ByVal strNum As String, Optional ByVal bHex As Boolean = False) As Boolean
        If strNum = "" Then
            Return False
        End If

        For i As Short = 0 To strNum.Length - 1
            Select Case LCase(strNum.Substring(i, 1))
                Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"
                    'Valid
                Case "a", "b", "c", "d", "e", "f"
                    If Not bHex Then
                        Return False
                    End If
                Case Else
                    Return False
            End Select
        Next

        Return True
    End Function

#End Region

End Class
