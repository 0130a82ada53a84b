' Releases captured documents one at a time into a backend repository through an IConnector,
' turning the host's index values into document and folder properties. The constructor sets up the
' crypto helper, a connector with a timeout and the login data, and VerifyLogin opens the
' connection that ReleaseDoc later uses. For each document, ReleaseDoc rebuilds the index-value
' list, loads the configuration once per instance, copies the pages into a temporary folder, fills
' the document metadata, builds the folder chain level by level and stores the document. On every
' failure path the reason is logged and sent to the host, and the result is KFX_REL_ERROR. The
' temporary folder is removed whether the release succeeds or fails.
Imports Galtarix.FileNet.ConnectorInterface
Imports Galtarix.TAPCommon.TAPEncryption
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.ReleaseLib

Partial Public Class Release

    'Fields
    Private m_oCrypto As AscentDataCrypto
    ''' <summary>
    ''' Replaced by the login dialog's connector when a retried login succeeds, so later repository
    ''' calls go through whichever connector was assigned last.
    ''' </summary>
    Private m_oConnector As IConnector
    ''' <summary>
    ''' Document class resolved from DOC_DOC_CLASS in InitializeEntities; GetLinkValues matches
    ''' document destinations against its property classes by symbolic name.
    ''' </summary>
    Private m_oDocClass As IBackendObjectClass
    Private m_oLogin As Login
    ''' <summary>
    ''' These three option fields hold raw custom-property text; ReleaseDoc turns an option on only
    ''' when its text is exactly "True".
    ''' </summary>
    Private m_strIsDuplicateDocumentOption As String
    Private m_strIsFailureDuplicateDocumentOption As String
    Private m_strIsReplaceExistingDocumentOption As String
    ''' <summary>
    ''' Starts empty and is set to m_strRootPath by the first CreateFolderHierarchy call, then kept
    ''' across documents; ReleaseDoc releases directly into it when no folder was created.
    ''' </summary>
    Private m_strParentFolderPath As String
    ''' <summary>
    ''' Keyed by a folder's FullPath and cleared at the start of each ReleaseDoc, so it only
    ''' prevents creating the same path twice within one document.
    ''' </summary>
    Private m_oFolderCache As Dictionary(Of String, IBackendFolder)
    ''' <summary>
    ''' Set only after the configuration has been read successfully, so a failed load is retried on
    ''' the next document.
    ''' </summary>
    Private m_bIsLoaded As Boolean
    ''' <summary>
    ''' Rebuilt by ParserIndexValues for each document; folder and document property mapping both
    ''' read it.
    ''' </summary>
    Private lstIndexValues As List(Of DestinationProperty)
    Private m_isReleaseToUnfileDocuments As Boolean
    Private m_isUseRepositoryID As Boolean
    ''' <summary>
    ''' -1 means no folder levels: the loop 0 To -1 in CreateFolderHierarchy then runs zero times.
    ''' </summary>
    Private m_iFolderLevel As Integer = -1
    ''' <summary>
    ''' Derived from Folder_Text_Path in InitializeEntities and always ends with a backslash.
    ''' </summary>
    Private m_strRootPath As String
    Private m_strObjectStore As String
    Private m_strSeparator As String

    ''' <summary>
    ''' The crypto helper must exist before the connector, which receives it. The folder cache
    ''' starts empty and is refilled for each document.
    ''' </summary>
    Public Sub New(ByRef releaseDataAdapter As IReleaseDataNet)
        m_oCrypto = New AscentDataCrypto(releaseDataAdapter)
        m_oReleaseData = releaseDataAdapter

        Dim iTimeOut As Integer

        Try
            ' A missing CP_EXECTION_TIMEOUT value, or one that does not convert to an Integer,
            ' throws here and falls back to 90.
            iTimeOut = CType(CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "CP_EXECTION_TIMEOUT"), Integer)
        Catch
            iTimeOut = 90
        End Try

        isEnhancedEncryptoForDecryption()

        m_oConnector = New Connector.Connector(m_oCrypto, iTimeOut)

        m_oLogin = New Login(m_oReleaseData)
        m_oFolderCache = New Dictionary(Of String, IBackendFolder)
    End Sub

    'Methods
    Public Function VerifyLogin() As Boolean
        ' Login details are reloaded on every call. If Allow_Login is exactly "True", a failed
        ' connect opens the login dialog; otherwise the connector's last exception is turned into
        ' a message and False is returned.
        m_oLogin.LoadLoginInformation()
        If Not m_oConnector.Connect(m_oLogin.SiteUrl, m_oLogin.Username, m_oLogin.Password) Then
            Dim allowLogin = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Allow_Login")
            If allowLogin = "True" Then
                Return TryToLoginAgain()
            End If

            GetLoginErrorDetails()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Shows the login dialog modally. Only an OK result counts as success; any other result
    ''' reports the connector's last exception the same way a plain failed connect does.
    ''' </summary>
    Private Function TryToLoginAgain() As Boolean
        Dim oSetup As Setup = Nothing
        Dim xForm As New LoginForm(m_oLogin, oSetup, True, False)
        Dim result As Windows.Forms.DialogResult
        Try
            result = xForm.ShowDialog()
            If result = Windows.Forms.DialogResult.OK Then
                ' Adopting the dialog's connector keeps the session the user just opened; without
                ' this, later calls would go through the connector that failed to connect.
                m_oConnector = m_oLogin.Connector
                Return True
            End If
            GetLoginErrorDetails()
            Return False
        Finally
            ' Disposed in Finally, so the form is released even if ShowDialog throws.
            xForm.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Picks a detail message from the first matching exception type. An unmatched or missing
    ''' exception leaves the detail empty, so only the generic "not able to login" text for the site
    ''' URL is reported.
    ''' </summary>
    Private Sub GetLoginErrorDetails()
        Dim strErrorMessage As String = String.Empty
        If TypeOf (m_oConnector.CurrentException) Is IUriException Then
            strErrorMessage = My.Resources.LoginInvalidURLFormat
        ElseIf TypeOf (m_oConnector.CurrentException) Is IServerNotFoundException Then
            strErrorMessage = My.Resources.LoginServerNotFound
        ElseIf TypeOf (m_oConnector.CurrentException) Is IServiceNotFoundException Then
            strErrorMessage = My.Resources.LoginWebserviceNotFound
        ElseIf TypeOf (m_oConnector.CurrentException) Is IConnectionRejectedException Then
            strErrorMessage = My.Resources.LoginInvalidPort
        ElseIf TypeOf (m_oConnector.CurrentException) Is IAuthenticationException Then
            strErrorMessage = My.Resources.LoginInvalidUserPassword
        ElseIf TypeOf (m_oConnector.CurrentException) Is Connector.WSE30MissingException Then
            strErrorMessage = My.Resources.LoginWse203NotFound
        End If
        ' The result is the formatted prefix, a space, then the detail. With no detail a trailing
        ' space remains, which Trim removes for the log only.
        strErrorMessage = String.Format(My.Resources.NotAbleToLogin, m_oLogin.SiteUrl) & " " & strErrorMessage

        Logger.Log(strErrorMessage.Trim, 0, False, Logger.TraceLevel.Error)
        m_oReleaseData.SendMessage(strErrorMessage, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
    End Sub

    ''' <summary>
    ''' Orchestrates one document release. The order matters: parse values, check pages, load
    ''' configuration, make the working folder, copy pages, map document properties, create folders,
    ''' set options, store, then return the repository id. The first failing step ends the release
    ''' with KFX_REL_ERROR.
    ''' </summary>
    Public Function ReleaseDoc(ByRef releaseDataNet As IReleaseDataNet) As KfxReturnValue

        Dim strTempFolder As String = String.Empty
        Dim functionReturnValue As KfxReturnValue
        Dim oBackendDocument As IBackendDocument
        Dim oDocHandler As DocumentHandler

        Try
            ' The host passes the adapter on each call; replacing the field lets every helper
            ' below read the current document's data.
            m_oReleaseData = releaseDataNet

            functionReturnValue = KfxReturnValue.KFX_REL_ERROR
            oBackendDocument = New Connector.BackendDocument
            oDocHandler = New DocumentHandler

            ' Cleared per document so that the last-folder lookup below sees only folders from
            ' this release.
            m_oFolderCache.Clear()

            ' Must run before GetLinkValues and CreateFolderHierarchy, which both read
            ' lstIndexValues.
            ParserIndexValues()

            ' A document with zero pages throws; the outer Catch logs it, sends the message and
            ' returns KFX_REL_ERROR.
            If m_oReleaseData.ImageFiles.Count = 0 Then
                Throw New NothingToReleaseException(My.Resources.NoPagesToRelease)
            End If

            If Not InitializeEntities() Then
                Return KfxReturnValue.KFX_REL_ERROR
            End If

            Try
                ' Creates a unique subfolder under ImageFilePath. Denied access is reported with
                ' that image path instead of falling through to the generic handler.
                strTempFolder = CreateReleaseWorkingFolder()
            Catch uae As UnauthorizedAccessException
                Dim strMessage As String = String.Format(My.Resources.ReleaseWorkingDirectoryCannotAccess, m_oReleaseData.ImageFilePath)
                Logger.Log(strMessage, False, Logger.TraceLevel.Error)
                m_oReleaseData.SendMessage(strMessage, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
                Return KfxReturnValue.KFX_REL_ERROR
            End Try

            ' When the copy fails, the result is KFX_REL_ERROR with no extra message added here.
            If oDocHandler.CopyDocument(m_oReleaseData, oBackendDocument, strTempFolder) Then
                If Not GetLinkValues(oBackendDocument) Then
                    Return KfxReturnValue.KFX_REL_ERROR
                End If

                '---------------------------
                'Create folder structure 
                '---------------------------
                If Not m_isReleaseToUnfileDocuments Then
                    ' Unfiled releases skip folder creation entirely, leaving the cache empty.
                    If Not CreateFolderHierarchy() Then
                        Return KfxReturnValue.KFX_REL_ERROR
                    End If
                End If

                '----------------------------------------
                ' Set Folder path to release the document
                ' if no folder level is defined, then
                ' assume root path
                '----------------------------------------
                Dim strParentFolderPath As String

                ' When folders were created, the document goes into the last cached folder's
                ' FullPath; otherwise it goes into the configured parent path.
                If m_oFolderCache.Count > 0 Then
                    strParentFolderPath = m_oFolderCache.Values.Last.FullPath
                Else
                    strParentFolderPath = m_strParentFolderPath
                End If

                'Other options
                If m_strIsDuplicateDocumentOption = "True" Then
                    oBackendDocument.IsDuplicateAllowed = True
                Else
                    oBackendDocument.IsDuplicateAllowed = False
                End If

                ' As with the duplicate option above, only the exact text "True" enables the
                ' failure and replace options; empty or differently cased values disable them.
                If m_strIsFailureDuplicateDocumentOption = "True" Then
                    oBackendDocument.IsDuplicateFailure = True
                Else
                    oBackendDocument.IsDuplicateFailure = False
                End If

                If m_strIsReplaceExistingDocumentOption = "True" Then
                    oBackendDocument.IsReplaceExistingDocument = True
                Else
                    oBackendDocument.IsReplaceExistingDocument = False
                End If

                '----------------------
                ' Store the document
                '----------------------
                functionReturnValue = StoreDocument(oBackendDocument, strParentFolderPath)

                If functionReturnValue = KfxReturnValue.KFX_REL_SUCCESS Then
                    ' With CP_USE_PEGADOCID set to "True", an Id such as "{AB12-CD34}" loses both
                    ' braces and becomes "idd_AB12-CD34"; otherwise the Id is returned unchanged.
                    If m_isUseRepositoryID Then
                        Dim strRepoID As String = String.Empty

                        'Removing curly brackets from the beginning and end of the Repo Id
                        strRepoID = oBackendDocument.Id.Replace("{", "")
                        strRepoID = strRepoID.Replace("}", "")
                        strRepoID = "idd_" & strRepoID
                        m_oReleaseData.RepositoryDocumentID = strRepoID
                    Else
                        'Return the document ID
                        m_oReleaseData.RepositoryDocumentID = oBackendDocument.Id
                    End If
                End If
            Else
                functionReturnValue = KfxReturnValue.KFX_REL_ERROR
            End If
        Catch ex As Exception
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
            m_oReleaseData.SendMessage(ex.Message, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
            functionReturnValue = KfxReturnValue.KFX_REL_ERROR
        Finally
            ' Runs after early Returns as well. If no working folder was made, strTempFolder is
            ' empty and Directory.Exists returns False, so nothing is deleted.
            RemoveRootWorkingFolder(strTempFolder)
            Logger.Close()
        End Try

        Return functionReturnValue

    End Function

    ''' <summary>
    ''' Returns KFX_REL_SUCCESS only when the connector call returns without throwing. Any exception
    ''' is mapped to a readable message, logged along with the full exception text, sent to the
    ''' host, and yields KFX_REL_ERROR.
    ''' </summary>
    Private Function StoreDocument(ByRef backendDocument As IBackendDocument, ByRef strParentFolder As String) As KfxReturnValue
        Dim strUnfileDoc As String

        Dim functionReturnValue As KfxReturnValue

        Try
            functionReturnValue = KfxReturnValue.KFX_REL_ERROR

            ' Re-reads the same property that InitializeEntities stored. When it is "True", the
            ' document is released with an empty path and the unfiled flag, and strParentFolder is
            ' ignored.
            strUnfileDoc = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "UNFILE_DOCUMENT_FOLDER")

            If strUnfileDoc = "True" Then
                m_oConnector.ReleaseDocument(backendDocument, "", True)
            Else
                m_oConnector.ReleaseDocument(backendDocument, strParentFolder, False)
            End If

            functionReturnValue = KfxReturnValue.KFX_REL_SUCCESS
        Catch ex As Exception
            Dim strMessage As String = String.Empty

            ' Select Case True takes the first branch whose type test matches ex. Item names and
            ' messages are taken from the connector's CurrentException, not from ex itself.
            Select Case True
                Case TypeOf ex Is IDuplicateDocumentException
                    strMessage = String.Format(My.Resources.ReleaseDupDocumentFail, m_oConnector.CurrentException.OffendingItemName)
                Case TypeOf ex Is IMissingRequiredPropertyException
                    strMessage = My.Resources.ReleaseReqDocPropNoValue
                Case TypeOf ex Is IObjectNotFoundException
                    strMessage = String.Format(My.Resources.ReleaseInvalidFolderPath, strParentFolder)
                Case TypeOf ex Is IBadValueException
                    strMessage = m_oConnector.CurrentException.Message
                    ' Swaps symbolic names for display names in the backend message. For example,
                    ' "... for property InvNo " becomes "... for property Invoice Number " when
                    ' one metadata item has those two names; Item is indexed from 1.
                    For i As Integer = 1 To backendDocument.MetaData.Count
                        strMessage = strMessage.Replace("for property " & backendDocument.MetaData.Item(i).SymbolicName & " ", "for property " & backendDocument.MetaData.Item(i).DisplayName & " ")
                    Next
                Case TypeOf ex Is IInvalidIDValueException
                    strMessage = String.Format(My.Resources.DocPropDataTypeMismatch, m_oConnector.CurrentException.OffendingItemName)
                Case TypeOf ex Is IConversionException
                    strMessage = String.Format(My.Resources.DocPropDataTypeMismatch, m_oConnector.CurrentException.OffendingItemName)
                Case TypeOf ex Is ITitleTooLongException
                    strMessage = My.Resources.DocTitleTooLong
                Case TypeOf ex Is IInvalidTitleException
                    strMessage = My.Resources.DocTitleInvalidChars
                Case TypeOf ex Is IAccessDeniedException
                    ' The stored username is encrypted, so it is decrypted only to name the user
                    ' in the message.
                    strMessage = String.Format(My.Resources.ReleaseInsufficientUserPerms, m_oCrypto.Decrypt(m_oLogin.Username))
                Case Else
                    strMessage = ex.Message
            End Select

            Logger.Log(strMessage, 0, False, Logger.TraceLevel.Error)
            Logger.Log(ex.ToString, 0, False, Logger.TraceLevel.Error)
            m_oReleaseData.SendMessage(strMessage, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
        End Try

        Return functionReturnValue
    End Function

    ''' <summary>
    ''' Builds lstIndexValues from the host's values and repairs entries whose value contains
    ''' "(null)". Such entries are rebuilt from their source text, using values passed under
    ''' destinations prefixed FIXINDEXNULL_.
    ''' </summary>
    Private Sub ParserIndexValues()

        Dim FIXINDEXNULL As String = "FIXINDEXNULL_"


        ' Values whose destination starts with FIXINDEXNULL_ are lookup data only and never become
        ' properties.
        lstIndexValues = (From v In m_oReleaseData.Values
                          Let o = DestinationSerializer.Deserialize(v.Destination)
                          Where Not v.Destination.StartsWith(FIXINDEXNULL)
                          Select New DestinationProperty With {.Destination = o, .Source = v.SourceName, .Value = v.Value}).ToList()

        Dim lstResults As List(Of DestinationProperty) = (From ITemValue In lstIndexValues Where ITemValue.Value.Contains("(null)")).ToList

        If lstResults IsNot Nothing AndAlso lstResults.Count > 0 Then
            Dim oFields As New Dictionary(Of String, String)
            Dim mTemp = From item In m_oReleaseData.Values
                        Where item.Destination.StartsWith(FIXINDEXNULL)

            If mTemp IsNot Nothing Then
                For Each IValue As Galtarix.ReleaseLib.IValue In mTemp
                    Dim strSource As String = IValue.SourceName

                    If IValue.SourceType = Galtarix.ReleaseLib.KfxLinkSourceType.KFX_REL_INDEXFIELD Then
                        ' Index-field keys are wrapped as "{@Name}" so they match placeholders in
                        ' source text. A second value with the same key makes Add throw, which
                        ' ReleaseDoc's handler reports.
                        strSource = "{@" & strSource & "}"
                    End If

                    oFields.Add(strSource, IValue.Value)
                Next
            End If

            For Each oitem As DestinationProperty In lstResults
                ' Marks the placeholder boundaries before splitting. For example, "{@Inv}-{@Code}"
                ' becomes "^{@Inv}^-^{@Code}^" and splits into "{@Inv}", "-", "{@Code}". With Inv
                ' = "42" and Code = "A7", the result is "42-A7".
                Dim strtoreplace As String = oitem.Source.Replace("{", "^{").Replace("}", "}^")
                Dim strNewText As String = String.Empty
                Dim arrSplit() As String

                arrSplit = strtoreplace.Split(New Char() {"^"c}, StringSplitOptions.RemoveEmptyEntries)

                For i As Integer = 0 To arrSplit.Length - 1
                    Dim strlabel As String = arrSplit(i)

                    ' A placeholder with no matching key contributes nothing, so it disappears
                    ' from the rebuilt value.
                    If strlabel.StartsWith("{") Then
                        If oFields.ContainsKey(strlabel) Then
                            strNewText &= oFields(strlabel)
                        End If
                    Else
                        strNewText &= strlabel
                    End If
                Next

                Dim itemToAdd As New DestinationProperty()
                itemToAdd.Source = oitem.Source
                itemToAdd.Destination = oitem.Destination
                itemToAdd.Value = strNewText

                ' Removing and re-adding moves each repaired entry to the end of lstIndexValues;
                ' later queries filter by destination type and level, not by position.
                lstIndexValues.Remove(oitem)
                lstIndexValues.Add(itemToAdd)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Creates or reuses one folder per configured level, from level 0 up to FOLDER_LEVELS. Each
    ''' folder's parent is the previous level's folder, or the configured parent path for the first
    ''' folder. Returns False after reporting the first failure.
    ''' </summary>
    Private Function CreateFolderHierarchy() As Boolean

        'Cycle through each folder level and create the specified folder class
        'Build up the folder path to use when releasing the document

        Dim oBEFolder As IBackendFolder = Nothing
        Dim oLastFolder As IBackendFolder = Nothing

        Try
            ' The parent path is set only once per instance, so later documents keep the value
            ' chosen here.
            If String.IsNullOrEmpty(m_strParentFolderPath) Then m_strParentFolderPath = m_strRootPath

            'If no valid folder level is specified, get the sub folders of the parent folder
            If m_iFolderLevel < 0 And m_strParentFolderPath <> "\" Then
                ' Runs only when no folder levels are configured and the parent is not the
                ' backslash path. The names are not kept; an exception raised here, such as a
                ' missing folder, is mapped in the Catch below.
                m_oConnector.GetSubfolderNames(m_strParentFolderPath)
            End If

            ' FOLDER_LEVELS of 2 gives levels 0, 1 and 2; the default of -1 gives no iterations.
            For i As Integer = 0 To m_iFolderLevel
                ' A level with no folder-class destination is skipped. Two such destinations on
                ' one level make SingleOrDefault throw, which reaches Case Else below.
                Dim oFolderDest = (From v In lstIndexValues Where TypeOf (v.Destination) Is FolderClassDestination Let d = DirectCast(v.Destination, FolderClassDestination) Where d.Level = i Select d).SingleOrDefault()

                If oFolderDest IsNot Nothing Then
                    'Find folder class in repository
                    Dim oObjClass As IBackendObjectClass = m_oConnector.GetObjectClassByName(oFolderDest.Name, IBackendObjectClass.ObjectClassType.FolderClass)

                    'Folder Class Not Found
                    If oObjClass Is Nothing Then
                        Dim strMessage As String = String.Format(My.Resources.FolderClassNotFoundRelease, oFolderDest.Name)
                        Throw New FolderNameNotFoundException(strMessage)
                    End If

                    'Check if Parent exists
                    'for level=0 store in root folder. 
                    Dim strParentFolder As String

                    ' Skipped levels leave oLastFolder unchanged, so the next folder nests under
                    ' the last folder actually created.
                    If (oLastFolder Is Nothing) Then
                        strParentFolder = m_strParentFolderPath
                    Else
                        strParentFolder = oLastFolder.FullPath
                    End If

                    oBEFolder = New Connector.BackendFolder
                    oBEFolder.ClassName = oObjClass.SymbolicName
                    oBEFolder.ParentPath = strParentFolder

                    'Set Folder Update Meta Data
                    Dim oMetaData As IBackendPropertyCollection = oBEFolder.MetaData

                    ' Maps each folder destination on this level to a folder-class property by
                    ' symbolic name. One unknown property aborts the whole release.
                    For Each oResult In (From value In lstIndexValues Where TypeOf (value.Destination) Is FolderDestination Let d = DirectCast(value.Destination, FolderDestination) Where d.Level = oFolderDest.Level Select FolderDestination = d, value.Value)
                        Dim strBackendValue As String = oResult.Value
                        Dim oFolderProperty = (From t In oObjClass.PropertyClasses Where t.SymbolicName = oResult.FolderDestination.SymbolicName).FirstOrDefault()

                        If oFolderProperty IsNot Nothing Then
                            AddBackendValue(oMetaData, oFolderProperty, strBackendValue)
                        Else
                            Dim strMessage As String = String.Format(My.Resources.FolderPropertyMissing, oResult.FolderDestination.Name)
                            Logger.Log(strMessage, 0, False, Logger.TraceLevel.Error)
                            m_oReleaseData.SendMessage(strMessage, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)

                            Return False
                        End If
                    Next

                    'Check if the folder is already known
                    'Create Folder if not found 

                    If String.IsNullOrEmpty(oBEFolder.Name) Then
                        ' Name is read after the metadata has been filled. A folder that ends up
                        ' with no name cannot be created, so the release stops here.
                        Logger.Log(My.Resources.MissingFolderName, 0, False, Logger.TraceLevel.Error)
                        m_oReleaseData.SendMessage(My.Resources.MissingFolderName, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
                        Return False
                    Else
                        ' Repeated paths within one document reuse the cached folder instead of
                        ' calling CreateFolder again.
                        If m_oFolderCache.ContainsKey(oBEFolder.FullPath) Then
                            oBEFolder = m_oFolderCache.Item(oBEFolder.FullPath)
                        Else
                            m_oConnector.CreateFolder(oBEFolder)
                            m_oFolderCache.Add(oBEFolder.FullPath, oBEFolder)
                        End If
                    End If

                    oLastFolder = oBEFolder
                End If
            Next
        Catch ex As Exception
            Dim strMessage As String = String.Empty

            ' Path-related messages name m_strParentFolderPath, the configured starting path, and
            ' not the parent of the level that failed.
            Select Case True
                Case TypeOf ex Is IMissingRequiredPropertyException
                    strMessage = String.Format(My.Resources.ReleaseReqFolderPropNoValue, m_oConnector.CurrentException.OffendingItemName)
                Case TypeOf ex Is IAccessDeniedException
                    strMessage = String.Format(My.Resources.FolderInsufficientUserPerms, m_oCrypto.Decrypt(m_oLogin.Username))
                Case TypeOf ex Is IObjectNotFoundException
                    strMessage = String.Format(My.Resources.ReleaseInvalidFolderPath, m_strParentFolderPath)
                Case TypeOf ex Is IInvalidFolderNameException
                    strMessage = String.Format(My.Resources.ReleaseInvalidFolderName, m_strParentFolderPath)
                Case TypeOf ex Is IBadValueException
                    strMessage = m_oConnector.CurrentException.Message
                    'When folder property value is invalid 
                    If oBEFolder IsNot Nothing Then
                        ' Same symbolic-to-display name substitution as in StoreDocument, applied
                        ' to the folder being built when the error occurred.
                        For i As Integer = 1 To oBEFolder.MetaData.Count
                            strMessage = strMessage.Replace("for property " & oBEFolder.MetaData.Item(i).SymbolicName & " ", "for property " & oBEFolder.MetaData.Item(i).DisplayName & " ")
                        Next
                    End If
                Case TypeOf ex Is IInvalidIDValueException
                    strMessage = String.Format(My.Resources.FolderPropDataTypeMismatch, m_oConnector.CurrentException.OffendingItemName)
                Case TypeOf ex Is IConversionException
                    strMessage = String.Format(My.Resources.FolderPropDataTypeMismatch, m_oConnector.CurrentException.OffendingItemName)
                Case TypeOf ex Is IFolderNotFoundException
                    strMessage = String.Format(My.Resources.ReleaseInvalidFolderPath, m_strParentFolderPath)
                Case Else
                    strMessage = ex.Message
            End Select

            Logger.Log(strMessage, 0, False, Logger.TraceLevel.Error)
            Logger.Log(ex.ToString, 0, False, Logger.TraceLevel.Error)
            m_oReleaseData.SendMessage(strMessage, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Sets the document class and adds one metadata entry for each document destination. A
    ''' destination without a matching property class reports the missing property and returns
    ''' False. Any other exception is logged and sent, and also returns False.
    ''' </summary>
    Private Function GetLinkValues(ByRef backendDocument As IBackendDocument) As Boolean
        Try
            backendDocument.DocumentClassSymbolicName = m_oDocClass.SymbolicName

            Dim oMetaData As IBackendPropertyCollection = backendDocument.MetaData

            For Each oResult In (From v In lstIndexValues Where TypeOf (v.Destination) Is DocumentDestination Let d = DirectCast(v.Destination, DocumentDestination) Select Destination = d, v.Value)
                Dim oDocumentProperty As IBackendPropertyClass = (From t In m_oDocClass.PropertyClasses Where t.SymbolicName = oResult.Destination.SymbolicName).FirstOrDefault()

                If oDocumentProperty IsNot Nothing Then
                    ' Passing the destination carries its IsSearchable flag; folder properties are
                    ' added without one.
                    AddBackendValue(oMetaData, oDocumentProperty, oResult.Value, oResult.Destination)
                Else
                    Dim strMessage As String = String.Format(My.Resources.DocPropMissing, oResult.Destination.Name)
                    Logger.Log(strMessage, 0, False, Logger.TraceLevel.Error)
                    m_oReleaseData.SendMessage(strMessage, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
                    Return False
                End If
            Next

            Return True
        Catch ex As Exception
            Logger.Log(ex.Message, 0, False, Logger.TraceLevel.Error)
            m_oReleaseData.SendMessage(ex.Message, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Reads the configuration and resolves the repository classes only on the first successful
    ''' call per instance; later calls return True at once. Object-store access errors name the
    ''' decrypted user and the store.
    ''' </summary>
    Private Function InitializeEntities() As Boolean
        Try

            If Not m_bIsLoaded Then
                ' A missing or non-numeric FOLDER_LEVELS gives -1, meaning no folder levels.
                If Not Integer.TryParse(CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "FOLDER_LEVELS"), m_iFolderLevel) Then
                    m_iFolderLevel = -1
                End If

                m_strObjectStore = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Object_Store")
                Dim strFolderText As String = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "Folder_Text_Path")
                ' Cuts the store name, the root-folder text and one separator from the front of
                ' the path. For example, with a 3-character store and 4-character root text, the
                ' first 8 characters are removed and the rest is kept.
                m_strRootPath = strFolderText.Remove(0, m_strObjectStore.Length + My.Resources.RootFolder.Length + 1)

                If Not m_strRootPath.EndsWith("\") Then m_strRootPath = m_strRootPath & "\"

                ' The store must be selected before class lists are loaded, and both class types
                ' must be loaded before GetObjectClassByName is called here and in
                ' CreateFolderHierarchy.
                m_oConnector.SetCurrentObjectStore(m_strObjectStore)
                m_oConnector.GetObjectClasses(IBackendObjectClass.ObjectClassType.DocumentClass)
                m_oConnector.GetObjectClasses(IBackendObjectClass.ObjectClassType.FolderClass)

                Dim strDocClass As String = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "DOC_DOC_CLASS")
                m_oDocClass = m_oConnector.GetObjectClassByName(strDocClass, IBackendObjectClass.ObjectClassType.DocumentClass)
                If m_oDocClass Is Nothing Then
                    Dim strMessage As String = String.Format(My.Resources.DocObjectClassNotFound, strDocClass)
                    Logger.Log(strMessage, False, Logger.TraceLevel.Error)
                    m_oReleaseData.SendMessage(strMessage, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
                    Return False
                End If

                m_isReleaseToUnfileDocuments = (CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "UNFILE_DOCUMENT_FOLDER") = "True")

                'Other options
                m_strIsDuplicateDocumentOption = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "DUPLICATE_DOC_OPTION")
                m_strIsFailureDuplicateDocumentOption = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "DUPLICATE_FAILURE_DOC_OPTION")
                m_strIsReplaceExistingDocumentOption = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "REP_DUPLICATE_DOC_OPTION")

                m_strSeparator = CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "MULTI_VALUE_SEPARATOR")
                m_isUseRepositoryID = (CustomPropsUtil.ReadCustomProperty(m_oReleaseData.CustomProperties, "CP_USE_PEGADOCID") = "True")
            End If

            ' Reached only after every setting has been read without error.
            m_bIsLoaded = True

            Return True
        Catch ex As Exception
            ' Store lookup and store permission failures share one message; anything else is
            ' reported with its own text.
            If TypeOf (ex) Is IObjectStoreNotFoundException OrElse TypeOf (ex) Is INoAccessToObjectStoreException Then
                Dim strMessage As String = String.Format(My.Resources.UserNoPermissionObjStore, m_oCrypto.Decrypt(m_oLogin.Username), m_strObjectStore)
                Logger.Log(strMessage, 0, False, Logger.TraceLevel.Error)
                m_oReleaseData.SendMessage(strMessage, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
            Else
                Logger.Log(ex.Message, False, Logger.TraceLevel.Error)
                m_oReleaseData.SendMessage(ex.Message, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
            End If
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Adds nothing when strValue is null or empty, so blank index values leave the property unset.
    ''' Otherwise it copies the property class's names and type into a new property and fills its
    ''' value list.
    ''' </summary>
    Private Sub AddBackendValue(ByRef metaData As IBackendPropertyCollection, ByRef backendProperty As IBackendPropertyClass, ByVal strValue As String, Optional ByVal oDocumentDestination As DocumentDestination = Nothing)
        Try
            If Not String.IsNullOrEmpty(strValue) Then
                Dim metaDataValue As IBackendProperty = New Connector.BackendProperty()

                metaDataValue.DisplayName = backendProperty.DisplayName
                metaDataValue.SymbolicName = backendProperty.SymbolicName
                metaDataValue.DataType = backendProperty.DataType
                metaDataValue.HasMultiValues = backendProperty.HasMultiValues

                If oDocumentDestination IsNot Nothing Then
                    metaDataValue.IsSearchable = oDocumentDestination.IsSearchable
                End If

                If backendProperty.HasMultiValues Then
                    ' Split on the configured separator; "a;b" with ";" gives two values. An empty
                    ' separator leaves the whole string as one value.
                    Dim arrData() As String = Split(strValue, m_strSeparator)
                    Dim j As Short

                    For j = LBound(arrData) To UBound(arrData)
                        metaDataValue.Value.Add(arrData(j))
                    Next j
                Else
                    metaDataValue.Value.Add(strValue)
                End If

                metaData.Add(metaDataValue)
            End If
        Catch ex As Exception
            Logger.Log(ex.Message, True, Logger.TraceLevel.Error)
            ' Rethrown so that the calling method's handler can map the error to a release
            ' message.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Each release gets its own uniquely named folder under ImageFilePath, so concurrent or
    ''' repeated releases do not share files.
    ''' </summary>
    Private Function CreateReleaseWorkingFolder() As String
        Dim strRootWorkingFolder As String = GetRootWorkingFolder()
        Return GeneralUtil.TAPCreateUniqueSubDir(strRootWorkingFolder)
    End Function

    Private Function GetRootWorkingFolder() As String
        Return m_oReleaseData.ImageFilePath
    End Function

    ''' <summary>
    ''' Deletes recursively. A failed delete is only logged as a warning, so cleanup never changes
    ''' the release result.
    ''' </summary>
    Private Sub RemoveRootWorkingFolder(ByVal folderToRemove As String)
        Try
            If IO.Directory.Exists(folderToRemove) Then
                IO.Directory.Delete(folderToRemove, True)
            End If
        Catch ex As Exception
            Logger.Log(ex.Message, False, Logger.TraceLevel.Warning)
        End Try
    End Sub

    Private Sub isEnhancedEncryptoForDecryption()
        ' AscentDataCrypto (029) has a single encryption mode, so there is no mode to choose.
    End Sub
End Class
