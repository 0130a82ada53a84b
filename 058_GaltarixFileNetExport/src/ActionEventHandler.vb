Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.TAPCommon.TAPEncryption
Imports Galtarix.FileNet.ConnectorInterface

''' <summary>
''' Handles setup action events for the export connector. It keeps links in line with field
''' deletes and renames, converts 8.1 settings on upgrade, and decides whether the setup form
''' opens when the action sequence ends.
''' </summary>
Public Class ActionEventHandler

    Private m_oSetupData As TAPCommon.TAPLib.IReleaseSetupDataNet
    ''' <summary>
    ''' Set once a field delete has touched at least one link. Only KFX_REL_START clears it, so
    ''' it accumulates across events.
    ''' </summary>
    Private m_bIndexDeleteDirty As Boolean

    ''' <summary>
    ''' Set only through SuppressUI, which exists only in DEBUG builds.
    ''' </summary>
    Private m_bSuppressUI As Boolean
    ''' <summary>
    ''' Field events set this and KFX_REL_END consumes it, so at most one form is shown per
    ''' action sequence.
    ''' </summary>
    Private m_bShowUI As Boolean

    ' indicates if state of Index fields changed
    Public ReadOnly Property IndexDeleteDirty() As Boolean
        Get
            Return m_bIndexDeleteDirty
        End Get
    End Property

#Region "Action Events"

    ''' <summary>This is the action event handler for the script</summary>
    ''' <param name="setupData">ReleaseSetupData object</param>
    ''' <param name="ActionID">Identifies which action event is being processed.</param>
    ''' <param name="strData1">Varies with the action event being processed</param>
    ''' <param name="strData2">Varies with the action event being processed</param>
    ''' <returns>Result of processing the action</returns>
    Public Function ActionEvent(ByVal setupData As IReleaseSetupDataNet, ByRef ActionID As KfxActionValue, ByRef strData1 As String, ByRef strData2 As String) As KfxReturnValue
        ' start with good result
        Dim result As KfxReturnValue = KfxReturnValue.KFX_REL_SUCCESS

        ' A missing setup object throws instead of returning an error code.
        If setupData Is Nothing Then
            Throw New ArgumentException(My.Resources.ExceptionReleaseSetupDataActionEvent, "oSetupData")
        End If
        ' Kept in a field because the delete, rename and upgrade routines take no setup
        ' argument and work on the current setup.
        m_oSetupData = setupData

        ' initialize logging
        Logger.InitReleaseSetupData(m_oSetupData, My.Resources.ReleaseScriptName)

        Select Case ActionID
            Case KfxActionValue.KFX_REL_START
                m_bShowUI = False

                ' do any actions that need to happen only when the script is first opened
                m_bIndexDeleteDirty = False

            Case KfxActionValue.KFX_REL_BATCHFIELD_DELETE
                OnFieldDelete(strData1, KfxLinkSourceType.KFX_REL_BATCHFIELD)
                ' The dirty flag is cumulative since START, so once any delete has affected a
                ' link, every later delete also requests the form.
                If m_bIndexDeleteDirty = True Then
                    m_bShowUI = True
                End If

            Case KfxActionValue.KFX_REL_BATCHFIELD_RENAME
                OnFieldRename(strData1, strData2, KfxLinkSourceType.KFX_REL_BATCHFIELD)

            Case KfxActionValue.KFX_REL_BATCHFIELD_INSERT
                ' An inserted field has no link yet, so the form is always requested to let
                ' the user map it.
                m_bShowUI = True

            Case KfxActionValue.KFX_REL_INDEXFIELD_DELETE
                OnFieldDelete(strData1, KfxLinkSourceType.KFX_REL_INDEXFIELD)
                If m_bIndexDeleteDirty = True Then
                    m_bShowUI = True
                End If

            Case KfxActionValue.KFX_REL_INDEXFIELD_RENAME
                OnFieldRename(strData1, strData2, KfxLinkSourceType.KFX_REL_INDEXFIELD)

            Case KfxActionValue.KFX_REL_INDEXFIELD_INSERT
                m_bShowUI = True

            Case KfxActionValue.KFX_REL_UPGRADE
                ' strData2 carries the version being upgraded from. Only an exact "8.1" is
                ' converted; any other value goes to OnUpgrade.
                If (strData2.Equals("8.1")) Then
                    OnUpgradeFromV81()
                    result = KfxReturnValue.KFX_REL_SUCCESS

                Else
                    result = OnUpgrade()

                End If

            ' Apply runs on every END, whether or not the form is then shown.
            Case KfxActionValue.KFX_REL_END
                ' Make sure the data is saved when the setup dialog is called.
                m_oSetupData.Apply()

                If m_bShowUI = True Then
                    ' reset state for next time
                    m_bShowUI = False
                    Dim oSetupForm As New Setup()
                    ' With UI suppressed the form is built but not shown, and the result stays
                    ' success.
                    If (m_bSuppressUI = False) Then
                        result = oSetupForm.ShowForm(m_oSetupData, Me)
                    End If
                End If

            ' These events are ignored by this script:
            Case _
                KfxActionValue.KFX_REL_UNDEFINED_ACTION, _
                KfxActionValue.KFX_REL_IMPORT, _
                KfxActionValue.KFX_REL_BATCHCLASS_RENAME, _
                KfxActionValue.KFX_REL_DOCCLASS_RENAME, _
                KfxActionValue.KFX_REL_RELEASESETUP_DELETE, _
                KfxActionValue.KFX_REL_PUBLISH_CHECK, _
                KfxActionValue.KFX_REL_FOLDERCLASS_INSERT, _
                KfxActionValue.KFX_REL_FOLDERCLASS_RENAME, _
                KfxActionValue.KFX_REL_FOLDERCLASS_DELETE, _
                KfxActionValue.KFX_REL_TABLE_DELETE, _
                KfxActionValue.KFX_REL_TABLE_INSERT, _
                KfxActionValue.KFX_REL_TABLE_RENAME
                ' NOP

            Case Else
                ' should never get here
                Debug.Fail("Unexpected event type in action event")

        End Select

        Return result
    End Function

    ''' <summary>
    ''' Every upgrade source other than 8.1 ends here.
    ''' </summary>
    Public Function OnUpgrade() As KfxReturnValue
        ' no longer supporting upgrade from 6.3.52.
        Return KfxReturnValue.KFX_REL_UNSUPPORTED
    End Function

    Public Sub OnFieldDelete(ByVal fieldName As String, ByVal fieldType As KfxLinkSourceType)
        Dim fieldReference As String

        If (fieldType = KfxLinkSourceType.KFX_REL_BATCHFIELD) Then
            fieldReference = "{$" + fieldName + "}"
        Else
            fieldReference = "{@" + fieldName + "}"
        End If

        ' Matching is by substring, so a token inside a longer constant counts as a reference.
        Dim myLinks = (From l In m_oSetupData.Links
            Where (l.SourceType = fieldType Or l.SourceType = KfxLinkSourceType.KFX_REL_TEXTCONSTANT) AndAlso l.Source.Contains(fieldReference)
            Select l).ToList()

        If myLinks.Count > 0 Then
            m_bIndexDeleteDirty = True
        End If

        For Each oLink In myLinks
            Dim destination As Object = DestinationSerializer.Deserialize(oLink.Destination)
            ' A folder link with Order 0, the first link of its level, is kept but emptied to
            ' a text constant. Other folder orders and all non-folder links are removed.
            If TypeOf destination Is FolderDestination Then
                Dim current = CType(destination, FolderDestination)
                If current.Order = 0 Then
                    oLink.SourceType = KfxLinkSourceType.KFX_REL_TEXTCONSTANT
                    oLink.Source = String.Empty
                Else
                    ' Links are removed by destination, so the destination serves as the link
                    ' key.
                    m_oSetupData.Links.Remove(oLink.Destination)
                End If
            Else
                m_oSetupData.Links.Remove(oLink.Destination)
            End If
        Next
    End Sub

    Public Sub OnFieldRename(ByVal oldValue As String, ByVal newValue As String, ByVal fieldType As KfxLinkSourceType)
        Dim oldName As String
        Dim newName As String

        ' name that goes into link
        If (fieldType = KfxLinkSourceType.KFX_REL_BATCHFIELD) Then
            oldName = "{$" + oldValue + "}"
            newName = "{$" + newValue + "}"
        Else
            oldName = "{@" + oldValue + "}"
            newName = "{@" + newValue + "}"
        End If

        ' search through the links
        Dim oLink As ILink
        ' The links collection is indexed from 1.
        For nIndex As Integer = 1 To m_oSetupData.Links.Count
            ' look at other link information
            oLink = m_oSetupData.Links(nIndex)

            ' look for links that reference this field
            If oLink.SourceType = fieldType Or oLink.SourceType = KfxLinkSourceType.KFX_REL_TEXTCONSTANT Then
                If oLink.Source.Contains(oldName) Then
                    oLink.Source = oLink.Source.Replace(oldName, newName)
                End If
            End If
        Next
    End Sub

    'This function will convert the data which was stored as 8.1 release version 
    'to 8.2 release version.
    Public Sub OnUpgradeFromV81()

        'Getting the process which is currently running.
        Dim currentProc As Process = Process.GetCurrentProcess()

        'Getting the name of current process.
        Dim strProcessName As String = currentProc.ProcessName

        ' Converts 8.1 settings in place: renames keys, rebuilds Folder_Text_Path, adds a
        ' folder class link per user-defined folder, converts folder and document links, maps
        ' the duplicate option, fills Image_Type, re-encrypts credentials, then applies.
        Dim connectorData As New ConvertDataV81

        ' Retrieve the data from OBJECT_STORE key and move it to Object_Store
        Dim strObjectStoreData As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "OBJECT_STORE")

        'Adding new key Object_Store to the key/value pair in save settings and removing the old key "OBJECT_STORE".
        If Not (String.IsNullOrEmpty(strObjectStoreData)) Then
            m_oSetupData.CustomProperties.Remove("OBJECT_STORE")
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Object_Store", strObjectStoreData)
        End If
        ' This must run before FOLDER_LEVELS is rewritten further down, because the path is
        ' built from the old level count.
        Dim strNewFolderPath = connectorData.GetFullFolderPath(m_oSetupData)

        ' An empty result leaves the stored Folder_Text_Path as it was.
        If Not (String.IsNullOrEmpty(strNewFolderPath)) Then
            m_oSetupData.CustomProperties.Remove("Folder_Text_Path")
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Folder_Text_Path", strNewFolderPath)
        End If

        'For each user defined folder a folder class link is added and the folder links of that level are converted.
        Dim intLevel As Integer = 0
        Dim strSrc As String
        Dim strDest As String
        Dim strUserDefinedKey As String
        Dim strUserDefined As String
        ' Probes FCP::n::FUD from 0 up to the property count. Indexes whose value is not
        ' "True" are skipped, so levels number the user-defined folders 0, 1, 2... in key
        ' order.
        For intKey As Integer = 0 To m_oSetupData.CustomProperties.Count
            strUserDefinedKey = "FCP::" & CStr(intKey) & "::FUD"
            strUserDefined = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, strUserDefinedKey)
            If (String.Equals(strUserDefined, "True")) Then
                Dim strFolderClassKey As String = "FCP::" & CStr(intKey) & "::FOC"
                Dim strFolderClass As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, strFolderClassKey)
                Dim fcDestination As New FolderClassDestination()
                fcDestination.Level = intLevel
                If Not String.IsNullOrEmpty(strFolderClass) Then
                    fcDestination.Name = strFolderClass
                Else
                    ' "Folder" is the class name used when no FOC value is stored.
                    fcDestination.Name = "Folder"
                End If
                Dim serializedDest As String = DestinationSerializer.Serialize(fcDestination)
                ' Inside the named server export process the folder class link gets an
                ' undefined source type instead of an index field type.
                If Not (strProcessName.Equals("Agility.Server.ExportConnector")) Then
                    m_oSetupData.Links.Add("", KfxLinkSourceType.KFX_REL_INDEXFIELD, serializedDest)
                Else
                    m_oSetupData.Links.Add("", KfxLinkSourceType.KFX_REL_UNDEFINED_LINK, serializedDest)
                End If
                If (m_oSetupData.Links.Count <> 0) Then
                    ' 8.1 folder links have destinations starting with "FL" followed by the
                    ' FCP index.
                    Dim folderLinks = From tlink In m_oSetupData.Links
                        Where tlink.Destination Like ("FL" & CStr(intKey) & "[!0-9]*")
                        Select tlink.Source, tlink.Destination, tlink.SourceType

                    ' source string getting modified
                    ' thus following for loop is required
                    Dim iCount As Integer = folderLinks.Count
                    ' Each pass removes the first matching link and adds its converted form,
                    ' so re-running the query with ElementAt(0) yields the next unconverted
                    ' link. The count taken beforehand bounds the number of passes.
                    iCount = iCount - 1
                    For i = 0 To iCount

                        Dim folderLink = folderLinks.ElementAt(0)
                        strSrc = connectorData.ConvertSourceFromV81ToV82(folderLink.Source, CStr(folderLink.SourceType))
                        'setting the folder level
                        Dim intFolderOrder As Integer = i
                        ' The symbolic name is the text after the first ';' of the old
                        ' destination.
                        Dim strFolder As String = connectorData.GetFolderSymbolicName(folderLink.Destination)
                        strDest = connectorData.ConvertFolderDestinationFromV81ToV82(strFolder, CStr(intLevel), intFolderOrder)

                        ' Converted links are always text constants because
                        ' ConvertSourceFromV81ToV82 embeds any field reference as a token in
                        ' the source.
                        Dim sourceType As KfxLinkSourceType = KfxLinkSourceType.KFX_REL_TEXTCONSTANT
                        m_oSetupData.Links.Remove(folderLink.Destination)
                        m_oSetupData.Links.Add(strSrc, sourceType, strDest)
                    Next
                End If
                intLevel = intLevel + 1
            End If
        Next
        ' Replace the existing key by FOLDER_LEVELS 
        m_oSetupData.CustomProperties.Remove("FOLDER_LEVELS")
        ' Stores the highest level index, not the count: two user-defined folders give levels
        ' 0 and 1 and store "1"; none stores "-1".
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "FOLDER_LEVELS", (intLevel - 1).ToString())

        'Convert the document links (destinations that begin with DA) as per new version.
        If (m_oSetupData.Links.Count <> 0) Then
            ' 8.1 document links start with "DA"; the part after "::" is the symbolic name.
            Dim docLinks = (From tlink In m_oSetupData.Links
                Where tlink.Destination Like "DA*"
                Select tlink.Source, tlink.Destination, tlink.SourceType).ToList()
            For Each docLink In docLinks
                strSrc = connectorData.ConvertSourceFromV81ToV82(docLink.Source, CStr(docLink.SourceType))
                strDest = connectorData.GetDestinationFromLink(docLink.Destination)
                strDest = connectorData.ConvertDocumentDestinationFromV81ToV82(strDest)
                Dim sourceType As KfxLinkSourceType = KfxLinkSourceType.KFX_REL_TEXTCONSTANT
                m_oSetupData.Links.Remove(docLink.Destination)
                m_oSetupData.Links.Add(strSrc, sourceType, strDest)
            Next
        End If
        'Move the value of DUPLICATE_DOC_OPTION from old version to new version ie value will convert as per new verion like
        'if value is "Release Duplicate" then save value as "True" else as "False" 
        'for the key DUPLICATE_FAILURE_DOC_OPTION.
        Dim strDupKey As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "DUPLICATE_DOC_OPTION")
        ' "Release Duplicate" sets DUPLICATE_DOC_OPTION to "True". Any other non-empty value
        ' leaves that key unchanged and sets DUPLICATE_FAILURE_DOC_OPTION to "True".
        If (Not String.IsNullOrEmpty(strDupKey)) Then
            If strDupKey.Equals("Release Duplicate") Then
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "DUPLICATE_DOC_OPTION", "True")
            Else
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "DUPLICATE_FAILURE_DOC_OPTION", "True")
            End If
        End If
        'Image_Type property was not present in older version, so in the script it is empty.
        'So after retrieving empty Image_Type the image type of the setup data is stored.
        Dim strImageType As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Image_Type")
        If String.IsNullOrEmpty(strImageType) Then
            Dim eImageType As Galtarix.TAPCommon.TAPLib.AC_IMAGE_TYPE
            eImageType = m_oSetupData.ImageType
            If (Not String.IsNullOrEmpty(CStr(eImageType))) Then
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Image_Type", eImageType.ToString())
            Else
                'Storing the Value as Tiff because that value is default value for Image_Type.
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Image_Type", AC_IMAGE_TYPE.MTIFF_G4.ToString())
            End If
        End If

        'Changing the KEY name in lower version. Lower version keyname is USE_PEGADOCID and the same is changed
        'as KEY name CP_USE_PEGADOCID.
        Dim useStrObjId As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "USE_PEGADOCID")
        ' The key is renamed only when it holds a value.
        If (Not String.IsNullOrEmpty(useStrObjId)) Then
            m_oSetupData.CustomProperties.Remove("USE_PEGADOCID")
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "CP_USE_PEGADOCID", useStrObjId)
        End If

        'Changing the encrypted username and password as per new version.
        Dim strUserName = m_oSetupData.UserName
        Dim strPassword = m_oSetupData.Password
        ' Outside the named server export process the stored credentials are first decrypted
        ' with the 8.1 routine. Otherwise they are re-encrypted as stored.
        If Not (strProcessName.Equals("Agility.Server.ExportConnector")) Then
            strUserName = connectorData.DecryptDataV81(0, m_oSetupData.UserName)
            strPassword = connectorData.DecryptDataV81(0, m_oSetupData.Password)
        End If
        Dim crypto As New AscentDataCrypto(m_oSetupData)

        ' AscentDataCrypto (029) has a single encryption mode, so no mode is recorded.

        strUserName = crypto.Encrypt(strUserName)
        strPassword = crypto.Encrypt(strPassword)
        m_oSetupData.UserName = strUserName
        m_oSetupData.Password = strPassword

        'Setting the object id key to release setup data in case of new instance.
        crypto.SaveObjectID()

        ' Calling Apply Method of the ReleaseSetupData object. This completes
        ' the upgrade operation. All information in the CustomProperties now
        ' is written to an installation record.
        m_oSetupData.Apply()
    End Sub

    ''' <summary>
    ''' Suppress UI for unit testing.
    ''' </summary>
    <Conditional("DEBUG")> _
    Friend Sub SuppressUI()
        ' Calls compile away outside DEBUG builds, so release builds never suppress the form.
        m_bSuppressUI = True
    End Sub

    ''' <summary>
    ''' Check the show UI status after the upgrade actions.
    ''' </summary>
    Friend Function GetShowUI() As Boolean
        ' Lets tests check whether the next END would open the form.
        Return m_bShowUI
    End Function
#End Region

End Class
