''' <summary>
''' Keeps the shared scanner profile folders of this client and a server in step.
''' SetServerSharedProfileXML stores the server's profile XML and compares it with the XML the local
''' ScanSource object reports. That comparison fills a get list of folders to download and a put
''' list of folders to upload, so it must run before GetSharedProfiles or SendIfNeeded has anything
''' to do. GetSharedProfiles downloads the get list into a "SharedScannerProfiles" subfolder of a
''' working path, and UpdateTransferredProfiles later applies that subfolder to the ScanSource and
''' deletes it. SendIfNeeded copies the put list into a temporary folder named by a GUID, uploads
''' it, requests a server action and stores the GUID in LastTID. Failures are logged and set a flag
''' that HasError reads and ClearError resets, and Dispose releases the ScanSource.
''' </summary>
Friend Class ACISharedProfiles
    Implements IDisposable

#Region "Member Variables"
    Private Const THIS_FILE As String = "ACISharedProfiles"

    ''' <summary>
    ''' Server XML from the last SetServerSharedProfileXML call. GetSharedProfiles also saves it
    ''' next to the downloaded folders.
    ''' </summary>
    Private m_strServerXML As String
    ''' <summary>
    ''' Key is the server's folder name and value is the server's modified date-time.
    ''' CompareSharedProfileXML rebuilds it on each call.
    ''' </summary>
    Private m_oGetFolderList As System.Collections.Hashtable
    ''' <summary>
    ''' Key is a folder name and value is the client's modified date-time. These are the folders the
    ''' client holds in a newer state, or holds alone.
    ''' </summary>
    Private m_oPutFolderList As System.Collections.Hashtable
    ''' <summary>
    ''' Declared as Object, so every call on it is late-bound and resolved at run time.
    ''' </summary>
    Private m_oScanSource As Object
    ''' <summary>
    ''' GUID of the upload that the last SendIfNeeded call completed, or empty when that call sent
    ''' nothing.
    ''' </summary>
    Private m_strLastTID As String
#End Region

#Region "Constants"
    ''' <summary>
    ''' GetSharedProfiles and UpdateTransferredProfiles both add this name to the working folder, so
    ''' they meet at the same subfolder.
    ''' </summary>
    Private Const cm_strProfileParentFolder As String = "SharedScannerProfiles"
#End Region

#Region "New Methods"
    ''' <summary>
    ''' Set by each public method when it catches a failure. It stays set until ClearError, so one
    ''' check can cover a series of calls.
    ''' </summary>
    Private m_bHasError As Boolean
    Sub New()
        m_oGetFolderList = New System.Collections.Hashtable
        m_oPutFolderList = New System.Collections.Hashtable
        ' CreateObject resolves the ProgID at run time and throws if the COM class is not
        ' registered.
        m_oScanSource = CreateObject("Galtarix.AscentCapture.ScanSource.ScanSource")
        m_bHasError = False
    End Sub
    Public Sub ClearError()
        m_bHasError = False
    End Sub

    Public Function HasError() As Boolean
        Return m_bHasError
    End Function

    ''' <summary>
    ''' When True, SetServerSharedProfileXML returns before storing or comparing, and SendIfNeeded
    ''' does nothing. GetSharedProfiles does not check it and acts on whatever get list is left.
    ''' </summary>
    Public Property DisableSharingProfiles As Boolean = False

    Public Sub SetServerSharedProfileXML(ByVal strServerXML As String)
        Try
            If DisableSharingProfiles Then
                Return
            End If
            m_strServerXML = strServerXML
            ' A failed comparison is raised again by LogError inside CompareSharedProfileXML, so
            ' it lands in this catch and is logged a second time with the flag set.
            CompareSharedProfileXML()
        Catch ex As Exception
            m_bHasError = True
            LogError(Err.Number, 0, 0, "ACISharedProfiles.SetServerSharedProfileXML", Erl(), Err.Description, False)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only if at least one folder downloaded. An empty get list leaves by Exit Try
    ''' without a Return, and so does a caught error, so the function gives the default False.
    ''' </summary>
    Public Function GetSharedProfiles(ByVal strWorkingPathFolder As String, _
                                      ByVal oActivity As clsACIActivityLog, _
                                      ByVal oInetClient As Galtarix.ACIS.Remote.ACINetClient) As Boolean
        Dim strProfileName As String
        Dim strSharedProfileName As String
        Dim oWorkingFolderPath As Galtarix.KfxFileSys.Folder
        Dim oSharedProfileFolderPath As Galtarix.KfxFileSys.Folder
        Dim lStatus As Integer
        Dim strErrorDesc As String
        Dim bGotProfiles As Boolean = False

        Try
            strErrorDesc = ""
            If Me.m_oGetFolderList.Count = 0 Then
                Exit Try
            End If
            oActivity.LogWrite(30034, 0, "", GetCurrentAciNetClientSiteName(oInetClient))
            oWorkingFolderPath = New Galtarix.KfxFileSys.Folder
            oSharedProfileFolderPath = New Galtarix.KfxFileSys.Folder
            oWorkingFolderPath.Path = strWorkingPathFolder
            oWorkingFolderPath.PushDir(cm_strProfileParentFolder)
            ' The profiles subfolder is pruned when IsValidNoThrow accepts it, and CreatePath then
            ' rebuilds it, so files from an earlier download are not mixed in.
            If oWorkingFolderPath.IsValidNoThrow(lStatus, strErrorDesc) Then
                oWorkingFolderPath.Prune()
            End If
            oWorkingFolderPath.CreatePath(True)
            For Each strSharedProfileName In Me.m_oGetFolderList.Keys
                strProfileName = strSharedProfileName
                oSharedProfileFolderPath.Path = oWorkingFolderPath.Path
                ' Each folder is downloaded into a subfolder named by its last path segment, with
                ' case kept because bToLower is False.
                oSharedProfileFolderPath.PushDir(Me.GetBaseName(strProfileName, False))
                oSharedProfileFolderPath.CreatePath(False)
                ' VB's Or evaluates both sides, so every folder is downloaded even after an
                ' earlier one succeeded. The result is True if any download returned True.
                bGotProfiles = (oInetClient.GetScanProfileFiles(strProfileName, oSharedProfileFolderPath.Path) _
                             Or bGotProfiles)
            Next
            If bGotProfiles Then
                ' The server XML is written into the parent folder only when something was
                ' downloaded, so UpdateTransferredProfiles sees files and XML together.
                Me.m_oScanSource.SaveSharedProfileXMLFromString(Me.m_strServerXML, oWorkingFolderPath.Path)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            m_bHasError = True
            LogError(Err.Number, 0, 0, "ACISharedProfiles.GetSharedProfiles", Erl(), Err.Description, False)
        End Try
    End Function

    Public Sub SendIfNeeded(ByVal oActivity As clsACIActivityLog, ByVal oInetClient As Galtarix.ACIS.Remote.ACINetClient, Optional ByVal bInteractive As Boolean = False)
        Dim nCacheID As Integer
        Dim strTID As String
        Dim strUploadSourceFolder As String
        Try
            ' Cleared first, so LastTID never keeps the GUID of an earlier upload after a skipped
            ' or failed call.
            m_strLastTID = ""
            If Me.DisableSharingProfiles Or Me.m_oPutFolderList.Count = 0 Then
                Exit Try
            End If
            oActivity.LogWrite(30033, 0, "", GetCurrentAciNetClientSiteName(oInetClient))
            strTID = Galtarix.ACIServer.ACIGlobal.GenerateGuid
            strUploadSourceFolder = GetUploadSourceFolder(strTID)
            ' Nothing is uploaded unless at least one put-list folder was copied. The cache id
            ' fetched here is passed to both FilePut and Action for the same transfer.
            If CopyFilesToSend(strUploadSourceFolder) Then
                nCacheID = oInetClient.GetFileCacheID(-1)
                oInetClient.FilePut(strUploadSourceFolder, strTID, nCacheID, bInteractive)
                oInetClient.Action(11, strTID, 5, bInteractive, nCacheID, Nothing)
                m_strLastTID = strTID
            End If
        Catch ex As Exception
            m_bHasError = True
            LogError(Err.Number, 0, 0, "ACISharedProfiles.SendIfNeeded", Erl(), Err.Description, False)
        Finally
            ' strUploadSourceFolder is still Nothing when the call returned early, so the guard
            ' deletes only a folder this call built, whether or not the upload succeeded.
            If Not String.IsNullOrEmpty(strUploadSourceFolder) Then
                DeleteFolder(strUploadSourceFolder)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Applies the downloaded profiles to the ScanSource, and on failure also writes activity entry
    ''' 4007 with the error.
    ''' </summary>
    Public Sub UpdateTransferredProfiles(ByVal strWorkingFolder As String, _
                                         ByVal oActivity As clsACIActivityLog)
        Dim oSharedProfilesFolder As New Galtarix.KfxFileSys.Folder
        Try
            oSharedProfilesFolder.Path = strWorkingFolder
            oSharedProfilesFolder.PushDir(cm_strProfileParentFolder)
            m_oScanSource.UpdateFromRemote(oSharedProfilesFolder.Path)
        Catch ex As Exception
            m_bHasError = True
            LogError(Err.Number, 0, 0, "ACISharedProfiles.UpdateTransferredProfiles", Erl(), Err.Description, False)
            oActivity.LogWrite(4007, Err.Number, Err.Description, "")
        Finally
            ' The profiles subfolder is deleted even when the update failed. A failed delete is
            ' logged on its own and not passed on.
            Try
                DeleteFolder((oSharedProfilesFolder.Path))
            Catch ex2 As Exception
                LogError(Err.Number, 0, 0, "ACISharedProfiles.UpdateTransferredProfiles.DeleteFolder", Erl(), Err.Description, False)
            End Try
        End Try
    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Rebuilds both lists from scratch. It first collapses the client entries into a map keyed by
    ''' lowercase base name, then matches each server entry against that map. Entries that exist
    ''' only on the server or are newer there go to the get list, newer client entries go to the put
    ''' list, and unmatched client entries are also put. Equal dates go to neither list.
    ''' </summary>
    Private Sub CompareSharedProfileXML()
        Dim strClientProfileXML As String
        Dim oServerXML As Galtarix.RENLETEC.Xml.DataElement
        Dim ServerFolderList As List(Of Galtarix.RENLETEC.Xml.DataElement)
        Dim oClientXML As Galtarix.RENLETEC.Xml.DataElement
        Dim ClientFolderList As List(Of Galtarix.RENLETEC.Xml.DataElement)
        'db and client folder dictionary
        Dim oClientDBFolderList As System.Collections.Hashtable
        Dim strClientDBFolderModDateTime As String
        Dim strFolderName As String
        Dim strFolderModDateTime As String
        Dim strFolderKey As String
        Dim nServerNodeCount As Integer
        Dim nClientNodeCount As Integer
        Dim nIndex As Integer
        Dim nCompareDateStatus As Integer
        Dim strSiteFolder As String
        Dim strSiteModDateTime As String
        Dim bIsGreaterModDateTime As Long
        Dim strClientChildName As String
        Dim strClientChildModDateTime As String

        Try
            Me.m_oGetFolderList.Clear()
            Me.m_oPutFolderList.Clear()
            ' A missing or empty XML string is treated as a list with no folders and is not
            ' parsed.
            strClientProfileXML = Me.m_oScanSource.GetSharedProfileXMLString
            oServerXML = New Galtarix.RENLETEC.Xml.DataElement
            'get all of the shared profiles folder elements from the server xml
            'select from the "ShreadProfiles" element(parent node) the "SharedProfileFolder"
            If 0 < Len(m_strServerXML) Then
                oServerXML.SetXmlString(m_strServerXML)
                ServerFolderList = oServerXML.FindAllChildElementsByName("SharedProfileFolder")
            Else
                ServerFolderList = New List(Of Galtarix.RENLETEC.Xml.DataElement)
            End If

            'get all of the client shared profiles folder elements from the client's shared profiles xml
            'select from the "ShreadProfiles" element(parent node) the "SharedProfileFolder"
            oClientXML = New Galtarix.RENLETEC.Xml.DataElement
            If 0 < Len(strClientProfileXML) Then
                oClientXML.SetXmlString(strClientProfileXML)
                ClientFolderList = oClientXML.FindAllChildElementsByName("SharedProfileFolder")
            Else
                ClientFolderList = New List(Of Galtarix.RENLETEC.Xml.DataElement)
            End If

            oClientDBFolderList = New System.Collections.Hashtable

            'for each elem in the client xml
            nClientNodeCount = ClientFolderList.Count - 1
            For nIndex = 0 To nClientNodeCount
                'get the folder name from the element
                strFolderName = ClientFolderList.Item(nIndex).FindSingleChildElementByName("Name").ElementText
                If String.IsNullOrEmpty(strFolderName) Then
                    strSiteFolder = ""
                Else
                    strSiteFolder = strFolderName
                End If
                'get the folder modified date from the xml element
                strFolderModDateTime = ClientFolderList.Item(nIndex).FindSingleChildElementByName("FolderModDateTime").ElementText
                If String.IsNullOrEmpty(strFolderModDateTime) Then
                    strSiteModDateTime = ""
                Else
                    strSiteModDateTime = strFolderModDateTime
                End If
                'assign the current path from the xml element, 
                'the assigned path is used as a key in the compare function
                If strSiteFolder <> "" Then
                    strFolderKey = GetBaseName(strSiteFolder, True)
                    'if the key is already in the client folder entries then
                    If oClientDBFolderList.ContainsKey(strFolderKey) Then
                        'then get the client modify date for the key
                        strClientDBFolderModDateTime = CStr(oClientDBFolderList.Item(strFolderKey))
                        'keep the newer modify date for the key
                        bIsGreaterModDateTime = m_oScanSource.CompareProfileFolderDateTime(strSiteModDateTime, strClientDBFolderModDateTime)

                        ' When the same base name appears twice on the client, the map keeps
                        ' whichever date CompareProfileFolderDateTime ranks higher.
                        If bIsGreaterModDateTime > 0 Then
                            oClientDBFolderList.Item(strFolderKey) = strSiteModDateTime
                        End If
                    Else
                        'add folder entry to the client folder entries
                        oClientDBFolderList.Add(strFolderKey, strSiteModDateTime)
                    End If
                End If
            Next

            'for each elem in the server xml
            nServerNodeCount = ServerFolderList.Count - 1
            For nIndex = 0 To nServerNodeCount
                'get the folder name from the element
                strClientChildName = ServerFolderList.Item(nIndex).FindSingleChildElementByName("Name").ElementText
                If String.IsNullOrEmpty(strClientChildName) Then
                    strFolderName = ""
                Else
                    strFolderName = strClientChildName
                End If
                'get the folder modified date from the xml element
                strClientChildModDateTime = ServerFolderList.Item(nIndex).FindSingleChildElementByName("FolderModDateTime").ElementText
                If String.IsNullOrEmpty(strClientChildModDateTime) Then
                    strFolderModDateTime = ""
                Else
                    strFolderModDateTime = strClientChildModDateTime
                End If
                'assign the current path from the xml element, 
                'the assigned path is used as a key in the compare function
                strFolderKey = GetBaseName(strFolderName, True)
                'if the key is a folder in the client folder entries then
                If oClientDBFolderList.ContainsKey(strFolderKey) Then
                    'then get the client modify date for the key
                    strClientDBFolderModDateTime = CStr(oClientDBFolderList.Item(strFolderKey))
                    'if the server modify date is newer than the client modify date
                    'then add it as a get folder
                    nCompareDateStatus = m_oScanSource.CompareProfileFolderDateTime(strFolderModDateTime, strClientDBFolderModDateTime)

                    ' The get and put lists are keyed by the server's full name, not the lowercase
                    ' key. Hashtable.Add throws on a repeated server name, and the catch below
                    ' raises that again.
                    If nCompareDateStatus > 0 Then
                        'if newer modify date then add it to the client get list
                        m_oGetFolderList.Add(strFolderName, strFolderModDateTime)
                    ElseIf nCompareDateStatus < 0 Then
                        'else if the client files are newer add it to the client put list
                        m_oPutFolderList.Add(strFolderName, strClientDBFolderModDateTime)
                    End If
                    ' A matched key is removed so that only folders unknown to the server are left
                    ' for the final loop.
                    oClientDBFolderList.Remove(strFolderKey)
                Else
                    'not in the client folder list, so add it to the get list.
                    m_oGetFolderList.Add(strFolderName, strFolderModDateTime)
                End If
            Next

            'all remaining nodes in the client list are new on the machine
            'send them to server
            For Each strFolderKey In oClientDBFolderList.Keys
                ' These leftover client entries go into the put list under the lowercase key, not
                ' under their original spelling.
                strFolderName = strFolderKey
                strFolderModDateTime = CStr(oClientDBFolderList.Item(strFolderName))
                m_oPutFolderList.Add(strFolderName, strFolderModDateTime)
            Next
        Catch ex As Exception
            ' Passing True makes LogError raise again after logging, so the caller sees the
            ' failure while both lists hold only what was added before it.
            LogError(Err.Number, 0, 0, "ACISharedProfiles.CompareSharedProfileXML", Erl(), Err.Description, True)
        End Try
    End Sub

    Public ReadOnly Property LastTID As String
        Get
            Return m_strLastTID
        End Get
    End Property

    Private Function GetUploadSourceFolder(ByVal strTID As String) As String
        Dim strContainer As String
        ' The GUID makes the folder unique for each upload, and the trailing backslash lets
        ' callers append file names directly.
        strContainer = Registry.GetAscentLocalPath() & strTID & "\"
        Using oDBLog As New Galtarix.ACIServer.KDBLog
            oDBLog.ReturnValue = strContainer
        End Using
        Return strContainer
    End Function

    Private Sub DeleteFolder(ByRef strPath As String)
        Dim oFolder As Galtarix.KfxFileSys.Folder
        Dim lStatus As Integer
        Dim strError As String = ""
        oFolder = New Galtarix.KfxFileSys.Folder
        oFolder.Path = strPath
        ' PruneNoThrow reports through lStatus and strError, which are not examined, so a failed
        ' delete is silent here.
        oFolder.PruneNoThrow(lStatus, strError)
    End Sub

    ''' <summary>
    ''' Returns True if any put-list folder was copied. If so, it makes one more copy call with an
    ''' empty site name and system files included. An exception is raised again by LogError, so the
    ''' return value is then not used.
    ''' </summary>
    Private Function CopyFilesToSend(ByVal strUploadFolder As String) As Boolean
        Dim strFolderName As String
        Dim bIncludeSysFiles As Boolean
        Dim strSite As String

        CopyFilesToSend = False

        Try
            bIncludeSysFiles = False
            For Each strFolderName In Me.m_oPutFolderList.Keys
                strSite = strFolderName
                ' As in GetSharedProfiles, the non-short-circuit Or makes every folder copy even
                ' after one returns True.
                CopyFilesToSend = Me.m_oScanSource.CopySharedProfileFolder(strSite, strUploadFolder, bIncludeSysFiles) Or CopyFilesToSend
            Next
            If CopyFilesToSend Then
                bIncludeSysFiles = True
                Me.m_oScanSource.CopySharedProfileFolder("", strUploadFolder, bIncludeSysFiles)
            End If
        Catch ex As Exception
            LogError(Err.Number, 0, 0, "ACISharedProfiles.ACIServer.ACIFileHelper.CopyFilesToSend", Erl(), Err.Description, True)
        End Try
    End Function

    Private Function GetBaseName(ByVal strPath As String, ByVal bToLower As Boolean) As String
        GetBaseName = ""

        Try
            Dim oFolder As Galtarix.KfxFileSys.Folder

            oFolder = New Galtarix.KfxFileSys.Folder

            oFolder.Path = strPath
            With oFolder
                Dim path As String = oFolder.Path
                .PopDir()
                ' Pops one level, then takes the original path relative to its parent, which
                ' leaves the last segment.
                GetBaseName = .GetRelativePath(path)
            End With
            If (bToLower) Then
                GetBaseName = LCase(GetBaseName)
            End If

        Catch ex As Exception
            LogError(Err.Number, 0, 0, "ACISharedProfiles.GetBaseName", Erl(), Err.Description, True)
        End Try
    End Function

    ''' <summary>
    ''' A missing client gives an empty site name for the activity log entry instead of failing.
    ''' </summary>
    Private Function GetCurrentAciNetClientSiteName(ByVal oInetClient As Galtarix.ACIS.Remote.ACINetClient) As String
        If oInetClient Is Nothing Then
            Return ""
        End If
        Return oInetClient.CentralSiteName
    End Function
#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The ScanSource is disposed at most once, and only on an explicit Dispose call.
        If Not Me.disposedValue Then
            If disposing Then
                If Not m_oScanSource Is Nothing Then
                    m_oScanSource.Dispose()
                    m_oScanSource = Nothing
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' Tells the runtime not to run a finalizer for this object, since cleanup has already been
        ' done.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
