' Moves the general release settings between the stored setup data and the controls of the setup
' form, and checks them before they are kept. LoadData copies the image path, the skip-first-page
' flag, string custom properties and the "VersionDocument" link into the form. Save writes the
' same values back, and VerifyData throws on the first check that fails. The private properties
' read and write the form controls directly, so the class keeps no copy of its own. Init puts in
' the default folder, which LoadData then replaces with any stored path.
Imports System.Windows.Forms
Imports System.IO
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.TAPCommon.TAPControls

Public Class GeneralSetup : Inherits TabSetup
    Public Sub New(ByVal setupData As IReleaseSetupDataNet, ByVal setupForm As SetupForm)
        MyBase.New(setupData, setupForm)
    End Sub

    Public Overrides Sub Init()
        ' In debug builds this asserts that the form's text box text is set, and the folder is
        ' then overwritten with the default.
        Debug.Assert(WorkingFolder IsNot Nothing)
        ' Set the working folder to the default location
        WorkingFolder = GetDefaultReleaseWorkingFolder()

        ' The cast assumes the setup data is a ReleaseSetupDataAdapter; any other type makes CType
        ' throw InvalidCastException.
        GaltarixValueVersionByDocNumber.oSetupData = CType(m_oSetupData, ReleaseSetupDataAdapter).IReleaseSetupData
    End Sub

    Public Overrides Function LoadData() As Boolean
        Dim vrdLinks As ILink

        ' A stored path wins, and an empty or Nothing path falls back to the default folder.
        If (Not String.IsNullOrEmpty(m_oSetupData.ImageFilePath)) Then
            WorkingFolder = m_oSetupData.ImageFilePath
        Else
            WorkingFolder = GetDefaultReleaseWorkingFolder()
        End If

        IsSkipFirstPage = (m_oSetupData.SkipFirstPage <> 0)
        ' Each flag is True only when the property reads exactly "True", so "true" or any other
        ' text loads as unchecked.
        IsSendToRM = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "SendToRM") = "True"
        IsPublicNewDocs = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "PublishNewDocs") = "True"
        IsEnableContentSearch = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "EnableContentSearch") = "True"
        IsVersionDocByDocNum = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "VersionDocByDocNum") = "True"
        GaltarixValueVersionByDocNumber.oSetupData = CType(m_oSetupData, ReleaseSetupDataAdapter).IReleaseSetupData

        If IsVersionDocByDocNum = True Then
            ' Takes the first link whose destination is "VersionDocument", which is the
            ' destination Save writes. If there is no such link or its source is empty, the value
            ' box keeps its current text.
            vrdLinks = (From link In m_oSetupData.Links
                Where link.Destination = "VersionDocument"
                Select link).FirstOrDefault()
            If Not vrdLinks Is Nothing Then
                If Not String.IsNullOrEmpty(vrdLinks.Source) Then
                    VersionDocByDocNum = vrdLinks.Source
                End If
            End If
        End If

        OpenTextDMSvrSysFormat = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "SvrSysFormat") = "True"
        ' The format text is loaded only when the flag is set; otherwise the text box keeps
        ' whatever it already holds.
        If OpenTextDMSvrSysFormat Then
            SvrSysFormat = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "ServerSysFormat")
        End If
        Return True
    End Function


    ''' <summary>
    ''' Gets the default release working folder in the common application data folder.
    ''' </summary>
    ''' <returns>path to release working folder</returns>
    ''' <remarks>call this method only if you are sure the setup data doesn't have a folder value yet.</remarks>
    Public Function GetDefaultReleaseWorkingFolder() As String
        ' GetFolderPath returns an empty string when the folder is not available. The normal
        ' result is that folder plus "\" plus the company name resource, and otherwise the temp
        ' path.
        If (Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) <> "") Then
            GetDefaultReleaseWorkingFolder = _
                   Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\" +  _
                   My.Resources.COMPANY_NAME
        Else
            ' We're only going to assert in debugging.
            Debug.Fail(My.Resources.NO_APP_DATA_PATH)

            ' In the released case, we'll fall back to the temp folder.
            GetDefaultReleaseWorkingFolder = Path.GetTempPath()
        End If

    End Function
    Public Overrides Sub Save()
        Const TrueString As String = "True"
        Const FalseString As String = "False"

        Dim sTempString As String

        ' The folder is stored twice, as ImageFilePath and as the "ReleaseToFolder" custom
        ' property.
        m_oSetupData.ImageFilePath = WorkingFolder

        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "ReleaseToFolder", WorkingFolder)
        ' A VB Boolean converts to -1 for True and 0 for False, and LoadData treats any nonzero
        ' value as checked, so the flag round-trips.
        m_oSetupData.SkipFirstPage = CType(IsSkipFirstPage, Integer)

        ' IIf evaluates both arguments and returns Object, hence the CType back to String.
        sTempString = CType(IIf(IsSendToRM, TrueString, FalseString), String)
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "SendToRM", sTempString)

        sTempString = CType(IIf(IsPublicNewDocs, TrueString, FalseString), String)
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "PublishNewDocs", sTempString)

        sTempString = CType(IIf(OpenTextDMSvrSysFormat, TrueString, FalseString), String)
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "SvrSysFormat", sTempString)

        ' The format string is written only when the flag is on; when it is off, a ServerSysFormat
        ' value saved earlier is left untouched.
        If sTempString = "True" Then
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "ServerSysFormat", SvrSysFormat)
        End If

        sTempString = CType(IIf(IsEnableContentSearch, TrueString, FalseString), String)
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "EnableContentSearch", sTempString)

        sTempString = CType(IIf(IsVersionDocByDocNum, TrueString, FalseString), String)
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "VersionDocByDocNum", sTempString)

        ' The source is trimmed whether or not the flag is on, so a Nothing Source.Text would
        ' throw here in either case.
        Dim sLinkSource As String = VersionDocByDocNum.Trim()
        If sTempString = "True" Then
            ' The value is stored as a text constant with destination "VersionDocument", which
            ' LoadData searches for.
            m_oSetupData.Links.Add(sLinkSource, _
                                              Galtarix.ReleaseLib.KfxLinkSourceType.KFX_REL_TEXTCONSTANT, _
                                              "VersionDocument")
        End If
    End Sub

    ''' <summary>
    ''' The checks run in order: working folder, then the version-by-document-number value, then the
    ''' server date format. The first failure throws and stops the rest.
    ''' </summary>
    Public Overrides Sub VerifyData()
        Dim str As String
        Dim strTmp As String

        If WorkingFolder.Length = 0 Then
            Throw New ReleaseWorkingFolderInvalidException(My.Resources.ReleaseWorkingRequired)
        ElseIf WorkingFolder = "\" Or WorkingFolder = "/" Then 'Handles root directory
            str = String.Format(My.Resources.InvalidPath, WorkingFolder)
            Throw New ReleaseWorkingFolderInvalidException(str)
        End If

        ' If the folder is missing, the user is asked whether to create it. On Yes, the folder is
        ' created and the text box is replaced with its absolute path, so "out" becomes the
        ' current directory plus "out". Any failure in the create or the path resolution is
        ' reported as an invalid path, and No also throws.
        If Directory.Exists(WorkingFolder) = False Then
            If MessageBox.Show(String.Format(My.Resources.WantToCreateDirectory, WorkingFolder), _
                               My.Resources.ReleaseScriptName, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then

                Try
                    Directory.CreateDirectory(WorkingFolder)
                    Dim WorkFolder As String = Path.GetFullPath(WorkingFolder)
                    WorkingFolder = WorkFolder
                Catch ex As Exception
                    str = String.Format(My.Resources.InvalidPath, WorkingFolder)
                    Throw New ReleaseWorkingFolderInvalidException(str)
                End Try
            Else
                str = String.Format(My.Resources.InvalidExportWorkingFolder, WorkingFolder)
                Throw New ReleaseWorkingFolderInvalidException(str)
            End If
        End If

        strTmp = VersionDocByDocNum.Trim()
        ' CBool("True") is True, so this simply tests the checkbox.
        If IsVersionDocByDocNum = CBool("True") Then
            If Not String.IsNullOrEmpty(strTmp) Then
                ' The trimmed value may be at most 254 characters, and an empty value throws
                ' InvalidDocumentNumberException instead.
                If strTmp.Length > 254 Then
                    Throw New ArgumentOutOfRangeException(String.Format(My.Resources.ValueBoxTooLongCantFix, "Version using the document number"))
                End If
            Else
                Throw New InvalidDocumentNumberException(My.Resources.InvalidVersionDocumentNumber)
            End If
        End If

        If OpenTextDMSvrSysFormat Then
            If Not String.IsNullOrEmpty(SvrSysFormat) Then
                ' The SvrSysFormat getter already trims, so a format made only of spaces counts as
                ' empty.
                If Not ValidateDateTimeFormat(SvrSysFormat) Then
                    Throw New SvrSysFormatException(String.Format(My.Resources.INVALIDFORMAT, SvrSysFormat))
                End If
            Else
                Throw New SvrSysFormatException(String.Format(My.Resources.EMPTY_SVRSYSFORMAT, SvrSysFormat))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Formats DateTime.MinValue with the pattern and accepts it only if DateTime.TryParse reads
    ''' the result back under the current culture. For example, "yyyy-MM-dd" gives "0001-01-01",
    ''' which parses. A pattern that makes ToString throw a FormatException propagates that
    ''' exception rather than returning False.
    ''' </summary>
    Private Function ValidateDateTimeFormat(ByVal strFormat As String) As Boolean
        Dim strDate As String = DateTime.MinValue.ToString(strFormat)
        Dim parsedDate As DateTime
        If DateTime.TryParse(strDate, parsedDate) Then
            Return True
        Else
            parsedDate = DateTime.MinValue
            Return False
        End If
    End Function

    ''' <summary>
    ''' This and the properties below forward to form controls, so they always reflect what is on
    ''' screen.
    ''' </summary>
    Private Property WorkingFolder() As String
        Get
            Return (m_oSetupForm.txtWorkingFolder.Text)
        End Get
        Set(ByVal Value As String)
            m_oSetupForm.txtWorkingFolder.Text = Value
        End Set
    End Property

    Private Property IsSkipFirstPage() As Boolean
        Get
            Return (m_oSetupForm.chkSkipFirstPage.Checked)
        End Get
        Set(ByVal Value As Boolean)
            m_oSetupForm.chkSkipFirstPage.Checked = (Value)
        End Set
    End Property

    Private Property IsSendToRM() As Boolean
        Get
            Return (m_oSetupForm.chkSendToRM.Checked)
        End Get
        Set(ByVal Value As Boolean)
            m_oSetupForm.chkSendToRM.Checked = (Value)
        End Set
    End Property

    Private Property IsPublicNewDocs() As Boolean
        Get
            Return (m_oSetupForm.chkGeneralPublish.Checked)
        End Get
        Set(ByVal Value As Boolean)
            m_oSetupForm.chkGeneralPublish.Checked = Value
        End Set
    End Property

    Private Property OpenTextDMSvrSysFormat() As Boolean
        Get
            Return (m_oSetupForm.chkSvrSysDateFormat.Checked)
        End Get
        Set(ByVal Value As Boolean)
            m_oSetupForm.chkSvrSysDateFormat.Checked = (Value)
        End Set
    End Property

    Private Property IsEnableContentSearch() As Boolean
        Get
            Return (m_oSetupForm.chkEnableContentSearch.Checked)
        End Get
        Set(ByVal Value As Boolean)
            m_oSetupForm.chkEnableContentSearch.Checked = Value
        End Set
    End Property

    Private Property IsVersionDocByDocNum() As Boolean
        Get
            Return (m_oSetupForm.chkVersionDocByDocNumber.Checked)
        End Get
        Set(ByVal Value As Boolean)
            ' Setting the flag also enables or disables the value box to match; checking the box
            ' directly does not pass through here.
            GaltarixValueVersionByDocNumber.Enabled = Value
            m_oSetupForm.chkVersionDocByDocNumber.Checked = Value
        End Set
    End Property

    Private Property VersionDocByDocNum() As String
        Get
            Return (m_oSetupForm.kvbVersionByDocNumber.Source.Text)
        End Get
        Set(ByVal Value As String)
            m_oSetupForm.kvbVersionByDocNumber.Source.Text = Value
        End Set
    End Property

    Private Property SvrSysFormat() As String
        Get
            ' The getter trims, while the setter stores the value unchanged.
            Return (m_oSetupForm.txtSvrSysFormat.Text.Trim())
        End Get
        Set(ByVal Value As String)
            m_oSetupForm.txtSvrSysFormat.Text = Value
        End Set
    End Property

    Private ReadOnly Property GaltarixValueVersionByDocNumber() As KCValueBox
        Get
            Return m_oSetupForm.kvbVersionByDocNumber
        End Get
    End Property

End Class
