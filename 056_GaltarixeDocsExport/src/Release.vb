' Releases one captured document into a document-management backend through a connector.
' ReleaseDoc loads folder and document trustees from custom properties, then builds a backend
' document whose properties come from the current profile's attributes and fills them from the
' mapped index values. It then builds or reuses a chain of folders level by level, copies image,
' non-image and OCR text files into temporary working folders as document parts, applies the
' general settings and hands document and folder to the connector. VerifyLogin connects the
' connector and, when allowed and interactive, offers a login dialog after a failed connect. A
' shared profile-name cache decides whether profile forms are fetched again, and errors are logged
' and reported back to the release data as document errors.
Imports System.Text
Imports System.Threading
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Galtarix.eDocs.Connector
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.eDocs.ConnectorInterface
Imports System.IO
Imports Galtarix.ReleaseLib

Partial Public Class Release

#Region "Private Variables"
    ' ＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    'Release Global Variables
    ' ＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊

    ' Backend Releaser Global Variables
    Private m_oConnector As IConnector = Connector.Connector.GetInstance
    ''' <summary>
    ''' Built by the constructor from the release data; supplies the user name for error messages
    ''' and, after a successful login dialog, the replacement connector.
    ''' </summary>
    Private m_oLogin As Login
    ''' <summary>
    ''' Set by CopyDocument from the document structure: True for the PDF and multi-page branches,
    ''' False for the single-page branch.
    ''' </summary>
    Private m_bIsMultiDoc As Boolean
    ''' <summary>
    ''' Filled by GetDocumentAttributes from the profile helper; GetGeneralSettings throws when
    ''' content search is enabled but this is False, so the attributes must be loaded before the
    ''' general settings.
    ''' </summary>
    Private m_bIsFullTextEnable As Boolean
    Private m_strReleaseToFolder As String
    ''' <summary>
    ''' Receives the root folder and then, one level at a time, each folder that
    ''' CreateFolderHierarchy builds; after the loop it holds the deepest level, which StoreDocument
    ''' releases into.
    ''' </summary>
    Private m_oBackendFolderToRelease As IBackendFolder
    ''' <summary>
    ''' Shared by all instances: the name of the profile whose forms were last fetched. A request
    ''' for the same name passes False to GetAllProfileForms, a different name stores the new name
    ''' and passes True. A successful login dialog clears it so the next lookup fetches again.
    ''' </summary>
    Private Shared m_strProfileCached As String = String.Empty
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Release constructor which requires Release DataAdapter for all initialization.
    ''' </summary>
    ''' <param name="releaseDataAdapter">Release Data Adapter</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal releaseDataAdapter As ReleaseDataAdapter)
        ' The adapter must be stored before the Login is built, because the Login is given this
        ' field; swapping the two lines would hand it Nothing.
        m_oReleaseData = releaseDataAdapter
        m_oLogin = New Login(m_oReleaseData)
    End Sub
#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Initializes login information then Connects to the backend
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function VerifyLogin() As Boolean
        ' Stays True when the first connect succeeds; only the failure paths below change it.
        Dim bRet As Boolean = True

        ' Credentials are loaded first because the connect call reads user name, password and
        ' library from the Login object.
        m_oLogin.LoadLoginInformation()

        ' A failed connect leaves the cause in CurrentException. What happens next depends on the
        ' AllowLogin custom property, which must read exactly "True" to allow a second attempt
        ' through the dialog.
        If Not (m_oConnector.Connect(m_oLogin.Username, m_oLogin.Password, m_oLogin.Library)) Then
            If (CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "AllowLogin") = "True") Then
                ' TryToLoginAgain returns True after a successful dialog and False only when there
                ' is no interactive session; a cancelled dialog throws out of VerifyLogin instead
                ' of returning False.
                bRet = TryToLoginAgain(m_oConnector.CurrentException)
            Else
                bRet = False
                ' Without a retry the cause is logged and sent to the release data, so the caller
                ' sees why the login failed.
                GetLoginErrorDetails(m_oConnector.CurrentException)
            End If
        End If

        Return bRet
    End Function

    ''' <summary>
    ''' Asks the user for credentials once. It returns True after a successful dialog and False
    ''' without a desktop; every other outcome is reported through GetLoginErrorDetails and thrown
    ''' again.
    ''' </summary>
    Private Function TryToLoginAgain(ByVal innerEx As Exception) As Boolean
        Try
            ' A process without a user-interactive session cannot show a form, so the original
            ' connect error is reported and the attempt ends with False.
            If (Not System.Environment.UserInteractive) Then
                Me.GetLoginErrorDetails(innerEx)
                Return False
            End If

            ' The form gets the same Login object, so a successful sign-in leaves its connector
            ' and user name there for the lines below. The domain box is disabled, so only user
            ' name and password can change.
            Using loginForm As LoginForm = New LoginForm(m_oLogin, Nothing, True, False)
                loginForm.cboDomain.Enabled = False
                Dim dr As DialogResult = loginForm.ShowDialog()

                If (dr = DialogResult.OK) Then
                    ' The connector made by the dialog replaces the failed one, so later calls in
                    ' this instance use the new session.
                    m_oConnector = m_oLogin.Connector
                    ' Closing the profile helper and clearing the cached name forces the next
                    ' profile lookup to fetch fresh forms under the new login.
                    ProfileHelper.Close()
                    m_strProfileCached = String.Empty
                    Return True
                Else
                    ' Cancel or any result other than OK counts as a failed login; this exception
                    ' is caught by the general handler below, reported and thrown again.
                    Throw New AuthenticationException(My.Resources.RES_ERR_INVALIDUSERPASSWORD, String.Empty, String.Empty)
                End If
            End Using

        Catch exLoginAgain As InvalidOperationException
            'Possible thrown by connection to server object.
            Dim exAuth As Exception = New Exception(My.Resources.UnableToAuthenticate, exLoginAgain)
            ' An InvalidOperationException from the dialog is wrapped in a generic authentication
            ' message. That message is what the user sees, and the original stays as the inner
            ' exception.
            GetLoginErrorDetails(exAuth)
            Throw exAuth

        Catch er As Exception
            'Re-throw other errors
            GetLoginErrorDetails(er)
            ' Any other error is reported the same way before it leaves the method.
            Throw er
        End Try
    End Function

    ''' <summary>
    ''' Turns a login exception into a readable message. An AuthenticationException with a COM inner
    ''' exception, or a COM exception itself, becomes the server-disconnected message with the user
    ''' name. Any other inner exception gives the generic authentication message. Everything else
    ''' uses the exception's own message.
    ''' </summary>
    Private Sub GetLoginErrorDetails(ByRef ex As Exception)
        ' Nothing to report when the connector left no exception.
        If ex Is Nothing Then Return

        Dim strError As String = String.Empty

        ' Select Case True runs the first Case whose TypeOf test is True, so the order of the
        ' cases decides which message wins.
        Select Case True
            Case TypeOf ex Is AuthenticationException
                If Not ex.InnerException Is Nothing Then
                    If TypeOf ex.InnerException Is COMException Then
                        strError = String.Format(My.Resources.ServerDisconnected, m_oLogin.Username)
                    Else
                        strError = My.Resources.UnableToAuthenticate
                    End If
                Else
                    strError = ex.Message
                End If
            Case TypeOf ex Is COMException
                strError = String.Format(My.Resources.ServerDisconnected, m_oLogin.Username)
            Case Else
                strError = ex.Message
        End Select
        ' The log line keeps the full exception text after the short message, while only the short
        ' message goes to the user below.
        Logger.Log(strError.Trim() & " - " & ex.ToString(), 0, False, Logger.TraceLevel.Error)
        ' The message is sent with the document-error code, so it is attached to the document that
        ' failed.
        m_oReleaseData.SendMessage(strError, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
    End Sub

    ''' <summary>
    ''' Initializes the document entity from the current profile.
    ''' </summary>
    ''' <param name="oBackendDocument">Backend Document</param>
    ''' <returns>True</returns>
    ''' <remarks></remarks>
    Private Function InitializeEntities(ByRef oBackendDocument As IBackendDocument) As Boolean
        ' Fills the empty document with one property per attribute of the profile named in
        ' DOC_CURRENT_PROFILE. It always returns True; failures surface as exceptions.
        Dim strProfileName As String = String.Empty

        strProfileName = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "DOC_CURRENT_PROFILE")
        GetDocumentAttributes(oBackendDocument, strProfileName)
        ' The connector's current user gets the profile name only after the attributes loaded, so
        ' a missing profile leaves it unchanged.
        m_oConnector.CurrentUser.ProfileName = strProfileName

        Return True
    End Function

    ''' <summary>
    ''' Loads the profile attributes as document properties.
    ''' </summary>
    ''' <param name="objBackendDocument">Backend Document</param>
    ''' <param name="strProfileName">Profile name</param>
    ''' <remarks></remarks>
    Private Sub GetDocumentAttributes(ByRef objBackendDocument As IBackendDocument, ByVal strProfileName As String)
        ' Fetches profile forms again unless the requested profile is the one cached in the shared
        ' field.
        Dim bRefresh As Boolean = True

        ' Example: cached "A" and requested "A" keep bRefresh False; requested "B" stores "B" and
        ' refreshes; an empty cache always stores the name and refreshes.
        If Not String.IsNullOrEmpty(m_strProfileCached) Then
            If strProfileName = m_strProfileCached Then
                bRefresh = False
            Else
                m_strProfileCached = strProfileName
            End If
        Else
            m_strProfileCached = strProfileName
        End If

        ' Profile names are compared exactly; when no form matches, the release stops with
        ' ProfileNotFound.
        Dim oProfile As IBackendProfileForm = m_oConnector.GetAllProfileForms(bRefresh).FirstOrDefault(Function(t) t.Name = strProfileName)
        If oProfile Is Nothing Then
            Throw New Exception(String.Format(My.Resources.ProfileNotFound, strProfileName))
        End If

        ' The helper gets the same refresh flag, so its attribute list matches the forms just
        ' fetched.
        Dim oProfileHelper As New ProfileHelper(oProfile, bRefresh)
        Dim lstAttributes As List(Of IBackendFormDefinition) = oProfileHelper.ProfileAttributes
        m_bIsFullTextEnable = oProfileHelper.FullTextEnable

        Dim oProperty As IBackendProperty
        ' Each attribute adds an empty property named after its column and carrying its required
        ' flag. ReleaseDocumentFieldsValid later finds these properties by that name to set their
        ' values and data types.
        For Each oAttribute As IBackendFormDefinition In lstAttributes
            oProperty = New BackendProperty
            oProperty.Name = oAttribute.Column
            oProperty.Value = String.Empty
            oProperty.Required = oAttribute.Required
            objBackendDocument.Propeties.Add(oProperty)
        Next

        ' Fills and checks the property values from the mapped index fields; a bad value throws
        ' from here and stops the release.
        ReleaseDocumentFieldsValid(oProfile, objBackendDocument)
    End Sub

    ''' <summary>
    ''' Creates the folder hierarchy that the document is released to.
    ''' </summary>
    ''' <param name="oSecurityHelper">Security settings</param>
    ''' <param name="oBackendFolder">Folder to release to</param>
    ''' <returns>True</returns>
    ''' <remarks></remarks>
    Private Function CreateFolderHierarchy(ByVal oSecurityHelper As SecurityHelper, ByRef oBackendFolder As IBackendFolder) As Boolean
        ' The same folder trustees are given to every folder level that CreateFolder creates.
        Dim lstTrustees As List(Of IBackendSecurity) = oSecurityHelper.FolderSecurities
        Dim strFolderLevel As String = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "FolderLevel")
        ' The folder interface is reached through the concrete Connector class, so m_oConnector
        ' must hold an instance of that class or the cast throws.
        Dim oFolderInterface As DMFolder = CType(m_oConnector, Connector.Connector).FolderInterface
        Dim strFolderRoot As String = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "FolderRoot")
        Dim strFolderRootPath As String = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "FolderRootPath")
        ' FolderRoot holds a serialized destination; when it does not deserialize to a
        ' FolderDestination, the root becomes a placeholder named by FolderRootPath.
        Dim oRoot As Object = DestinationSerializer.Deserialize(strFolderRoot)
        Dim iFolderLevel As Integer

        If oRoot IsNot Nothing AndAlso TypeOf oRoot Is FolderDestination Then
            Dim oRootDestination As FolderDestination = CType(oRoot, FolderDestination)
            ' The backend is asked for the root folder by its stored ID, and the first match
            ' becomes the parent of level 0.
            Dim lstFolders As List(Of IBackendFolder) = oFolderInterface.GetFolderById(oRootDestination.ID)

            If lstFolders.Count > 0 Then
                oBackendFolder = lstFolders(0)
            ElseIf CDbl(oRootDestination.ID) = 0 Then
                oBackendFolder = New BackendFolder
                oBackendFolder.Name = strFolderRootPath
                oBackendFolder.DocNumber = CStr(0)
            Else
                oBackendFolder = New BackendFolder
                oBackendFolder.Name = strFolderRootPath
                oBackendFolder.DocNumber = CStr(0)
                ' A non-zero ID that no longer exists is accepted only when the new placeholder
                ' allows creating folders; otherwise the path is reported as not found.
                If Not oBackendFolder.IsCreateNewFolder Then
                    Throw New FolderNotFoundException(String.Format(My.Resources.FOLDERPATHNOTFOUND, oBackendFolder.Name), "", "")
                End If
            End If
        Else
            oBackendFolder = New BackendFolder
            oBackendFolder.Name = strFolderRootPath
            oBackendFolder.DocNumber = CStr(0)
        End If

        ' With no FolderLevel setting the document is released straight into the root folder.
        If String.IsNullOrEmpty(strFolderLevel) Then Return True

        ' Integer.Parse throws on a non-numeric setting, which ends the release through
        ' ReleaseDoc's handler.
        iFolderLevel = Integer.Parse(strFolderLevel)
        If iFolderLevel < 0 Then Return True

        ' The bound is inclusive: FolderLevel "2" builds levels 0, 1 and 2, three folders, each
        ' inside the previous one.
        For iLevel As Integer = 0 To iFolderLevel
            Dim bIsCreateNew As Boolean = False
            ' The parent passed in is the folder from the previous level, or the root for level 0.
            Dim oFolder As IBackendFolder = CreateFolder(iLevel, oBackendFolder, lstTrustees, bIsCreateNew)
            If bIsCreateNew Then
                ' Only for a folder just created, the backend is asked again for a folder with the
                ' same name, visibility and profile under the parent.
                Dim oExistingFolder As IBackendFolder = oFolderInterface.GetExistingFolder(CInt(oBackendFolder.DocNumber), oFolder.Name, oFolder.IsPublic, oFolder.ProfileName)
                If oExistingFolder IsNot Nothing Then
                    oFolder.VersionId = oExistingFolder.VersionId
                    ' When the lookup returns a different document number, the folder just created
                    ' is removed and the returned folder's number is used, so the next level is
                    ' built under that folder.
                    If oExistingFolder.DocNumber <> oFolder.DocNumber Then
                        oFolderInterface.RemoveFolder(CInt(oFolder.DocNumber))
                        oFolder.DocNumber = oExistingFolder.DocNumber
                    End If
                End If
            End If
            ' Moves one level down; after the last pass the field passed in by reference holds the
            ' deepest folder.
            oBackendFolder = oFolder
        Next

        Return True
    End Function

    ''' <summary>
    ''' Accepts a path of 1 to 240 characters; null or empty paths are rejected.
    ''' </summary>
    Private Function IsValidFolderName(ByVal folderpath As String) As Boolean
        If String.IsNullOrEmpty(folderpath) Then Return False
        If folderpath.Length <= 0 Or folderpath.Length > 240 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Validates the document index fields and fills the document properties.
    ''' </summary>
    ''' <param name="currentProfile">Current profile</param>
    ''' <param name="oBackendDocument">Backend Document</param>
    ''' <returns>False if a field without a value ends the check</returns>
    ''' <remarks></remarks>
    Private Function ReleaseDocumentFieldsValid(ByVal currentProfile As IBackendProfileForm, ByRef oBackendDocument As IBackendDocument) As Boolean
        ' The list is the document's own property list, so values set below land directly on the
        ' document.
        Dim lstProperties As List(Of IBackendProperty) = oBackendDocument.Propeties
        ' No refresh: GetDocumentAttributes has just fetched the forms for this profile.
        Dim oProfileHelper As New ProfileHelper(currentProfile, False)
        Dim lstAttributes As List(Of IBackendFormDefinition) = oProfileHelper.ProfileAttributes
        Dim dtValue As DateTime
        Dim iValue As Integer = 0

        ' Keeps only release values whose destination deserializes to a document attribute. The
        ' query is deferred, so deserialization runs as the loop below enumerates it.
        Dim oValues = From x In m_oReleaseData.Values
                      Let desAtt = DestinationSerializer.Deserialize(x.Destination)
                      Where TypeOf desAtt Is DocumentAttributeDestination
                      Select desAtt, x.Value

        For Each oItem In oValues
            Dim oDestination As DocumentAttributeDestination = CType(oItem.desAtt, DocumentAttributeDestination)
            Dim oDefinition As IBackendFormDefinition

            ' An empty value fails when its destination is required or is the document name; any
            ' other empty value is skipped without touching the properties.
            If String.IsNullOrEmpty(oItem.Value) Then
                If oDestination.Required Then
                    Throw New Exception(String.Format(My.Resources.REQUIREDFIELDNOTLINKED, oDestination.Name))
                End If
                If oDestination.ID = "DOCNAME" Then
                    Throw New Exception(String.Format(My.Resources.REQUIREDFIELDNOTLINKED, oDestination.Name))
                End If
            Else
                ' These four IDs also set the matching fields of the document, in addition to any
                ' property of the same name.
                Select Case oDestination.ID
                    Case "DOCNAME"
                        oBackendDocument.Name = oItem.Value
                    Case "TYPIST_ID"
                        oBackendDocument.Typist = oItem.Value
                    Case "AUTHOR_ID"
                        oBackendDocument.Author = oItem.Value
                    Case "BILLABLE"
                        oBackendDocument.Billable = oItem.Value
                End Select

                ' The value is written only when the profile has an attribute with the
                ' destination's ID as its column.
                oDefinition = oProfileHelper.ProfileAttributes.FirstOrDefault(Function(t) t.Column = oDestination.ID)
                If oDefinition IsNot Nothing Then
                    Dim sbValue As New StringBuilder()
                    Dim oProperty As IBackendProperty = lstProperties.FirstOrDefault(Function(t) t.Name = oDefinition.Column)
                    ' The upper-cased data type is stored on the property so the backend knows how
                    ' to read the value.
                    If oProperty IsNot Nothing Then oProperty.DataType = oDefinition.DataType.ToUpper()

                    ' Date and time values are parsed with the current culture and written again
                    ' through GetDateTimeValue. A multi-value "d1;d2" becomes "D1;D2;" with a
                    ' separator after every part, and an empty part such as the one after a
                    ' trailing ";" fails to parse and throws.
                    If oDefinition.DataType.ToUpper() = "CAP_DATA_TYPE_DATE" Or oDefinition.DataType.ToUpper() = "CAP_DATA_TYPE_TIME" Then
                        dtValue = DateTime.Now
                        If oItem.Value.Contains(";") Then
                            For Each oPart As Object In oItem.Value.Split(";"c)
                                If Not DateTime.TryParse(CStr(oPart), dtValue) Then
                                    Throw New Exception(String.Format(My.Resources.InvalidDateTimeValue, oDefinition.Column, oItem.Value))
                                End If
                                sbValue.Append(GetDateTimeValue(oDefinition.DataType, dtValue))
                                sbValue.Append(";")
                            Next
                        Else
                            If Not DateTime.TryParse(oItem.Value, dtValue) Then
                                Throw New Exception(String.Format(My.Resources.InvalidDateTimeValue, oDefinition.Column, oItem.Value))
                            End If
                            sbValue.Append(GetDateTimeValue(oDefinition.DataType, dtValue))
                        End If
                        If oProperty IsNot Nothing Then oProperty.Value = sbValue.ToString()

                    ElseIf oDefinition.DataType.ToUpper() = "8" Then
                        dtValue = DateTime.Now
                        If oItem.Value.Contains(";") Then
                            For Each oPart As Object In oItem.Value.Split(";"c)
                                If Not DateTime.TryParse(CStr(oPart), dtValue) Then
                                    Throw New Exception(String.Format(My.Resources.InvalidDateTimeValue, oDefinition.Column, oItem.Value))
                                End If
                                sbValue.Append(GetDateTimeValue(oDefinition.DataType, dtValue))
                                sbValue.Append(";")
                            Next
                        Else
                            If Not DateTime.TryParse(oItem.Value, dtValue) Then
                                Throw New Exception(String.Format(My.Resources.InvalidDateTimeValue, oDefinition.Column, oItem.Value))
                            End If
                            sbValue.Append(GetDateTimeValue(oDefinition.DataType, dtValue))
                        End If
                        If oProperty IsNot Nothing Then oProperty.Value = sbValue.ToString()

                    ElseIf oDefinition.DataType.ToUpper() = "CAP_DATA_TYPE_NUMBER" Then
                        If oItem.Value.Contains(";") Then
                            For Each oPart As Object In oItem.Value.Split(";"c)
                                If Not Integer.TryParse(CStr(oPart), iValue) Then
                                    Throw New Exception(String.Format(My.Resources.InvalidInputValue, oItem.Value, oDefinition.Column))
                                End If
                                sbValue.Append(iValue.ToString("f0"))
                                sbValue.Append(";")
                            Next
                        Else
                            If Not Integer.TryParse(oItem.Value, iValue) Then
                                Throw New Exception(String.Format(My.Resources.InvalidInputValue, oItem.Value, oDefinition.Column))
                            End If
                            sbValue.Append(oItem.Value)
                        End If
                        If oProperty IsNot Nothing Then oProperty.Value = sbValue.ToString()

                    Else
                        sbValue.Append(oItem.Value)
                        If oProperty IsNot Nothing Then
                            oProperty.Value = sbValue.ToString()
                            If oProperty.Value.StartsWith("{#") And oProperty.Value.EndsWith("}") Then
                                oProperty.Value = oProperty.Value.Replace("{", "").Replace("#", "").Replace("}", "")
                            End If
                        End If
                    End If
                End If

                ' The attribute's Format starts with the maximum length before the first ";". With
                ' a values list the value is checked against that list; without one, a value
                ' longer than a positive length is rejected.
                Dim oFormDefinition As IBackendFormDefinition = lstAttributes.FirstOrDefault(Function(t) t.Column = oDestination.ID)
                If oFormDefinition IsNot Nothing AndAlso Not String.IsNullOrEmpty(oFormDefinition.Column) AndAlso oFormDefinition.Column = oDestination.ID Then
                    ' Prompt markers "$" and "&" are removed so the error message shows the plain
                    ' field label.
                    Dim strPrompt As String = oFormDefinition.Prompt.Replace("$", "").Replace("&", "")
                    Dim strFormat As String = oFormDefinition.Format
                    If Not String.IsNullOrEmpty(strFormat) Then
                        Dim strLength As String = strFormat.Substring(0, strFormat.IndexOf(";"))
                        Dim iLength As Integer = -1
                        If Integer.TryParse(strLength, iLength) Then
                            If Not String.IsNullOrEmpty(oFormDefinition.Values) Then
                                Dim strError As String = ValueAllowed(oFormDefinition, oItem.Value)
                                If Not String.IsNullOrEmpty(strError) Then Throw New Exception(strError)
                            Else
                                If String.IsNullOrEmpty(oItem.Value) Then Return False
                                ' Example: with Format "30;..." a 31-character value throws
                                ' RELEASESTRINGTOOLONG; a length of 0 disables the check.
                                If oItem.Value.Length > iLength And iLength > 0 Then
                                    Throw New Exception(String.Format(My.Resources.RELEASESTRINGTOOLONG, strPrompt, iLength))
                                End If
                            End If
                        Else
                            ' A non-numeric length in front of the first ";" is reported as an
                            ' invalid number.
                            Throw New Exception(String.Format(My.Resources.InvalidNumber, strLength))
                        End If
                    End If
                End If
            End If
        Next

        ' Reaching the end means every mapped value was accepted.
        Return True
    End Function

    ''' <summary>
    ''' Validates the folder index fields of one folder level and fills the folder properties.
    ''' </summary>
    ''' <param name="currentProfile">Current profile</param>
    ''' <param name="propertiesList">Folder properties</param>
    ''' <param name="iLevel">Folder level</param>
    ''' <returns>False if a field without a value ends the check</returns>
    ''' <remarks></remarks>
    Private Function ReleaseFolderFieldsValid(ByVal currentProfile As IBackendProfileForm, ByRef propertiesList As List(Of IBackendProperty), ByVal iLevel As Integer) As Boolean
        ' Current-culture short date and short time patterns, used only below to build the
        ' starting value for the "8" data type.
        Dim strDateTimeFormat As String = CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
        Dim oProfileHelper As New ProfileHelper(currentProfile, False)
        Dim lstAttributes As List(Of IBackendFormDefinition) = oProfileHelper.ProfileAttributes
        Dim dtValue As DateTime
        Dim iValue As Integer = 0

        ' Same filter as for documents, but for folder attribute destinations of the requested
        ' level only, so each folder gets just its own fields.
        Dim oValues = From x In m_oReleaseData.Values
                      Let desAtt = DestinationSerializer.Deserialize(x.Destination)
                      Where TypeOf desAtt Is FolderAttributeDestination
                      Let d = CType(desAtt, FolderAttributeDestination)
                      Where d.Level = iLevel
                      Select desAtt, x.Value

        For Each oItem In oValues
            Dim oDestination As FolderAttributeDestination = CType(oItem.desAtt, FolderAttributeDestination)
            Dim oDefinition As IBackendFormDefinition

            If String.IsNullOrEmpty(oItem.Value) Then
                If oDestination.Required Then
                    Throw New Exception(String.Format(My.Resources.REQUIREDFIELDNOTLINKED, oDestination.Name))
                End If
                If oDestination.ID = "DOCNAME" Then
                    Throw New Exception(String.Format(My.Resources.REQUIREDFIELDNOTLINKED, oDestination.Name))
                End If
            Else
                ' Properties here are the folder's own list built by CreateFolder, found by
                ' matching the attribute column against the property name.
                oDefinition = oProfileHelper.ProfileAttributes.FirstOrDefault(Function(t) t.Column = oDestination.ID)
                If oDefinition IsNot Nothing Then
                    Dim sbValue As New StringBuilder()
                    Dim oProperty As IBackendProperty = propertiesList.FirstOrDefault(Function(t) t.Name = oDefinition.Column)
                    If oProperty IsNot Nothing Then oProperty.DataType = oDefinition.DataType.ToUpper()

                    ' Same date and time handling as for document fields: each part is parsed,
                    ' reformatted and followed by ";".
                    If oDefinition.DataType.ToUpper() = "CAP_DATA_TYPE_DATE" Or oDefinition.DataType.ToUpper() = "CAP_DATA_TYPE_TIME" Then
                        dtValue = DateTime.Now
                        If oItem.Value.Contains(";") Then
                            For Each oPart As Object In oItem.Value.Split(";"c)
                                If Not DateTime.TryParse(CStr(oPart), dtValue) Then
                                    Throw New Exception(String.Format(My.Resources.InvalidDateTimeValue, oDefinition.Column, oItem.Value))
                                End If
                                sbValue.Append(GetDateTimeValue(oDefinition.DataType, dtValue))
                                sbValue.Append(";")
                            Next
                        Else
                            If Not DateTime.TryParse(oItem.Value, dtValue) Then
                                Throw New Exception(String.Format(My.Resources.InvalidDateTimeValue, oDefinition.Column, oItem.Value))
                            End If
                            sbValue.Append(GetDateTimeValue(oDefinition.DataType, dtValue))
                        End If
                        If oProperty IsNot Nothing Then oProperty.Value = sbValue.ToString()

                    ElseIf oDefinition.DataType.ToUpper() = "8" Then
                        ' The starting value is the current time rounded through the short
                        ' patterns; a successful TryParse replaces it, and a failed one throws, so
                        ' it never reaches the output.
                        dtValue = CDate(DateTime.Now.ToString(strDateTimeFormat))
                        If oItem.Value.Contains(";") Then
                            For Each oPart As Object In oItem.Value.Split(";"c)
                                If Not DateTime.TryParse(CStr(oPart), dtValue) Then
                                    Throw New Exception(String.Format(My.Resources.InvalidDateTimeValue, oDefinition.Column, oItem.Value))
                                End If
                                sbValue.Append(GetDateTimeValue(oDefinition.DataType, dtValue))
                                sbValue.Append(";")
                            Next
                        Else
                            If Not DateTime.TryParse(oItem.Value, dtValue) Then
                                Throw New Exception(String.Format(My.Resources.InvalidDateTimeValue, oDefinition.Column, oItem.Value))
                            End If
                            sbValue.Append(GetDateTimeValue(oDefinition.DataType, dtValue))
                        End If
                        If oProperty IsNot Nothing Then oProperty.Value = sbValue.ToString()

                    ElseIf oDefinition.DataType.ToUpper() = "CAP_DATA_TYPE_NUMBER" Then
                        If oItem.Value.Contains(";") Then
                            For Each oPart As Object In oItem.Value.Split(";"c)
                                If Not Integer.TryParse(CStr(oPart), iValue) Then
                                    Throw New Exception(String.Format(My.Resources.InvalidInputValue, oItem.Value, oDefinition.Column))
                                End If
                                sbValue.Append(iValue.ToString("f0"))
                                sbValue.Append(";")
                            Next
                        Else
                            If Not Integer.TryParse(oItem.Value, iValue) Then
                                Throw New Exception(String.Format(My.Resources.InvalidInputValue, oItem.Value, oDefinition.Column))
                            End If
                            sbValue.Append(oItem.Value)
                        End If
                        If oProperty IsNot Nothing Then oProperty.Value = sbValue.ToString()

                    Else
                        sbValue.Append(oItem.Value)
                        If oProperty IsNot Nothing Then
                            oProperty.Value = sbValue.ToString()
                            If oProperty.Value.StartsWith("{#") And oProperty.Value.EndsWith("}") Then
                                oProperty.Value = oProperty.Value.Replace("{", "").Replace("#", "").Replace("}", "")
                            End If
                        End If
                    End If
                End If

                ' Length and allowed-value checks work as for document fields, with the length
                ' taken from the text before the first ";" of Format.
                Dim oFormDefinition As IBackendFormDefinition = lstAttributes.FirstOrDefault(Function(t) t.Column = oDestination.ID)
                If oFormDefinition IsNot Nothing AndAlso Not String.IsNullOrEmpty(oFormDefinition.Column) AndAlso oFormDefinition.Column = oDestination.ID Then
                    Dim strPrompt As String = oFormDefinition.Prompt.Replace("$", "").Replace("&", "")
                    Dim strFormat As String = oFormDefinition.Format
                    If Not String.IsNullOrEmpty(strFormat) Then
                        Dim strLength As String = strFormat.Substring(0, strFormat.IndexOf(";"))
                        Dim iLength As Integer = -1
                        If Integer.TryParse(strLength, iLength) Then
                            If Not String.IsNullOrEmpty(oFormDefinition.Values) Then
                                Dim strError As String = ValueAllowed(oFormDefinition, oItem.Value)
                                If Not String.IsNullOrEmpty(strError) Then Throw New Exception(strError)
                            Else
                                If String.IsNullOrEmpty(oItem.Value) Then Return False
                                If oItem.Value.Length > iLength And iLength > 0 Then
                                    Throw New Exception(String.Format(My.Resources.RELEASESTRINGTOOLONG, strPrompt, iLength))
                                End If
                            End If
                        Else
                            Throw New Exception(String.Format(My.Resources.InvalidNumber, strLength))
                        End If
                    End If
                    ' A required destination is checked again against the prompt text, so the
                    ' message names the field label.
                    If oDestination.Required And String.IsNullOrEmpty(oItem.Value) Then
                        Throw New Exception(String.Format(My.Resources.REQUIREDFIELDNOTLINKED, strPrompt))
                    End If
                End If
            End If
        Next

        ' All mapped values of this level were accepted.
        Return True
    End Function

    ''' <summary>
    ''' Checks whether a value is one of the values allowed for the attribute.
    ''' </summary>
    ''' <param name="oAttribtue">Attribute definition</param>
    ''' <param name="strLookingFor">Value to check</param>
    ''' <returns>Error message, or an empty string if the value is allowed</returns>
    ''' <remarks></remarks>
    Private Function ValueAllowed(ByVal oAttribtue As IBackendFormDefinition, ByVal strLookingFor As String) As String
        ' A missing values list or an empty value counts as allowed and returns an empty message.
        If String.IsNullOrEmpty(oAttribtue.Values) Or String.IsNullOrEmpty(strLookingFor) Then Return String.Empty

        ' The "{#...}" wrapper is removed before matching, the same way the property value is
        ' cleaned.
        If strLookingFor.StartsWith("{#") And strLookingFor.EndsWith("}") Then
            strLookingFor = strLookingFor.Replace("{", "").Replace("#", "").Replace("}", "")
        End If

        Dim strFormat As String = oAttribtue.Format
        Dim bYesNo As Boolean = False
        ' Position of the first ";" at or after index 1 of Format; without one the value is
        ' allowed.
        Dim iPos As Integer = strFormat.IndexOf(";", 1)

        If iPos > 0 Then
            ' Example: Format "1;Y;N;" gives iPos 1, finds ";Y;" and ";N;", and 1 + 5 equals the
            ' length 6, so the field is treated as yes/no.
            If strFormat.IndexOf(";Y;", iPos) > 0 And strFormat.IndexOf(";N;") > 0 Then
                If iPos + 5 = strFormat.Length Then bYesNo = True
            End If

            ' Accelerator "&" marks are removed from the list before matching.
            Dim strValues As String = oAttribtue.Values.Replace("&", "")
            iPos = strValues.IndexOf(";")
            If iPos < 0 AndAlso String.IsNullOrEmpty(strValues.Substring(iPos + 1)) Then Return String.Empty

            ' Matching ignores case and needs ";" on both sides: Values ";A;B;" accepts "b"
            ' because ";B;" is found.
            If strValues.ToUpper().IndexOf(";" & strLookingFor.ToUpper() & ";") > -1 Then Return String.Empty
            ' The Format string is searched the same way, so values listed there are accepted too.
            If strFormat.ToUpper().IndexOf(";" & strLookingFor.ToUpper() & ";") > -1 Then Return String.Empty

            Dim strDataType As String = oAttribtue.DataType
            Dim strPrompt As String = oAttribtue.Prompt.Replace("$", "").Replace("&", "")
            ' Yes/no and Boolean fields get the Y-or-N message; other fields get the invalid-input
            ' message with value and label.
            If strDataType = "Boolean" Or bYesNo Then
                Return String.Format(My.Resources.FIELDALLOWYORN, strPrompt)
            Else
                Return String.Format(My.Resources.InvalidInputValue, strLookingFor, strPrompt)
            End If
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Creates (or finds) the folder of one level of the hierarchy.
    ''' </summary>
    ''' <param name="iLevel">Folder level</param>
    ''' <param name="oParentFolder">Parent folder</param>
    ''' <param name="lstTrustees">Folder trustees</param>
    ''' <param name="IsCreateNew">Set when a new folder was created</param>
    ''' <returns>The folder</returns>
    ''' <remarks></remarks>
    Private Function CreateFolder(ByVal iLevel As Integer, ByVal oParentFolder As IBackendFolder, ByVal lstTrustees As List(Of IBackendSecurity), ByRef IsCreateNew As Boolean) As IBackendFolder
        ' Builds or finds the folder for one level. An existing folder with the same name,
        ' visibility and profile under the parent is returned without changes. Otherwise the
        ' level's properties are filled and checked and the folder is created. IsCreateNew is set
        ' only when the create call succeeded.
        Dim oFolderInterface As IDMFolder = CType(m_oConnector, Connector.Connector).FolderInterface
        Dim oNewFolder As IBackendFolder = New BackendFolder
        ' The new folder starts with no properties; the level's fields are added below.
        oNewFolder.Propeties.Clear()

        ' FolderData_n holds the level's serialized settings for profile, visibility, create flag
        ' and retention; the cast throws when it is not a FolderDestination.
        Dim strFolderData As String = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "FolderData_" & iLevel.ToString())
        Dim oFolderDestination As FolderDestination = CType(DestinationSerializer.Deserialize(strFolderData), FolderDestination)
        Dim strFolderName As String = String.Empty

        ' The folder name comes from the level's DOCNAME field, compared without case; only the
        ' first match is used.
        Dim oFolderNames = From oValue In m_oReleaseData.Values
                           Let o = DestinationSerializer.Deserialize(oValue.Destination)
                           Where TypeOf o Is FolderAttributeDestination
                           Let d = CType(o, FolderAttributeDestination)
                           Where d.Level = iLevel And d.ID.ToUpper() = "DOCNAME"
                           Select New With {.Name = oValue.Value}

        Dim oFolderName = oFolderNames.FirstOrDefault()
        If oFolderName IsNot Nothing Then
            strFolderName = oFolderName.Name
        Else
            ' A level with no name field is reported with the too-short message, the same as an
            ' empty name.
            Throw New FolderNameInvalidException(String.Format(My.Resources.FOLDERNAMETOOSHORT, 0))
        End If

        If String.IsNullOrEmpty(strFolderName) Then
            Throw New FolderNameInvalidException(String.Format(My.Resources.FOLDERNAMETOOSHORT, 0))
        End If
        ' Names over 240 characters are rejected before any backend call.
        If strFolderName.Length > 240 Then
            Throw New FolderNameInvalidException(String.Format(My.Resources.FOLDERNAMETOOLONG, 240))
        End If

        oNewFolder.Name = strFolderName
        oNewFolder.ProfileName = oFolderDestination.Profile
        oNewFolder.IsPublic = oFolderDestination.IsPublic
        oNewFolder.IsCreateNewFolder = oFolderDestination.IsCreateNewFolder
        oNewFolder.RetentionDays = oFolderDestination.Retention

        ' Looks for a folder with this name, visibility and profile under the parent's document
        ' number.
        Dim oExistingFolder As IBackendFolder = oFolderInterface.GetExistingFolder(CInt(oParentFolder.DocNumber), oNewFolder.Name, oNewFolder.IsPublic, oNewFolder.ProfileName)
        If oExistingFolder Is Nothing Then
            ' Not found and creation allowed: document number "0" marks the folder as not yet
            ' created.
            If oNewFolder.IsCreateNewFolder Then oNewFolder.DocNumber = CStr(0)
        Else
            ' A match is reused as it is: its number and version are copied, and the method
            ' returns with IsCreateNew still False.
            oNewFolder.DocNumber = oExistingFolder.DocNumber
            oNewFolder.VersionId = oExistingFolder.VersionId
            Return oNewFolder
        End If

        ' When creation is not allowed, the folder gets the next exception folder name from the
        ' backend and is still created below under that name.
        If Not oFolderDestination.IsCreateNewFolder Then
            oNewFolder.Name = oFolderInterface.GetNextExceptionFolderName()
        End If

        ' Collects the level's fields sorted by Order, keeping the source value and required flag
        ' for each.
        Dim oFolderFields = From oValue In m_oReleaseData.Values
                            Let o = DestinationSerializer.Deserialize(oValue.Destination)
                            Where TypeOf o Is FolderAttributeDestination
                            Let d = CType(o, FolderAttributeDestination)
                            Where d.Level = iLevel
                            Order By d.Order
                            Select Id = d.ID, d.Name, d.Required, Source = oValue.Value, Destination = oValue.Destination, d.Level

        Dim oProperty As IBackendProperty
        For Each oField In oFolderFields
            If oField.Level = iLevel Then
                oProperty = New BackendProperty
                oProperty.Name = oField.Id
                ' Required is stored as text on the property.
                oProperty.Required = CStr(oField.Required)
                oProperty.Value = oField.Source
                oNewFolder.Propeties.Add(oProperty)
            End If
        Next

        ' The permission result is checked before any profile lookup; 1 maps to the folder
        ' permission message, 2 to the public-folder message, and any other value lets creation go
        ' on.
        Dim iCanCreate As Integer = oFolderInterface.CanCreateFolder(oNewFolder.IsPublic)
        If iCanCreate = 1 Then
            Throw New Exception(String.Format(My.Resources.FolderInsufficientUserPerms, m_oLogin.Username))
        End If
        If iCanCreate = 2 Then
            Throw New Exception(String.Format(My.Resources.PublicFolderInsufficientUserPerms, m_oLogin.Username))
        End If

        ' Same cache rule as GetDocumentAttributes, and the same shared field. Example: document
        ' profile "D" and folder profile "F" keep replacing each other, so each switch fetches the
        ' forms again.
        Dim strProfileName As String = oNewFolder.ProfileName
        Dim bRefresh As Boolean = True
        If Not String.IsNullOrEmpty(m_strProfileCached) Then
            If strProfileName = m_strProfileCached Then
                bRefresh = False
            Else
                m_strProfileCached = strProfileName
            End If
        Else
            m_strProfileCached = strProfileName
        End If

        Dim oProfile As IBackendProfileForm = m_oConnector.GetAllProfileForms(bRefresh).FirstOrDefault(Function(t) t.Name = strProfileName)
        If oProfile Is Nothing Then
            Throw New ProfileNotFoundException(String.Format(My.Resources.ProfileNotFound, strProfileName), "", "")
        End If

        ' Fills and checks the property values in place, because the list passed is the new
        ' folder's own property list.
        ReleaseFolderFieldsValid(oProfile, oNewFolder.Propeties, iLevel)

        oNewFolder.Trustees = lstTrustees
        Try
            ' When creation fails but a matching folder now exists, that folder's number and
            ' version are used and IsCreateNew stays False; otherwise the original error is thrown
            ' again.
            oFolderInterface.CreateFolder(oParentFolder, oNewFolder)
            IsCreateNew = True
        Catch ex As Exception
            oExistingFolder = oFolderInterface.GetExistingFolder(CInt(oParentFolder.DocNumber), oNewFolder.Name, oNewFolder.IsPublic, oNewFolder.ProfileName)
            If oExistingFolder Is Nothing Then Throw ex
            oNewFolder.DocNumber = oExistingFolder.DocNumber
            oNewFolder.VersionId = oExistingFolder.VersionId
        End Try

        Return oNewFolder
    End Function

    ''' <summary>
    ''' Reads the general release settings into the document.
    ''' </summary>
    ''' <param name="oDocument">Backend Document</param>
    ''' <remarks></remarks>
    Private Sub GetGeneralSettings(ByRef oDocument As IBackendDocument)
        ' Every flag read here is True only when its property reads exactly "True".
        oDocument.PublishDocs = (CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "PublishNewDocs") = "True")
        Dim bVersionByDocNum As Boolean = (CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "VersionDocByDocNum") = "True")

        If bVersionByDocNum Then
            Try
                ' With versioning by document number, the VersionDocument value must convert to a
                ' positive integer. Both a conversion failure and a value below 1 end in the catch
                ' below, which reports the raw value or "null".
                oDocument.DocumentNumber = Convert.ToInt32(m_oReleaseData.Values("VersionDocument").Value)
                If oDocument.DocumentNumber < 1 Then
                    Throw New Exception(String.Format(My.Resources.InvalidDocNum, oDocument.DocumentNumber.ToString()))
                End If
            Catch ex As Exception
                Throw New Exception(String.Format(My.Resources.InvalidDocNum, If(m_oReleaseData.Values("VersionDocument") Is Nothing, "null", m_oReleaseData.Values("VersionDocument").Value)))
            End Try
        Else
            ' Without versioning the document number is 0.
            oDocument.DocumentNumber = 0
        End If

        oDocument.SendToRM = (CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "SendToRM") = "True")
        oDocument.EnableContentSearch = (CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "EnableContentSearch") = "True")

        ' The Retention property is found without regard to case or added when missing, and its
        ' value always comes from the Retention custom property.
        Dim oRetention As IBackendProperty = oDocument.Propeties.FirstOrDefault(Function(t) t.Name.ToUpper() = "Retention".ToUpper())
        Dim iRetention As Integer = 0
        Try
            ' A non-numeric Retention setting is reported as invalid input with the raw text.
            iRetention = Convert.ToInt32(CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Retention"))
        Catch ex As Exception
            Throw New Exception(String.Format(My.Resources.InvalidInputValue, "Retention", CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Retention")))
        End Try
        If oRetention Is Nothing Then
            oRetention = New BackendProperty With {.Name = "Retention"}
            oDocument.Propeties.Add(oRetention)
        End If
        ' Written as a whole number without grouping or decimals.
        oRetention.Value = iRetention.ToString("f0")

        oDocument.AddNewKeywords = (CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "AddKeyword") = "True")

        ' The keyword property is always present after this step, empty when no release value maps
        ' to the keyword destination.
        Dim oKeyword As IBackendProperty = oDocument.Propeties.FirstOrDefault(Function(t) t.Name.ToUpper() = "%KEYWORD".ToUpper())
        If oKeyword Is Nothing Then
            oKeyword = New BackendProperty With {.Name = "%KEYWORD"}
            oDocument.Propeties.Add(oKeyword)
        End If

        Dim oKeywordValues = From x In m_oReleaseData.Values
                             Where x.Destination = "KEYWORD_::1"
                             Select x.Value
        If oKeywordValues IsNot Nothing AndAlso oKeywordValues.Count() > 0 Then
            ' Only the first matching release value is used as the keyword.
            oKeyword.Value = oKeywordValues.ElementAtOrDefault(0)
        Else
            oKeyword.Value = String.Empty
        End If

        ' CP_DUPDOC_0 wins over CP_DUPDOC_1; when neither reads "True" the setting is 2.
        If CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "CP_DUPDOC_0") = "True" Then
            oDocument.DuplicateDocument = 0
        ElseIf CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "CP_DUPDOC_1") = "True" Then
            oDocument.DuplicateDocument = 1
        Else
            oDocument.DuplicateDocument = 2
        End If

        ' Content search needs the full-text flag that GetDocumentAttributes read from the
        ' profile, so InitializeEntities must run before this method.
        Dim bContentSearch As Boolean = (CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "EnableContentSearch") = "True")
        If bContentSearch Then
            If Not m_bIsFullTextEnable Then
                Throw New Exception(My.Resources.FailedToCreateDocumentFullText)
            End If
        End If

        ' ReleaseDoc reads this value right after to decide whether to copy the secondary image
        ' set.
        oDocument.SecondaryImageType = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Secondary Image Type")
    End Sub

    ''' <summary>
    ''' Sets the document trustees, falling back to the folder trustees.
    ''' </summary>
    ''' <param name="oSecurityHelper">Security settings</param>
    ''' <param name="oDocument">Backend Document</param>
    ''' <remarks></remarks>
    Private Sub GetDocumentSecuritySettings(ByVal oSecurityHelper As SecurityHelper, ByRef oDocument As IBackendDocument)
        ' Document trustees are used when there are any; otherwise the folder trustees are used,
        ' and a null helper leaves the document unchanged.
        If oSecurityHelper Is Nothing Then Return

        If oSecurityHelper.DocumentSecurities Is Nothing OrElse oSecurityHelper.DocumentSecurities.Count = 0 Then
            oDocument.Trustees = oSecurityHelper.FolderSecurities
        Else
            oDocument.Trustees = oSecurityHelper.DocumentSecurities
        End If
    End Sub

    ''' <summary>
    ''' Stores the document in the backend folder.
    ''' </summary>
    ''' <param name="backendDocument">Backend Document</param>
    ''' <param name="backendFolder">Backend Folder</param>
    ''' <returns>KfxReturnValue</returns>
    ''' <remarks></remarks>
    Private Function StoreDocument(ByRef backendDocument As IBackendDocument, ByRef backendFolder As IBackendFolder) As KfxReturnValue
        ' Success is returned only when the connector does not throw; its errors reach
        ' ReleaseDoc's handler.
        m_oConnector.ReleaseDocument(backendDocument, backendFolder)
        Return KfxReturnValue.KFX_REL_SUCCESS
    End Function

    ''' <summary>
    ''' Top level function to release document information to the Backend.
    ''' </summary>
    ''' <param name="releaseDataNet">Release Data Adapter which contains all document and profile information.</param>
    ''' <returns>KfxReturnValue</returns>
    ''' <remarks></remarks>
    Public Function ReleaseDoc(ByVal releaseDataNet As IReleaseDataNet) As KfxReturnValue

        ' Runs the whole release of one document. The order matters: InitializeEntities sets the
        ' full-text flag that GetGeneralSettings checks, and GetGeneralSettings sets the secondary
        ' image type that decides the attachment copy. Any exception becomes an error result with
        ' a message sent to the release data.
        Dim strErrorMessage As String = String.Empty
        Dim strDocumentFolderPath As String = String.Empty
        Dim strDocumentFilePath As String = String.Empty
        Dim oSecurityHelper As SecurityHelper = Nothing
        Dim sReleaseValue As KfxReturnValue

        Try
            ' The adapter passed for this call replaces the one given to the constructor; the
            ' Login object keeps the one it was built with.
            m_oReleaseData = releaseDataNet

            ' The result stays an error unless StoreDocument returns.
            sReleaseValue = KfxReturnValue.KFX_REL_ERROR

            Dim oBackendDocument As IBackendDocument
            oBackendDocument = New BackendDocument

            'Load security data into internal cache
            LoadSecurityDataToCache(oSecurityHelper)

            'Initialize entities from fields in the Release Dataset
            InitializeEntities(oBackendDocument)

            'Create Folder Hierarchy
            CreateFolderHierarchy(oSecurityHelper, m_oBackendFolderToRelease)

            'Copy Document(images and text) from the Galtarix Capture working directories to the temp directories
            strDocumentFolderPath = CreateReleaseWorkingFolder()
            ' A second unique working folder keeps the attachment files apart from the primary
            ' document files.
            strDocumentFilePath = CreateReleaseWorkingFolder()
            ' The primary files use the ImageType setting; their parts are marked DOCUMENT.
            CopyDocument(m_oReleaseData, oBackendDocument, strDocumentFolderPath, "DOCUMENT")
            'Set Document level Securities
            GetDocumentSecuritySettings(oSecurityHelper, oBackendDocument)

            GetGeneralSettings(oBackendDocument)

            ' Secondary files are copied only when a type is set and it is not "NONE"; their parts
            ' are marked ATTACHMENT.
            If Not String.IsNullOrEmpty(oBackendDocument.SecondaryImageType) AndAlso Not oBackendDocument.SecondaryImageType = "NONE" Then
                CopyDocument(m_oReleaseData, oBackendDocument, strDocumentFilePath, "ATTACHMENT")
            End If

            'Release document to backend
            sReleaseValue = StoreDocument(oBackendDocument, m_oBackendFolderToRelease)

        Catch ex As Exception
            Dim ExceptionTypes As Boolean = True
            ' Select Case True runs the first Case whose TypeOf test is True; permission errors
            ' are checked before connector and COM errors.
            Select Case ExceptionTypes
                Case TypeOf ex Is UnauthorizedAccessException
                    strErrorMessage = String.Format(My.Resources.FolderInsufficientUserPerms, m_oLogin.Username)

                ' A connector error with a COM inner exception is reported as a lost server
                ' connection; otherwise its own message is shown.
                Case TypeOf ex Is ConnectorException
                    If Not ex.InnerException Is Nothing Then
                        If TypeOf ex.InnerException Is COMException Then
                            strErrorMessage = String.Format(My.Resources.ServerDisconnected, m_oLogin.Username)
                        Else
                            strErrorMessage = ex.Message
                        End If
                    Else
                        strErrorMessage = ex.Message
                    End If

                Case TypeOf ex Is COMException
                    strErrorMessage = String.Format(My.Resources.ServerDisconnected, m_oLogin.Username)

                Case Else
                    strErrorMessage = ex.Message
            End Select

            ' The full exception is logged, while the user gets the mapped message with the
            ' document-error code.
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
            m_oReleaseData.SendMessage(strErrorMessage, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)

            sReleaseValue = KfxReturnValue.KFX_REL_ERROR

        Finally
            ' Runs on success and failure alike: the shared connector instance is destroyed and
            ' both working folders are deleted.
            Connector.Connector.DestroyInstance()
            ' An empty path is harmless here, because Directory.Exists is False for it.
            RemoveRootWorkingFolder(strDocumentFolderPath)
            RemoveRootWorkingFolder(strDocumentFilePath)
        End Try

        Return sReleaseValue

    End Function

    ''' <summary>
    ''' Gets Security settings from Release Dataset
    ''' </summary>
    ''' <param name="oDMSecurity">Instance of DM Security object.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function LoadSecurityDataToCache(ByRef oDMSecurity As SecurityHelper) As Boolean
        ' Reads SecurityDocumentCount entries named SecurityDocument0 to SecurityDocumentN-1, then
        ' the same for folders. A count that is not numeric adds no entries; an entry that fails
        ' to load is skipped and sets the result to False.
        Dim strDocumentSecurityCount As String = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "SecurityDocumentCount")
        Dim lDocumentSecurityCount As Integer = -1
        Dim bAllFine As Boolean = True
        Dim lstDocumentTrustees As New List(Of Galtarix.eDocs.ConnectorInterface.IBackendSecurity)
        Dim lstFolderTrustees As New List(Of Galtarix.eDocs.ConnectorInterface.IBackendSecurity)
        Dim strFolderSecurityCount As String
        Dim sngFolderSecurityCount As Integer

        'Get Document Security Settings if any
        If (Integer.TryParse(strDocumentSecurityCount, lDocumentSecurityCount)) Then
            ' With a count of 3 the keys read are SecurityDocument0, SecurityDocument1 and
            ' SecurityDocument2.
            For index As Integer = 0 To lDocumentSecurityCount - 1
                Try
                    Dim strKeyName As String = "SecurityDocument" & index.ToString()
                    Dim strTrusteeSetting As String = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, strKeyName)
                    Dim oTrusteeObject As Object = DestinationSerializer.Deserialize(strTrusteeSetting)

                    ' A setting that deserializes to another type fails the cast and is skipped by
                    ' the catch.
                    lstDocumentTrustees.Add(CType(oTrusteeObject, Galtarix.eDocs.ConnectorInterface.IBackendSecurity))
                Catch ex As Exception
                    bAllFine = False
                End Try
            Next
        End If

        'Get Folder Security Settings if any
        strFolderSecurityCount = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "SecurityFolderCount")
        sngFolderSecurityCount = -1
        If (Integer.TryParse(strFolderSecurityCount, sngFolderSecurityCount)) Then
            ' Folder trustees follow the same numbering scheme with the SecurityFolder prefix.
            For index As Integer = 0 To sngFolderSecurityCount - 1
                Try
                    Dim strKeyName As String = "SecurityFolder" & index.ToString()
                    Dim strTrusteeSetting As String = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, strKeyName)
                    Dim oTrusteeObject As Object = DestinationSerializer.Deserialize(strTrusteeSetting)

                    lstFolderTrustees.Add(CType(oTrusteeObject, Galtarix.eDocs.ConnectorInterface.IBackendSecurity))
                Catch ex As Exception
                    bAllFine = False
                End Try
            Next
        End If

        ' The helper is created even when some entries failed, holding whatever loaded.
        oDMSecurity = New SecurityHelper(lstDocumentTrustees, lstFolderTrustees)

        ' False means at least one trustee entry could not be read.
        Return bAllFine
    End Function

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Creates Working directory for release
    ''' </summary>
    ''' <returns>Working directory path</returns>
    ''' <remarks></remarks>
    Private Function CreateReleaseWorkingFolder() As String
        Dim strWorkingFolder As String
        Dim strBaseTempFolder As String

        ' Each call makes a new unique subfolder under the image file path of the release data.
        strBaseTempFolder = GetRootWorkingFolder()
        strWorkingFolder = GeneralUtil.TAPCreateUniqueSubDir(strBaseTempFolder)

        Return strWorkingFolder
    End Function

    ''' <summary>
    ''' Gets the root working folder that contains the image files
    ''' </summary>
    ''' <returns>Default root working folder that contains the image files</returns>
    ''' <remarks></remarks>
    Private Function GetRootWorkingFolder() As String
        Return m_oReleaseData.ImageFilePath
    End Function

    ''' <summary>
    ''' Removes working directory folder
    ''' </summary>
    ''' <param name="folderToRemove">Folder to remove</param>
    ''' <remarks></remarks>
    Private Sub RemoveRootWorkingFolder(ByVal folderToRemove As String)
        ' Deletes the folder and its contents. Failures are only logged as warnings, so cleanup
        ' never changes the release result.
        Try
            If IO.Directory.Exists(folderToRemove) Then
                IO.Directory.Delete(folderToRemove, True)
            End If
        Catch ex As Exception
            Logger.Log(ex.Message, False, Logger.TraceLevel.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Copy document images and text to the working folder and create all the parts for release
    ''' </summary>
    ''' <param name="releaseDataNet">Galtarix Capture Release DataAdapter</param>
    ''' <param name="backendDocument">Backend Document</param>
    ''' <param name="strTempWorkingDirectory">Temp directory path</param>
    ''' <param name="strReleaseAs">Attribute that identifies what we're storing (document, folder, index file, etc.)</param>
    ''' <returns>Boolean if document files are copied successfully</returns>
    ''' <remarks></remarks>
    Public Function CopyDocument(ByVal releaseDataNet As IReleaseDataNet, ByRef backendDocument As IBackendDocument, ByVal strTempWorkingDirectory As String, ByVal strReleaseAs As String) As Boolean
        ' Copies the files for one set, primary or attachment, into the working folder and adds a
        ' document part for each file released. The image type name picks the branch for the
        ' document structure. For the primary set, non-image files and the OCR text are added as
        ' well.
        Dim strTempFilePath As String = String.Empty
        Dim strOrigFilePath As String = String.Empty
        Dim strDocumentFileName As String = String.Empty
        Dim strDocumentFileExtension As String
        Dim strDocumentAttributeType As String
        Dim eKCBaseImageType As AC_IMAGE_TYPE
        Dim eDocumentStructure As TAPConstants.DocumentStructure

        If (strReleaseAs.Equals("DOCUMENT")) Then
            ' Primary files use the ImageType custom property; attachments use the secondary type
            ' from GetGeneralSettings.
            strDocumentAttributeType = CustomPropsUtil.ReadCustomProperty(releaseDataNet.CustomProperties, "ImageType")
        Else
            strDocumentAttributeType = backendDocument.SecondaryImageType
        End If

        ' Enum.Parse throws when the setting is not a member name of the image type enum.
        eKCBaseImageType = CType(System.Enum.Parse(GetType(AC_IMAGE_TYPE), strDocumentAttributeType), AC_IMAGE_TYPE)
        eDocumentStructure = GeneralUtil.GetDocumentType(eKCBaseImageType)

        Select Case eDocumentStructure
            Case TAPConstants.DocumentStructure.PDF
                'Release the PDF file and send it to the temp directory
                m_bIsMultiDoc = True
                Dim iImageIndex As Integer
                ' The PDF is expected as working folder + "\" + padded hex document ID +
                ' extension; ID 255 gives "000000FF" before the extension.
                releaseDataNet.CopyGaltarixPDFFileToPath(strTempWorkingDirectory)

                'Check the Pdf file exist
                strTempFilePath = strTempWorkingDirectory & "\" & PadFileName(Hex(releaseDataNet.UniqueDocumentID)) & "." + GeneralUtil.GetImageExtension(eKCBaseImageType)
                If Not File.Exists(strTempFilePath) Then
                    ' A missing PDF is an error when there are no files at all or any of them is
                    ' an image; a batch of only non-image files goes on without a PDF part.
                    If m_oReleaseData.ImageFiles.Count = 0 OrElse DocumentContainsImages(m_oReleaseData) Then
                        Throw New NothingToReleaseException(My.Resources.GaltarixPdfFileNotExist)
                    End If
                Else
                    strDocumentFileName = Path.GetFileName(strTempFilePath)
                    ' iImageIndex is still 0 here, so GetFileNameOfEDocumentByIndex returns at
                    ' once and name and path stay as computed.
                    GetFileNameOfEDocumentByIndex(releaseDataNet, iImageIndex, "PDF", strDocumentFileName, strOrigFilePath, True)
                    AddOneDocumentPart(backendDocument, True, strDocumentFileName, strTempFilePath, strReleaseAs)
                End If

                If (strReleaseAs.Equals("DOCUMENT")) Then
                    ' Non-image files are prepared only for the primary set.
                    ReleaseNonImageFiles(releaseDataNet, strTempWorkingDirectory)
                End If

                ' Every file that has a non-image extension becomes its own non-image part, with
                ' its path rebuilt in the non-image released directory.
                Dim nTotalImages As Short = CShort(releaseDataNet.ImageFiles.Count)
                For iImageIndex = 1 To nTotalImages
                    If (strReleaseAs.Equals("DOCUMENT")) Then
                        Dim ext As String = releaseDataNet.ImageFiles(iImageIndex).NonImageFileExtension
                        If Not String.IsNullOrEmpty(ext) Then
                            strDocumentFileExtension = releaseDataNet.ImageFiles(iImageIndex).NonImageFileExtension
                            GetFileNameOfEDocumentByIndex(releaseDataNet, iImageIndex, strDocumentFileExtension, strDocumentFileName, strOrigFilePath, False)
                            AddOneDocumentPart(backendDocument, False, strDocumentFileName, strOrigFilePath, strReleaseAs)
                        End If
                    End If

                Next

            Case TAPConstants.DocumentStructure.MULTI_PAGE
                'Release or Index an MFF document
                'Copy the MFF document to the temp directory
                m_bIsMultiDoc = True
                Dim iImageIndex As Integer
                Try
                    ' The copy error is wrapped in a new exception with the same message, keeping
                    ' the original as the inner exception.
                    releaseDataNet.ImageFiles.Copy(strTempWorkingDirectory, eKCBaseImageType)
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                End Try
                strOrigFilePath = releaseDataNet.ImageFiles.ReleasedDirectory

                ' Guards the single image part for the multi-page file, since all image pages are
                ' in that one file.
                Dim bAddDocFlag As Boolean = False
                Dim nTotalImages As Short = CShort(releaseDataNet.ImageFiles.Count)
                For iImageIndex = 1 To nTotalImages
                    Dim ext As String = releaseDataNet.ImageFiles(iImageIndex).NonImageFileExtension
                    If Not String.IsNullOrEmpty(ext) Then
                        If (strReleaseAs.Equals("DOCUMENT")) Then
                            strDocumentFileExtension = releaseDataNet.ImageFiles(iImageIndex).NonImageFileExtension
                            GetFileNameOfEDocumentByIndex(releaseDataNet, iImageIndex, strDocumentFileExtension, strDocumentFileName, strOrigFilePath, False)
                            AddOneDocumentPart(backendDocument, False, strDocumentFileName, strOrigFilePath, strReleaseAs)
                        End If
                    Else
                        ' The first image file adds a part for the whole multi-page file; later
                        ' image files add nothing.
                        If Not bAddDocFlag Then
                            strOrigFilePath = strTempWorkingDirectory & "\" & PadFileName(Hex(releaseDataNet.UniqueDocumentID)) & "." + GeneralUtil.GetImageExtension(eKCBaseImageType)
                            strDocumentFileExtension = GeneralUtil.GetImageExtension(eKCBaseImageType)
                            ' With original file names on, this call can rename the file and
                            ' update the path before the part is added.
                            GetFileNameOfEDocumentByIndex(releaseDataNet, iImageIndex, strDocumentFileExtension, strDocumentFileName, strOrigFilePath, True)
                            AddOneDocumentPart(backendDocument, True, "", strOrigFilePath, strReleaseAs)
                            bAddDocFlag = True
                        End If
                    End If
                Next

            Case TAPConstants.DocumentStructure.SINGLE_PAGE
                'Release or Index an SFF document
                'Copy the image files to the temp directory
                m_bIsMultiDoc = False
                ' Counter for fallback page names, starting at 1; it only moves when a page file
                ' is not found under its index name.
                Dim bFirstImage As Short = 1
                Dim iImageIndex As Integer
                Try
                    releaseDataNet.ImageFiles.Copy(strTempWorkingDirectory, eKCBaseImageType)
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                End Try
                strOrigFilePath = releaseDataNet.ImageFiles.ReleasedDirectory

                Dim nTotalImages As Short = CShort(releaseDataNet.ImageFiles.Count)
                For iImageIndex = 1 To nTotalImages
                    Dim ext As String = releaseDataNet.ImageFiles(iImageIndex).NonImageFileExtension
                    If Not String.IsNullOrEmpty(ext) Then
                        If (strReleaseAs.Equals("DOCUMENT")) Then
                            strDocumentFileExtension = releaseDataNet.ImageFiles(iImageIndex).NonImageFileExtension
                            GetFileNameOfEDocumentByIndex(releaseDataNet, iImageIndex, strDocumentFileExtension, strDocumentFileName, strOrigFilePath, False)
                            AddOneDocumentPart(backendDocument, False, strDocumentFileName, strOrigFilePath, strReleaseAs)
                        End If
                    Else
                        strDocumentFileExtension = GeneralUtil.GetImageExtension(eKCBaseImageType)
                        ' Page files are expected as hex index plus extension inside a subfolder
                        ' named by the padded hex document ID; index 10 gives "A".
                        strDocumentFileName = Hex(iImageIndex) & "." + strDocumentFileExtension
                        strOrigFilePath = strTempWorkingDirectory & "\" & PadFileName(Hex(releaseDataNet.UniqueDocumentID))
                        strTempFilePath = strOrigFilePath & "\" & strDocumentFileName

                        ' Example: file 1 is non-image and file 2 is an image; "2" is not found,
                        ' so the name becomes "1" and the counter moves to 2.
                        If Not (File.Exists(strTempFilePath)) Then
                            strDocumentFileName = Hex(bFirstImage) & "." + strDocumentFileExtension
                            strTempFilePath = strOrigFilePath & "\" & strDocumentFileName
                            bFirstImage += 1S
                        End If

                        ' The file may be renamed to its original name first; the part then uses
                        ' the updated path.
                        GetFileNameOfEDocumentByIndex(releaseDataNet, iImageIndex, strDocumentFileExtension, strDocumentFileName, strTempFilePath, True)
                        AddOneDocumentPart(backendDocument, True, strDocumentFileName, strTempFilePath, strReleaseAs)
                    End If
                Next
        End Select

        'Check Document Text is exist or not
        If ((releaseDataNet.TextFiles.Count > 0) And (strReleaseAs.Equals("DOCUMENT"))) Then
            releaseDataNet.TextFiles.Copy(strTempWorkingDirectory)

            ' The copied text is expected under the padded hex document ID with the extension of
            ' the first text file.
            Dim strOrgTextPath As String = strTempWorkingDirectory & "\" & PadFileName(Hex(releaseDataNet.UniqueDocumentID)) & Path.GetExtension(releaseDataNet.TextFiles(1).FileName)

            If File.Exists(strOrgTextPath) Then
                If FileLen(strOrgTextPath) > 0 Then
                    ' Example: ID 26 and a ".txt" text file turn "0000001A.txt" into "OCR1A.txt",
                    ' without the padding zeros.
                    strDocumentFileName = Hex(releaseDataNet.UniqueDocumentID) & Path.GetExtension(releaseDataNet.TextFiles(1).FileName)
                    Dim strNewFilePath As String = strTempWorkingDirectory & "\" & "OCR" + strDocumentFileName
                    File.Copy(strOrgTextPath, strNewFilePath)
                    File.Delete(strOrgTextPath)
                    ' A non-empty text file is moved to its OCR name and added as a part with the
                    ' image flag True.
                    AddOneDocumentPart(backendDocument, True, strDocumentFileName, strNewFilePath, strReleaseAs)
                Else
                    ' An empty text file is deleted and adds no part.
                    File.Delete(strOrgTextPath)
                End If
            End If
        End If

        ' Always True; failures surface as exceptions.
        Return True
    End Function

    ''' <summary>Add Document Part to Backend Document</summary>
    ''' <param name="bIsImage">Flag checking if the document part is image or not.</param>
    ''' <param name="strReleaseAs">Attribute that identifies what we're storing (document, folder, index file, etc.)</param>
    ''' <param name="backendDocument">Backend Document.</param>
    ''' <param name="strFileName">File Name.</param>
    ''' <param name="strFilePath">File Path.</param>
    Private Sub AddOneDocumentPart(ByRef backendDocument As IBackendDocument, ByVal bIsImage As Boolean, ByVal strFileName As String, ByVal strFilePath As String, ByVal strReleaseAs As String)
        ' The part records only the image flag, the source path and the release-as marker; it is
        ' added to the document's part list.
        Dim oPart As IBackendDocumentPart = New BackendDocumentPart
        oPart.IsImage = bIsImage
        oPart.SourcePath = strFilePath
        oPart.ReleaseAs = strReleaseAs
        backendDocument.DocumentParts.Add(oPart)
    End Sub

    ''' <summary>
    ''' Flip origin and destination path if one moved other
    ''' </summary>
    ''' <param name="releaseDataNet">RelaseDataAdapter</param>
    ''' <param name="nCounter">Index of origin image file</param>
    ''' <param name="strFileExtension">Image's file extension</param>
    ''' <param name="strFileName">Destination file name</param>
    ''' <param name="strFilePath">Origin file path</param>
    Private Sub GetFileNameOfEDocumentByIndex(ByVal releaseDataNet As IReleaseDataNet, ByVal nCounter As Integer, ByVal strFileExtension As String, ByRef strFileName As String, ByRef strFilePath As String, ByVal isImage As Boolean)
        ' Index 0 means no source file, so name and path stay as passed.
        If nCounter = 0 Then
            Return
        End If

        ' With original file names, the name becomes the raw original name plus the extension.
        ' Without them, non-image files are named by hex index, so index 10 gives "A." plus the
        ' extension, and image names stay as passed.
        If releaseDataNet.UseOriginalFileNames = 1 Then
            strFileName = releaseDataNet.ImageFiles(nCounter).RawOriginalFileName & "." & strFileExtension
        ElseIf Not isImage Then
            strFileName = Hex(nCounter) & "." & strFileExtension
        End If

        ' For images with original names, the target path is built in the source file's directory.
        ' The file is moved only when the source exists and no file is already at the target, and
        ' only then is the path updated.
        If releaseDataNet.UseOriginalFileNames = 1 AndAlso isImage Then
            Dim droppedFilePath As String = "\" & strFileName
            Dim originFileName As String = System.IO.Path.GetFileName(strFilePath)

            If originFileName <> droppedFilePath Then
                droppedFilePath = System.IO.Path.GetDirectoryName(strFilePath) & droppedFilePath
            End If

            If IO.File.Exists(strFilePath) AndAlso Not File.Exists(droppedFilePath) Then
                File.Move(strFilePath, droppedFilePath)
                strFilePath = droppedFilePath
            End If
        End If

        ' Non-image files are always read from the non-image released directory under the name
        ' just chosen.
        If Not isImage Then
            strFilePath = releaseDataNet.ImageFiles.NonImageFilesReleasedDirectory & "\" & strFileName
        End If
    End Sub

    ''' <summary>
    ''' Modify filename to add padded zeros.
    ''' </summary>
    ''' <param name="strFileName">File name</param>
    ''' <returns>File name with padded zeros.</returns>
    ''' <remarks></remarks>
    Public Function PadFileName(ByVal strFileName As String) As String
        Dim strTemp As String = String.Empty
        Dim i As Short

        ' Left-pads with zeros to eight characters: "FF" has length 2, the loop runs from 2 to 7
        ' and adds six zeros, giving "000000FF". Names of eight characters or more are unchanged.
        For i = CShort(Len(strFileName)) To 7
            strTemp = strTemp & "0"
        Next
        PadFileName = strTemp & strFileName
    End Function

    ''' <summary>
    ''' For MFPDF release the non-image files to its folder
    ''' </summary>
    ''' <param name="releaseDataNet">Galtarix Capture Release Dataset</param>
    ''' <param name="strTempWorkingDirectory">Temp directory</param>
    ''' <remarks></remarks>
    Private Sub ReleaseNonImageFiles(ByVal releaseDataNet As IReleaseDataNet, ByVal strTempWorkingDirectory As String)
        ' Copies all files with image type 0 only when at least one file has a non-image
        ' extension, so the non-image files reach their released directory.
        Dim idx As Integer, bHasNonImageDocs As Boolean
        Dim totalImages As Integer = releaseDataNet.ImageFiles.Count
        For idx = 1 To totalImages
            If Not String.IsNullOrEmpty(releaseDataNet.ImageFiles(idx).NonImageFileExtension) Then
                bHasNonImageDocs = True
                Exit For
            End If
        Next
        If bHasNonImageDocs Then
            releaseDataNet.ImageFiles.Copy(strTempWorkingDirectory, 0)
            'Check if the TIFFs are compressed as need to remove
            Dim strTiffName As String = PadFileName(Hex(releaseDataNet.UniqueDocumentID)) & "." + "TIF"
            ' The ".TIF" under the padded document ID, made by that copy, is deleted so only the
            ' non-image files stay beside the PDF.
            If File.Exists(strTempWorkingDirectory + "\" + strTiffName) Then
                File.Delete(strTempWorkingDirectory + "\" + strTiffName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checking if the document contains the original image files
    ''' </summary>
    ''' <param name="releaseDataNet">Release Data Adapter</param>
    ''' <returns>Boolean if document contains images</returns>
    ''' <remarks>By checking if the non image file extension is empty</remarks>
    Private Function DocumentContainsImages(ByVal releaseDataNet As IReleaseDataNet) As Boolean
        ' True as soon as one file has no non-image extension, which marks it as an image file.
        Dim bHasImage As Boolean = False
        With releaseDataNet
            For idx As Integer = 1 To .ImageFiles.Count
                If String.IsNullOrEmpty(.ImageFiles(idx).NonImageFileExtension) Then
                    bHasImage = True
                    Exit For
                End If
            Next
        End With
        Return bHasImage
    End Function

    ''' <summary>
    ''' Holds date, time and combined date-time patterns taken from the current culture.
    ''' </summary>
    Private Class DATETIMEFORMAT
        '
        'DateTime formats  are: ShortDate, LongDate, ShortTime and LongTime
        '
        Public DATEFORMAT As String
        Public TIMEFORMAT As String
        Public DATETIMEFORMAT As String

        Public Sub New()
            ' use a Thread object to create the formats so that they'll match
            ' the AC regional settings on the machine
            Dim oThread As New Thread(AddressOf DummySub)
            ' The patterns come from a new thread that is never started, read through its
            ' CurrentCulture property.
            DATEFORMAT = oThread.CurrentCulture.DateTimeFormat.ShortDatePattern
            TIMEFORMAT = oThread.CurrentCulture.DateTimeFormat.LongTimePattern

            ' The combined pattern is the short date pattern, a space, then the long time pattern.
            DATETIMEFORMAT = DATEFORMAT & " " & TIMEFORMAT
        End Sub

        'create a dummy sub to reference
        Private Sub DummySub()
        End Sub

    End Class

    ''' <summary>
    ''' Get Value from Document Attribute
    ''' </summary>
    ''' <param name="dataType">Data Type</param>
    ''' <param name="dateTimeValue">From value</param>
    ''' <returns>Datetime value</returns>
    ''' <remarks></remarks>
    Public Function GetDateTimeValue(ByVal dataType As String, ByVal dateTimeValue As DateTime) As String
        ' The format depends on the data type. Type "8" gives the full date pattern.
        ' CAP_DATA_TYPE_DATE gives the first space-separated token of the date pattern containing
        ' "M", and CAP_DATA_TYPE_TIME gives the long time pattern. Any other type returns an empty
        ' string.
        Dim strServerSysFormat As String = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "ServerSysFormat")

        '//default use client settings.
        Dim strDateFormat As String = CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
        Dim strTimeFormat As String = CultureInfo.CurrentCulture.DateTimeFormat.LongTimePattern

        Dim strTempValue As String = String.Empty
        Dim bUseSvrSysFormat As Boolean
        ' With SvrSysFormat "True", the ServerSysFormat text replaces the culture's short date
        ' pattern; the time pattern always comes from the culture.
        bUseSvrSysFormat = (CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "SvrSysFormat") = "True")

        If bUseSvrSysFormat Then
            strDateFormat = strServerSysFormat
        End If

        'Check Datatype of Document Attribute
        'Date
        If dataType.ToUpper() = "8" Then
            strTempValue = dateTimeValue.ToString(strDateFormat)
            'DateTime
        ElseIf dataType.ToUpper() = "CAP_DATA_TYPE_DATE" Then
            Dim aDateTime() As String
            ' Example: "MM/dd/yyyy HH:mm" splits into "MM/dd/yyyy" and "HH:mm", and the first
            ' token with an upper-case "M" is used.
            aDateTime = strDateFormat.Split(New Char() {Chr(32)}, StringSplitOptions.RemoveEmptyEntries)
            Dim sTempDateFormat As String = String.Empty
            For Each sDateFormat As String In aDateTime
                If sDateFormat.Contains("M") Then
                    sTempDateFormat = sDateFormat
                    Exit For
                End If
            Next
            If (String.IsNullOrEmpty(sTempDateFormat)) Then
                ' A date pattern without any upper-case "M" token cannot be used and stops the
                ' release.
                Throw New ReleaseException(My.Resources.INVALID_DATETIME_FORMAT, String.Empty, String.Empty)

            End If
            strTempValue = dateTimeValue.ToString(sTempDateFormat)
            'Time
        ElseIf dataType.ToUpper() = "CAP_DATA_TYPE_TIME" Then
            ' Time values use the client's long time pattern.
            strTempValue = dateTimeValue.ToString(strTimeFormat)
        End If

        Return strTempValue
    End Function

    Private Sub Class_Finalize()

        If Not m_oConnector Is Nothing Then
        End If

    End Sub

#End Region
End Class
