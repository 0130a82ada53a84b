Imports System.IO
Imports System.Runtime.InteropServices

Imports Hummingbird.DM.Server.Interop
Imports Galtarix.eDocs.ConnectorInterface
Imports Galtarix.TAPCommon.TAPLib


''' <summary>
''' Instances come only from GetInstance, since New is Protected; the shared list m_lSharedProfile
''' and the Static counter in GetNextExceptionDocument keep state across calls.
''' </summary>
Public Class Connector
	Implements IConnector, IDisposable

#Region "   Constants"

	''' <summary>
	''' These names are handed as strings to PCDClient searches, lookups and SetProperty calls, and
	''' to Select Case branches that compare them with the property names the server returns.
	''' </summary>
	Private Const DOC_VERSION As String = "VERSION"
	Private Const DOC_DOCNUMBER As String = "DOCNUMBER"
	Private Const DOC_COMMENTS As String = "COMMENTS"
	Private Const DOC_VERSION_LABEL As String = "VERSION_LABEL"
	Private Const DOC_DOCNUM As String = "DOCNUM"
	Private Const DOC_DOCNAME As String = "DOCNAME"
	Private Const DOC_SYSTEM_ID As String = "SYSTEM_ID"
       
	''' <summary>
	''' Unlike most of its neighbours this is a field, not a Const. It is both the lookup id in
	''' GetProfileFields and the table name concatenated into the SQL text of GetDbOwner, so a
	''' change here changes both.
	''' </summary>
	Private DOC_FORMS As String = "FORMS"
	Private Const DOC_DOCSFORM As String = "DOCSFORM"
	Private Const DOC_PROJECT As String = "PROJECT"
	Private Const DOC_RMITEM As String = "RMITEM"
	''' <summary>
	''' Written as the %STATUS value by CreateDocumentRecord.
	''' </summary>
	Private Const DOC_DECLARE_RECORD As String = "%DECLARE_RECORD"
	Private Const DOC_DESCRIPTION As String = "DESCRIPTION"
	Private DOC_KEYWORD As String = "KEYWORD"
	Private Const DOC_KEYWORD_ID As String = "KEYWORD_ID"
	Private Const DOC_VERSION_ID As String = "VERSION_ID"
	Private Const DOC_PROPNAME As String = "PROPNAME"
	Private Const DOC_DATA As String = "DATA"
	Private DOC_PEOPLE As String = "PEOPLE"
	Private Const DOC_USER_ID As String = "USER_ID"
	Private Const DOC_DOCSFORMSLIST As String = "DOCSFORMSLIST"
	Private Const DOC_TYPE_ID As String = "TYPE_ID"
	Private Const DOC_APP_ID As String = "APP_ID"
	Private Const DOC_APPLICATION As String = "APPLICATION"
	Private Const DOC_GROUP_ID As String = "GROUP_ID"
	''' <summary>
	''' Lookup id for GetAllGroups; that lookup targets GROUP_ID and reads GROUP_NAME and
	''' %PRIMARY_KEY from its meta rows.
	''' </summary>
	Private DOC_GROUPS_ENABLED As String = "_GROUPS_ENABLED"
       Private Const DOC_GROUP_NAME As String = "GROUP_NAME"
	
	''' <summary>
	''' The FULL_NAME meta property, copied into BackendUser.Name by GetAllUsers.
	''' </summary>
	Private Const DOC_USER_NAME As String = "FULL_NAME"
       
	''' <summary>
	''' GetNextAttachmentID skips a PR1 label when reading the last attachment label; DOC_OCR is the
	''' file-name prefix that lets CreateAttachment take the label from the file extension.
	''' </summary>
	Private Const DOC_PR1 As String = "PR1"
	Public Const DOC_OCR As String = "OCR"
	Public Const DOC_PDF As String = "PDF"

	''' <summary>
	''' Keys that may appear left of '=' on a line of a [CMSEDIT] or [CMSCHECKBOX] section;
	''' GetFormDefinition upper-cases each key before comparing, so the section text may use any
	''' case.
	''' </summary>
	Private Const DOC_FIELD_NAME As String = "NAME"
	Private Const DOC_FIELD_LOOKUP As String = "LOOKUP"
	Private Const DOC_FIELD_SQLINFO As String = "SQLINFO"
	Private Const DOC_FIELD_PROMPT As String = "PROMPT"
	Private Const DOC_FIELD_MAXCHARS As String = "MAXCHARS"
	Private Const DOC_FIELD_DATATYPE As String = "DATATYPE"
	Private Const DOC_FIELD_CHECKEDTRIGGER As String = "CHECKEDTRIGGER"
	Private Const DOC_FIELD_UNCHECKEDTRIGGER As String = "UNCHECKEDTRIGGER"
	Private Const DOC_FIELD_FORMAT As String = "FORMAT"
	Private Const DOC_FIELD_VALUE As String = "VALUE"
	Private Const DOC_FIELD_PROMPTWIDTH As String = "PROMPTWIDTH"
	Private Const DOC_FIELD_PLOCATION As String = "PLOCATION"
	Private Const DOC_FIELD_INFO As String = "INFO"

	Private Const FORM_DEFINITION As String = "FormDefinition"

	Private Const INI_TABLE_NAMES As String = "DMTables.ini"
       Private Const TABLE_NAMES_SECTION As String = "Table Names"

	''' <summary>
	''' Connect and VerifyConnection try the login at most this many times. Connect sleeps 1000 ms
	''' after each failure, so ten failures cost about 10 s; VerifyConnection sleeps 100 ms, about 1
	''' s in all.
	''' </summary>
	Private Const MAXTIMELOGINRETRY As Integer = 10
	''' <summary>
	''' UpdatePCDDocObject calls Update at most this many times with a 1000 ms pause after each
	''' failed try, so a steadily failing update holds the caller for about 10 s.
	''' </summary>
	Private Const MAX_TIME_UPDATE_RETRY As Integer = 10

#End Region

#Region "   Structures"

	''' <summary>
	''' One entry per keyword handled by ValidateKeywords. KeywordID 0 means GetKeywordID found no
	''' single match, and ExistedKeyword mirrors KeywordID &lt;&gt; 0.
	''' </summary>
	Private Structure KeyWordEntry
		Public Keyword As String
		Public ExistedKeyword As Boolean
		Public KeywordID As Integer
	End Structure

#End Region

#Region "   Private Members"

	Private Shared m_oThisInstance As Connector
	Private m_bIsConnected As Boolean
	''' <summary>
	''' Session state shared by every server call: Connect fills Library, UserName, Password and
	''' DST, the document methods use ProfileName as the object type, and GetAllProfileForms sets
	''' PrimaryProfileName.
	''' </summary>
	Private m_oUser As New User
	''' <summary>
	''' The last error seen. Most methods store a ConnectorException here before throwing it, and a
	''' successful Connect resets it to Nothing; the final throws in CreateDocument,
	''' CreateDocumentVersion and GetAllProfileForms use other exception types and do not store
	''' them.
	''' </summary>
	Private m_oCurrentException As ConnectorException
	Private m_oFolder As DMFolder

	''' <summary>
	''' Label returned by the most recent GetNextAttachmentID call. ReleaseDocument empties it at
	''' the start of every release, and GetNextAttachmentID reads it as a decimal number when the
	''' label found on the server is not hexadecimal.
	''' </summary>
	Private strCurrentAttachmentId As String = String.Empty

	''' <summary>
	''' Rebuilt by each ValidateKeywords call through ReDim, so it only holds the keywords of the
	''' latest call.
	''' </summary>
	Private KeywordToVerify() As KeyWordEntry

#End Region

#Region "   Public Members"

       ''' <summary>
       ''' Built on first use and reused afterwards; DocumentExists and DocumentNumberExists ask it
       ''' for parent folder IDs, and ReleaseDocumentToLibrary uses it to file the released
       ''' document.
       ''' </summary>
       Public ReadOnly Property FolderInterface As DMFolder
           Get
               If m_oFolder Is Nothing Then
                   m_oFolder = New DMFolder
               End If
               Return m_oFolder
           End Get
       End Property

	''' <summary>
	''' Returns the error stored by the last failing method, or Nothing after a successful Connect,
	''' until another failure replaces it.
	''' </summary>
	Public ReadOnly Property CurrentException As IConnectorException Implements IConnector.CurrentException
           Get
               Return m_oCurrentException
           End Get
       End Property


       Sub WriteException(ByVal exception As Exception)
           m_oCurrentException = exception
       End Sub

       Public ReadOnly Property CurrentUser As IUser Implements IConnector.CurrentUser
		Get
			Return m_oUser
		End Get
	End Property

#End Region

#Region "   Implements IConnector"

	''' <summary>
	''' Profile form cache shared by all instances. GetAllProfileForms fills it, replaces it with a
	''' copy sorted by Name, and serves later calls from it until a call passes ResetCache True.
	''' </summary>
	Shared m_lSharedProfile As New List(Of IBackendProfileForm)
#End Region

#Region "Private Methods"
	''' <summary>
	''' Takes the reference ByRef so the caller's variable ends up Nothing; Marshal.ReleaseComObject
	''' is only called for real COM objects, and a Nothing argument is left alone.
	''' </summary>
	Private Sub ReleaseCOMObject(ByRef obj As Object)
		If Not obj Is Nothing Then
			If Marshal.IsComObject(obj) Then Marshal.ReleaseComObject(obj)
			obj = Nothing
		End If
	End Sub


	''' <summary>
	''' Protected, so code outside the class and its subclasses has to go through GetInstance.
	''' </summary>
	Protected Sub New()
	End Sub

	''' <summary>
	''' Creates the instance on the first call and returns the same one afterwards, until
	''' DestroyInstance clears it.
	''' </summary>
	Public Shared Function GetInstance() As Connector
		If m_oThisInstance Is Nothing Then
			m_oThisInstance = New Connector
		End If
		Return m_oThisInstance
	End Function

	''' <summary>
	''' Disposes and drops the shared instance. It returns m_oThisInstance after clearing it, so the
	''' result is always Nothing, and the next GetInstance builds a fresh Connector with an empty
	''' m_oUser.
	''' </summary>
	Public Shared Function DestroyInstance() As Connector
		If Not m_oThisInstance Is Nothing Then
			m_oThisInstance.Dispose()
			m_oThisInstance = Nothing
		End If
		Return m_oThisInstance
	End Function

       ''' <summary>
       ''' Connect sets the flag itself; the setter lets callers override it, and the server methods
       ''' here do not read it before calling the server.
       ''' </summary>
       Public Property IsConnected() As Boolean Implements IConnector.IsConnected
           Get
               Return m_bIsConnected
           End Get
           Set(ByVal value As Boolean)
               m_bIsConnected = value
           End Set
       End Property

       ''' <summary>
       ''' Asks the server for the libraries it can log in to and wraps each name in a
       ''' BackendLibrary. No session token is set on the COM object, and a non-zero ErrNumber turns
       ''' into a ConnectorException instead of an empty list.
       ''' </summary>
       Public Function GetAllLibraries() As List(Of IBackendLibrary) Implements IConnector.GetAllLibraries
           Dim oLibraryList As New List(Of IBackendLibrary)
           Dim oLibs As PCDClient.PCDGetLoginLibs = New PCDClient.PCDGetLoginLibs

           Try
               oLibs.Execute()
               If oLibs.ErrNumber <> 0 Then
                   If oLibs.ErrNumber = -2147220997 Then    'PCD_E_CANTGETLOGININFO
                       ThrowException(My.Resources.LIBRARIESNOTFOUND)
                   ElseIf oLibs.ErrNumber = -2147220409 Then
                       ThrowException(My.Resources.ServerDisconnected) 'Pls check that the Document Manager system is available or network wire is connected then try again later
                   Else
                       ThrowException(oLibs.ErrDescription)
                   End If
               Else
                   For i As Integer = 0 To oLibs.GetSize - 1
                       oLibraryList.Add(New BackendLibrary With {.Name = oLibs.GetAt(i)})
                   Next
               End If
               Return oLibraryList
           Finally
               ReleaseCOMObject(oLibs)
           End Try
       End Function
	''' <summary>
	''' Probes the server with a library listing, trying up to MAXTIMELOGINRETRY times. The loop
	''' test (nRetryIndex = 0) Or (nRetryIndex &lt; 10) behaves as nRetryIndex &lt; 10, so ten
	''' failed attempts, each followed by 100 ms of sleep, end in False. An exception from Execute
	''' is rethrown at once and is not retried.
	''' </summary>
	Public Function VerifyConnection() As Boolean
     Dim nRetryIndex As Integer

     Dim oLogin As PCDClient.PCDGetLoginLibs = New PCDClient.PCDGetLoginLibs

     Try
         nRetryIndex = 0
         While ((nRetryIndex = 0) Or (nRetryIndex < MAXTIMELOGINRETRY))
             Try
               oLogin.Execute()

               If oLogin.ErrNumber = 0 Then
                   Return True
               Else
                   nRetryIndex = nRetryIndex + 1
                   Logger.Log(String.Format(My.Resources.CONNECTION_FAILED_RETRY, nRetryIndex), False, Logger.TraceLevel.Warning)

                   System.Threading.Thread.Sleep(100)
               End If
             Catch ex As Exception
                 Throw
             End Try
         End While

         Return False
     Finally
         ReleaseCOMObject(oLogin)
     End Try

End Function
	''' <summary>
	''' Stores the credentials in m_oUser before trying, so they stay there even when login fails.
	''' The login entry is added once and Execute is repeated up to MAXTIMELOGINRETRY times; each
	''' failure is logged and slept over, and after the tenth the method returns False with
	''' m_oCurrentException holding the last server description, without throwing.
	''' </summary>
	Public Function Connect(ByVal username As String, ByVal password As String, ByVal libraby As String) As Boolean Implements IConnector.Connect
           m_oUser.Library = libraby
           m_oUser.UserName = username
           m_oUser.Password = password

           Dim isSuccess As Boolean = False
           Dim oServerLogin As PCDClient.PCDLogin = New PCDClient.PCDLogin
           Try
               ' Entry 0 is the only login entry, and every retry reuses it.
               oServerLogin.AddLogin(0, libraby, username, password)

               Dim RetryIndex As Integer = 0
               While RetryIndex < MAXTIMELOGINRETRY
                   oServerLogin.Execute()
                   If oServerLogin.ErrNumber <> 0 Then
                       m_bIsConnected = False
                       m_oCurrentException = New ConnectorException(oServerLogin.ErrDescription)
                       isSuccess = False

                       RetryIndex += 1
                       Logger.Log(String.Format(My.Resources.CONNECTION_RETRY_FAILED, RetryIndex, oServerLogin.ErrDescription), False, Logger.TraceLevel.Warning)
                       Threading.Thread.Sleep(1000)
                       Continue While
                   Else
                       ' The session token from this login is what every later SetDST call sends,
                       ' so later server methods have no token to send until this branch has run.
                       m_oUser.DST = oServerLogin.GetDST()
                       m_bIsConnected = True
                       isSuccess = True
                       m_oCurrentException = Nothing
                       Exit While
                   End If

               End While
           Finally
               ReleaseCOMObject(oServerLogin)
           End Try

		Return isSuccess
	End Function

	''' <summary>
	''' Finds the first unused name of the form EXCEPTION_n. The Static counter lives as long as
	''' this instance and never goes back: if EXCEPTION_1 and EXCEPTION_2 exist, the first call
	''' probes 1, 2 and 3 and returns EXCEPTION_3, and the next call starts probing at EXCEPTION_4.
	''' Each probe is a DocumentExists search with no parent folder, so the name is checked across
	''' the whole library.
	''' </summary>
	Private Function GetNextExceptionDocument() As String
		Static nExceptionIndex As Integer
		Dim strNextExceptionDoc As String = Nothing
		Dim bFound As Boolean = False
		Do While Not bFound
			nExceptionIndex += 1
			strNextExceptionDoc = "EXCEPTION_" + nExceptionIndex.ToString
			bFound = (Me.DocumentExists(strNextExceptionDoc) = 0)
		Loop
		Return strNextExceptionDoc
	End Function

	''' <summary>
	''' Writes a file as the content of one version: lock the document, open a PCDPutDoc for that
	''' document and version, take the %CONTENT stream of row 1 and let PutFile copy the file into
	''' it. It returns True only when PutFile does; every exception, including a LockedException
	''' from the lock, leaves as a ConnectorException. The unlock in Finally only runs when the lock
	''' succeeded.
	''' </summary>
	Private Function PutImage(ByVal strFileName As String, ByVal lDocumentID As Integer, ByVal lVersionID As Integer) As Boolean
		Dim oPutDoc As PCDClient.PCDPutDoc = New PCDClient.PCDPutDoc
		Dim bIsLocked As Boolean = False
		Dim bIsPutImageSucces As Boolean = False


		Try
			bIsLocked = MakeDocumentAvailable(lDocumentID, False)
				With oPutDoc
					.SetDST(m_oUser.DST)
					.AddSearchCriteria("%TARGET_LIBRARY", m_oUser.Library)
					.AddSearchCriteria("%DOCUMENT_NUMBER", CStr(lDocumentID))
					.AddSearchCriteria("%VERSION_ID", CStr(lVersionID))
					.Execute()
                   End With
                   If oPutDoc.ErrNumber = 0 Then

                       ' Row 1 is selected directly here, unlike the searches that start at
                       ' SetRow(0) and step with NextRow.
                       oPutDoc.SetRow(1)

                       Dim oPutStream As PCDClient.PCDPutStream = CType(oPutDoc.GetPropertyValue("%CONTENT"), PCDClient.PCDPutStream)
                       If PutFile(oPutStream, strFileName) Then
                           bIsPutImageSucces = True
                       End If
                   Else
                       m_oCurrentException = New ConnectorException(oPutDoc.ErrDescription)
                       Throw m_oCurrentException
                   End If

           Catch Ex As Exception
               If TypeOf Ex Is ConnectorException Then
                   m_oCurrentException = CType(Ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(Ex)
               End If
               Throw m_oCurrentException
           Finally
               If bIsLocked Then MakeDocumentAvailable(lDocumentID, True)
               ReleaseCOMObject(oPutDoc)
           End Try

           Return bIsPutImageSucces
	End Function

       ''' <summary>
       ''' Copies the file into the put stream in 65,536-byte blocks, passing the real byte count of
       ''' each read to Write. A 150,000-byte file gives reads of 65,536, 65,536 and 18,928 bytes,
       ''' then a read of 0 that ends the loop, so Write runs three times. It returns False without
       ''' throwing when the stream already reports an error before a block, and throws when a Write
       ''' fails.
       ''' </summary>
       Private Function PutFile(ByRef putStream As PCDClient.PCDPutStream, ByVal strFileName As String) As Boolean
           Dim oPutStream As PCDClient.PCDPutStream = Nothing
           Dim myFile As IO.FileStream = Nothing
           Dim arrBuffer() As Byte
           Dim lBufferSize As Integer = 65536

           Try
               ' A missing or unreadable file raises an IOException here, which the first Catch
               ' rethrows as it is, without storing it in m_oCurrentException.
               myFile = New IO.FileStream(strFileName, IO.FileMode.Open, IO.FileAccess.Read)
               ReDim arrBuffer(lBufferSize - 1)
               Dim lBytesRead As Integer = 0
               Dim lBytesWritten As Integer = 0

               oPutStream = putStream

               Dim bEndLoop As Boolean = False
               Do While Not bEndLoop
                   lBytesRead = myFile.Read(arrBuffer, 0, arrBuffer.Length)
                   If lBytesRead > 0 Then
                       If oPutStream.ErrNumber = 0 Then
                           With oPutStream
                               CType(oPutStream, PCDClient.IPCDPutStream).Write(arrBuffer, lBytesRead, lBytesWritten)
                               If .ErrNumber <> 0 Then
                                   m_oCurrentException = New ConnectorException(.ErrDescription)
                                   Throw m_oCurrentException
                               End If
                           End With
                       Else : Return False
                       End If
                   Else : bEndLoop = True
                   End If
               Loop
               Return True


           Catch ioExc As IOException
               Throw ioExc
           Catch ex As Exception
               If TypeOf ex Is ConnectorException Then
                   m_oCurrentException = CType(ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(ex)
               End If
               Throw m_oCurrentException
           Finally
               ' SetComplete runs on every exit, including after a failed Write, before the file
               ' is closed and the stream released.
               If Not oPutStream Is Nothing Then oPutStream.SetComplete()
               If Not myFile Is Nothing Then
                   myFile.Close()
                   myFile = Nothing
               End If
               ReleaseCOMObject(oPutStream)
           End Try
       End Function

       ''' <summary>
       ''' Looks a document up by its number and returns that number, or 0. Rows are scanned until
       ''' one has a non-empty TYPE_ID and an APP_ID other than FOLDER; with a parentID, that row
       ''' must also sit in the folder whose ID FolderInterface reports, otherwise scanning goes on.
       ''' A search error is not thrown and simply gives 0.
       ''' </summary>
       Private Function DocumentNumberExists(ByVal DocNumber As String, Optional ByVal parentID As String = "") As Integer
           Dim nReturnValue As Integer = 0

           Dim oSearchDocument As PCDClient.PCDSearch = New PCDClient.PCDSearch
           Try
               With oSearchDocument
                   .SetDST(m_oUser.DST)
                   .SetSearchObject("cyd_defqbe")
                   .AddSearchLib(m_oUser.Library)
                   .AddSearchCriteria(Connector.DOC_DOCNUM, DocNumber)
                   .AddReturnProperty(Connector.DOC_DOCNUM)
                   .AddReturnProperty(Connector.DOC_TYPE_ID)
                   .AddReturnProperty(Connector.DOC_APP_ID)
                   .Execute()

                   Dim bFound As Boolean = False
                   If .ErrNumber = 0 Then
                       .SetRow(0)
                       Do While Not bFound And .NextRow()
                           Dim sDocType As String = .GetPropertyValue(Connector.DOC_TYPE_ID)
                           Dim sDocApp As String = .GetPropertyValue(Connector.DOC_APP_ID)
                           ' Comparing a String with Nothing in VB compares it with the empty
                           ' string, so both a missing and an empty TYPE_ID count as no type.
                           If sDocType <> Nothing And sDocApp <> "FOLDER" Then
                               Dim val As String = .GetPropertyValue(DOC_DOCNUM)

                               If Not String.IsNullOrEmpty(parentID) Then
                                   Dim ParentIDfromDoc As String = FolderInterface.GetParentFolderID(val)
                                   If ParentIDfromDoc = parentID Then
                                       nReturnValue = val
                                       bFound = True
                                   End If
                               Else
                                   nReturnValue = val
                                   bFound = True
                               End If
                           End If
                       Loop
                   End If
               End With
               Return nReturnValue

           Catch ex As Exception
               If TypeOf ex Is ConnectorException Then
                   m_oCurrentException = CType(ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(ex)
               End If
               Throw m_oCurrentException
           Finally
               If Not oSearchDocument Is Nothing Then
                   oSearchDocument.ReleaseResults()
                   ReleaseCOMObject(oSearchDocument)
               End If
           End Try
           
       End Function

       ''' <summary>
       ''' Same scan as DocumentNumberExists, but matched on DOCNAME, so it returns the number of
       ''' the first non-folder document with that name, in the given folder when parentID is set.
       ''' With "Invoice" in folders 100 and 200 and parentID "200", the row in folder 100 is passed
       ''' over and the number of the one in 200 is returned; 0 means no such document.
       ''' </summary>
       Private Function DocumentExists(strDocumentName As String, Optional ByVal parentID As String = "") As Integer
           Dim nReturnValue As Integer = 0

           Dim oSearchDocument As PCDClient.PCDSearch = New PCDClient.PCDSearch
           Try
               With oSearchDocument
                   .SetDST(m_oUser.DST)
                   .SetSearchObject("cyd_defqbe")
                   .AddSearchLib(m_oUser.Library)
                   .AddSearchCriteria(Connector.DOC_DOCNAME, strDocumentName)
                   .AddReturnProperty(Connector.DOC_DOCNUM)
                   .AddReturnProperty(Connector.DOC_TYPE_ID)
                   .AddReturnProperty(Connector.DOC_APP_ID)
                   .Execute()

                   Dim bFound As Boolean = False
                   If .ErrNumber = 0 Then
                       .SetRow(0)
                       Do While Not bFound And .NextRow()
                           Dim sDocType As String = .GetPropertyValue(Connector.DOC_TYPE_ID)
                           Dim sDocApp As String = .GetPropertyValue(Connector.DOC_APP_ID)
                           If sDocType <> Nothing And sDocApp <> "FOLDER" Then
                               Dim val As String = .GetPropertyValue(DOC_DOCNUM)

                               If Not String.IsNullOrEmpty(parentID) Then
                                   Dim ParentIDfromDoc As String = FolderInterface.GetParentFolderID(val)
                                   If ParentIDfromDoc = parentID Then
                                       nReturnValue = val
                                       bFound = True
                                   End If
                               Else
                                   nReturnValue = val
                                   bFound = True
                               End If
                           End If
                       Loop
                   End If
               End With
               Return nReturnValue

           Catch ex As Exception
               If TypeOf ex Is ConnectorException Then
                   m_oCurrentException = CType(ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(ex)
               End If
               Throw m_oCurrentException
           Finally
               If Not oSearchDocument Is Nothing Then
                   oSearchDocument.ReleaseResults()
                   ReleaseCOMObject(oSearchDocument)
               End If
           End Try

       End Function

       ''' <summary>
       ''' Parses a FORMAT value of ';'-separated items shaped like [&amp;Text]Value. The returned
       ''' string collects the upper-cased text from the third character up to ']', and strValues,
       ''' which starts with ';', collects what follows ']'. For "[&amp;Yes]Y;[&amp;No]N" the result
       ''' is "YES;NO;" and strValues is ";Y;N;". Items without ']' are skipped.
       ''' </summary>
       Private Function GetAllowedValues(ByVal strFrom As String, ByRef strValues As String) As String
           Try
               Dim strFormats() As String = Split(strFrom, ";")
               Dim i, ubnd As Int16
               ubnd = UBound(strFormats)

               GetAllowedValues = ""
               Dim pos As Int16
               strValues = ";"

               For i = 0 To ubnd
                   pos = InStr(1, strFormats(i), "]")
                   If pos > 0 Then
                       GetAllowedValues = GetAllowedValues & UCase(Mid(strFormats(i), 3, pos - 3)) & ";"
                       strValues = strValues & Mid(strFormats(i), pos + 1) & ";"
                   End If
               Next
           Catch ex As Exception
               If TypeOf ex Is ConnectorException Then
                   m_oCurrentException = CType(ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(ex)
               End If
               Throw m_oCurrentException
           End Try

       End Function

       ''' <summary>
       ''' Lists the APPLICATION values from the cyd_cmnapps search. Both outputs get each non-empty
       ''' value followed by ';', and strValues also has a leading ';': values APP1 and APP2 give
       ''' "APP1;APP2;" and ";APP1;APP2;". A search error is not thrown and leaves "" and ";".
       ''' </summary>
       Private Function GetAllApplications(ByRef strValues As String) As String
           Dim strFormats As String = ""
           strValues = ";"

           Dim DocumentSearch As PCDClient.PCDSearch = New PCDClient.PCDSearch
           Try
               With DocumentSearch
                   .SetDST(m_oUser.DST)
                   .AddSearchLib(m_oUser.Library)
                   .SetSearchObject("cyd_cmnapps")
                   .AddReturnProperty(DOC_APPLICATION)
                   .AddOrderByProperty(DOC_APPLICATION, 1)
                   .Execute()

                   Dim sValue As String
                   If .ErrNumber = 0 Then
                       .SetRow(0)
                       While .NextRow
                           sValue = .GetPropertyValue(DOC_APPLICATION)
                           If sValue <> Nothing Then
                               strFormats += (sValue + ";")
                               strValues += (sValue + ";")
                           End If
                       End While
                   End If
               End With
               Return strFormats

           Catch ex As Exception
               If TypeOf ex Is ConnectorException Then
                   m_oCurrentException = CType(ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(ex)
               End If
               Throw m_oCurrentException
           Finally
               If Not DocumentSearch Is Nothing Then
                   DocumentSearch.ReleaseResults()
                   ReleaseCOMObject(DocumentSearch)
               End If
           End Try

       End Function

       ''' <summary>
       ''' Same as GetAllApplications, but lists TYPE_ID values from the v_typesdoc search object.
       ''' </summary>
       Private Function GetAllDocumentTypes(ByRef strValues As String) As String
           Dim strFormats As String = ""
           strValues = ";"

           Dim documentSearch As PCDClient.PCDSearch = New PCDClient.PCDSearch
           Try
               With documentSearch
                   .SetDST(m_oUser.DST)
                   .AddSearchLib(m_oUser.Library)
                   .SetSearchObject("v_typesdoc")
                   .AddReturnProperty(DOC_TYPE_ID)
                   .AddOrderByProperty(DOC_TYPE_ID, 1)

                   .Execute()

                   Dim sValue As String
                   If .ErrNumber = 0 Then
                       .SetRow(0)
                       While .NextRow
                           sValue = .GetPropertyValue(DOC_TYPE_ID)
                           If sValue <> Nothing Then
                               strFormats += (sValue + ";")
                               strValues += (sValue + ";")
                           End If
                       End While
                   End If
               End With
               Return strFormats

           Catch ex As Exception
               If TypeOf ex Is ConnectorException Then
                   m_oCurrentException = CType(ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(ex)
               End If
               Throw m_oCurrentException
           Finally
               If Not documentSearch Is Nothing Then
                   documentSearch.ReleaseResults()
                   ReleaseCOMObject(documentSearch)
               End If
           End Try
       End Function

       ''' <summary>
       ''' Turns a form definition text into one descriptor per usable edit or checkbox field. The
       ''' text is cut into sections that each start at "[CMS"; a section's bracketed header picks
       ''' the kind, and its KEY=VALUE lines fill the field. A field is kept only with a NAME and a
       ''' non-empty PROMPT, and the SQLINFO value can swap the allowed values for a live list of
       ''' applications or document types. Any parsing error is wrapped into a ConnectorException.
       ''' </summary>
       Private Function GetFormDefinition(ByVal strFormDefinition As String) As List(Of IBackendFormDefinition)
           Dim strCmsField As String
           Dim strLine As String
           Dim strCmsKeyword As String
           Dim strCmsData As String
           Dim strName As String
           Dim strHomeColumn As String
           Dim strCmsKey As String
           Dim strFtbName As String
           Dim strPrompt As String
           Dim strFormat As String
           Dim strAllowedValues As String
           Dim strDefaultValue As String
           Dim strPromptWidth As String
           Dim strCmsType As String

           Dim strIsReadOnly As String = "N"
           Dim strInfo As String
           Dim strDateFormat As String
           Dim lPos1 As Integer
           Dim lPos2 As Integer
           Dim nFTBDataType As CAP_DFS_DATA_TYPE

           Dim nLinePos As Int16
           Dim nLineEndPos As Int16
           Dim nPos As Int16
           Dim nDefaultLabel As Int16
           Dim nLength As Int16
           ' Reset at the top of every section; only an INFO line can set it, and it ends up in
           ' Required as "True" or "False".
           Dim bNeeded As Boolean = False

           Dim aryCmsFields As New List(Of IBackendFormDefinition)

           Try
               ' Searching starts at the tenth character, so a "[CMS" in the first nine characters
               ' is never taken as a section.
               lPos1 = InStr(10, strFormDefinition, "[CMS")

               Do While lPos1 > 0
                   bNeeded = False
                   ' A section runs to just before the next "[CMS" found at least ten characters
                   ' further on, or to the end of the text for the last one.
                   lPos2 = InStr(lPos1 + 10, strFormDefinition, "[CMS")
                   If lPos2 = 0 Then
                       lPos2 = Len(strFormDefinition)
                   Else : lPos2 = lPos2 - 1
                   End If

                   strCmsField = Mid(strFormDefinition, lPos1, lPos2 - lPos1)
                   nPos = InStr(1, strCmsField, "]")
                   ' The header name between '[' and the first ']', upper-cased, so "[CmsEdit]"
                   ' gives CMSEDIT.
                   strCmsData = UCase(Mid(strCmsField, 2, nPos - 2))
                   strCmsField = Mid(strCmsField, nPos + 1)


                   ' Wrapping the name in '*' makes this a whole-name test against the list, so
                   ' CMSEDIT matches but CMSEDITX or EDIT do not; every other section kind is
                   ' skipped.
                   If InStr(1, "*CMSEDIT*CMSCHECKBOX*", "*" & strCmsData & "*") > 0 Then
                       ' Every field starts from these values, so nothing carries over from the
                       ' previous section.
                       strName = ""
                       strIsReadOnly = "N"
                       strHomeColumn = ""
                       strCmsKey = ""
                       strFtbName = ""
                       strPrompt = ""
                       strFormat = ""
                       strAllowedValues = ""
                       strDefaultValue = ""
                       nLength = 0
                       nDefaultLabel = -1
                       If strCmsData = "CMSCHECKBOX" Then
                           nFTBDataType = CAP_DFS_DATA_TYPE.CAP_DATA_TYPE_BOOLEAN
                       Else
                           nFTBDataType = CAP_DFS_DATA_TYPE.CAP_DATA_TYPE_UNKNOWN

                       End If

                       Do While Len(strCmsField) > 0
                           ' Leading NUL, CR and LF characters are dropped one at a time, so blank
                           ' lines between keys are ignored.
                           If Left(strCmsField, 1) = Chr(0) Or Left(strCmsField, 1) = Chr(13) Or Left(strCmsField, 1) = Chr(10) Then
                               strCmsField = Mid(strCmsField, 2)
                               Continue Do
                           End If

                           ' A line ends at CRLF, else at LF, else at the end of the remaining
                           ' text with trailing CRs ignored; nLinePos is the position of that end.
                           nLinePos = InStr(1, strCmsField, Chr(13) & Chr(10))
                           If nLinePos = 0 Then
                               nLinePos = InStr(1, strCmsField, Chr(10))
                           End If
                           If nLinePos = 0 Then nLinePos = Len(strCmsField.TrimEnd(Chr(13))) + 1
                           strLine = Left(strCmsField, nLinePos - 1)
                           If Len(strLine) > 0 Then
                               nLinePos = InStr(1, strLine, "=")
                               ' Each non-empty line needs an '='; without one InStr gives 0 and
                               ' Left is called with -1, which throws and is wrapped below. For
                               ' "MAXCHARS=20" the key is MAXCHARS and the value 20.
                               strCmsKeyword = Left(strLine, nLinePos - 1)
                               strCmsData = Mid(strLine, nLinePos + 1)
                               ' Removes the line just read from the front; the CR or LF after it
                               ' is dropped by the skip step on the next pass.
                               strCmsField = Right(strCmsField, Len(strCmsField) - Len(strLine))

                               Select Case UCase(strCmsKeyword)
                                   Case DOC_FIELD_NAME
                                       strName = strCmsData
                                   Case DOC_FIELD_LOOKUP
                                       strCmsKey = strCmsData
                                   Case DOC_FIELD_SQLINFO
                                       strFtbName = strCmsData
                                   Case DOC_FIELD_PROMPT
                                       strPrompt = strCmsData
                                   Case DOC_FIELD_PROMPTWIDTH
                                       nFTBDataType = CAP_DFS_DATA_TYPE.CAP_DATA_TYPE_TEXT
                                   Case DOC_FIELD_MAXCHARS
                                       nFTBDataType = CAP_DFS_DATA_TYPE.CAP_DATA_TYPE_TEXT
                                       ' MAXCHARS must be a whole number that fits in a Short, or
                                       ' the conversion throws.
                                       nLength = CType(strCmsData, Short)
                                   Case DOC_FIELD_DATATYPE
                                       ' The number is cast straight to the enum, so a value
                                       ' outside its members is kept and later shows up as digits
                                       ' in DataType.
                                       nFTBDataType = CType(strCmsData, Short)
                                   Case DOC_FIELD_INFO
                                       ' Only the text after the last comma is examined. For
                                       ' INFO=x,8244 the piece is 8244: Val of its first two
                                       ' characters gives 82, inside 80..89, so IsReadOnly becomes
                                       ' Y, and its last two characters 44 set Required. A piece
                                       ' of one character leaves the field not read-only.
                                       nPos = InStrRev(strCmsData, ",")
                                       strDateFormat = Mid(strCmsData, nPos + 1, Len(strCmsData) - nPos)
                                       If strDateFormat.Length > 1 Then
                                           Dim nYearFormat As Short = Val(Mid(strCmsData, nPos + 1, 2))
                                           If nYearFormat >= 80 And nYearFormat <= 89 Then
                                               strIsReadOnly = "Y"
                                           Else
                                               strIsReadOnly = "N"
                                           End If
                                           ' This comparison is case-sensitive, so c4 and 4e match
                                           ' but C4 and 4E do not.
                                           Select Case strDateFormat.Substring(strDateFormat.Length - 2)
                                               Case "44", "c4", "4e"
                                                   bNeeded = True
                                           End Select
                                       Else
                                           strIsReadOnly = "N"
                                       End If

                                   ' Each trigger line appends its upper-cased value to the format
                                   ' and a label to the allowed values; with CHECKEDTRIGGER=y and
                                   ' UNCHECKEDTRIGGER=n the field has format "Y;N;" and values
                                   ' "&Yes;&No;" before the final prefixing.
                                   Case DOC_FIELD_CHECKEDTRIGGER
                                       nLength = 1
                                       nFTBDataType = CAP_DFS_DATA_TYPE.CAP_DATA_TYPE_BOOLEAN
                                       strFormat &= UCase(strCmsData) & ";"
                                       strAllowedValues = strAllowedValues & "&Yes;"
                                   Case DOC_FIELD_UNCHECKEDTRIGGER
                                       nLength = 1
                                       nFTBDataType = CAP_DFS_DATA_TYPE.CAP_DATA_TYPE_BOOLEAN
                                       strFormat &= UCase(strCmsData) & ";"
                                       strAllowedValues = strAllowedValues & "&No;"
                                   Case DOC_FIELD_FORMAT
                                       ' FORMAT replaces whatever format and values earlier lines
                                       ' built, since GetAllowedValues overwrites both.
                                       strFormat = GetAllowedValues(strCmsData, strAllowedValues)
                                       nFTBDataType = CAP_DFS_DATA_TYPE.CAP_DATA_TYPE_TEXT
                                   Case DOC_FIELD_VALUE
                                       strDefaultValue = strCmsData
                                   Case DOC_FIELD_PLOCATION
                                       nDefaultLabel = Val(strCmsData)
                               End Select
                           End If
                       Loop


                       ' A section is kept only when it had both a NAME and a non-empty PROMPT
                       ' line.
                       If (strPrompt <> Nothing And strName <> Nothing) And (Len(strPrompt) > 0) Then
                           ' These two exact SQLINFO strings replace the format and values with
                           ' the current list from the server, from GetAllApplications or
                           ' GetAllDocumentTypes, and force the type to text.
                           If strFtbName <> "APPLICATION.APPLICATION;DOCSADM.APPS.SYSTEM_ID" Then
                               If strFtbName = "DOCUMENTTYPE.TYPE_ID;DOCSADM.DOCUMENTTYPES.SYSTEM_ID" Then
                                   strFormat = GetAllDocumentTypes(strAllowedValues)
                                   nFTBDataType = CAP_DFS_DATA_TYPE.CAP_DATA_TYPE_TEXT
                               End If
                           Else
                               strFormat = GetAllApplications(strAllowedValues)
                               nFTBDataType = CAP_DFS_DATA_TYPE.CAP_DATA_TYPE_TEXT
                           End If
                           ' Text and boolean fields get the maximum length in front of the
                           ' format, and their values a leading ';' when it is missing. The
                           ' checkbox above becomes format "1;Y;N;" with values ";&Yes;&No;"; an
                           ' edit with MAXCHARS=20 and nothing else becomes "20;" with empty
                           ' values.
                           If nFTBDataType = CAP_DFS_DATA_TYPE.CAP_DATA_TYPE_TEXT Or nFTBDataType = CAP_DFS_DATA_TYPE.CAP_DATA_TYPE_BOOLEAN Then
                               strFormat = nLength & ";" & strFormat
                               If Left(strAllowedValues, 1) <> ";" And Len(strAllowedValues) > 1 Then strAllowedValues = ";" & strAllowedValues
                           End If

                           Dim oProperty As New BackendFormDefinition
                           oProperty.Column = strName
                           oProperty.HomeColumn = strName
                           oProperty.CmsKey = strCmsKey
                           oProperty.FtbName = strFtbName
                           oProperty.Prompt = strPrompt
                           oProperty.Format = strFormat
                           ' DataType holds the enum member's name, such as CAP_DATA_TYPE_TEXT,
                           ' not its number.
                           oProperty.DataType = nFTBDataType.ToString
                           oProperty.Values = strAllowedValues
                           oProperty.DefaultValue = strDefaultValue
                           oProperty.IsReadOnly = strIsReadOnly
                           ' CStr of a Boolean gives "True" or "False"; CreateDocument later skips
                           ' an empty property whose Required is "False".
                           oProperty.Required = CStr(bNeeded)

                           aryCmsFields.Add(oProperty)
                       End If
                   End If

                   ' The next search starts at the end of the current section, so sections are
                   ' visited in order of appearance.
                   lPos1 = InStr(lPos2, strFormDefinition, "[CMS")
               Loop

               Return aryCmsFields

           Catch ex As Exception
               If TypeOf ex Is ConnectorException Then
                   m_oCurrentException = CType(ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(ex)
               End If
               Throw m_oCurrentException
           End Try

       End Function

       ''' <summary>
       ''' Loads one profile form's definition and parses it with GetFormDefinition, then lays the
       ''' server's profile defaults over the parsed defaults. A Nothing or empty name is rejected
       ''' before any server call, because VB treats both as equal to Nothing. The form text is read
       ''' from column 2 of row 1 of a FORMS lookup, and a form that yields no fields throws
       ''' PROFILEDATANOTFOUND.
       ''' </summary>
       Public Function GetProfileFields(ByVal strName As String) As List(Of IBackendFormDefinition) Implements IConnector.GetProfileFields
           Dim fields As List(Of IBackendFormDefinition)
           Dim strFormDefinition As String = String.Empty
           Dim strFormName As String
           Dim oSearchDocument As PCDClient.PCDLookup
           If (strName = Nothing) Then
               m_oCurrentException = New ConnectorException(String.Format(My.Resources.PROFILENOTFOUND, strName))
               Throw m_oCurrentException
           End If
           oSearchDocument = New PCDClient.PCDLookup
           Try
               If strName <> Nothing Then
                   strFormName = strName
               Else
                   strFormName = "def_qbe"
               End If

               With oSearchDocument
                   .SetDST(m_oUser.DST)
                   .AddSearchLib(m_oUser.Library)
                   .SetSearchObject(strFormName)
                   .AddUserFilterCriteria("FORM_NAME", strName)
                   .SetTargetProperty(DOC_SYSTEM_ID)
                   .SetLookupId(DOC_FORMS)
                   .Execute()
                   If .ErrNumber = 0 Then
                       .SetRow(1)
                       strFormDefinition = .GetPropertyValueByIndex(2)
                       ' When column 2 has no "[CMS" from the tenth character on, column 3 is
                       ' parsed instead; GetFormDefinition uses the same starting point.
                       If InStr(10, strFormDefinition, "[CMS") = 0 Then strFormDefinition = .GetPropertyValueByIndex(3)

                       fields = GetFormDefinition(strFormDefinition)
                       If fields.Count = 0 Then
                           m_oCurrentException = New ConnectorException(String.Format(My.Resources.PROFILEDATANOTFOUND, strName))
                           Throw m_oCurrentException
                       End If
                   Else
                       ' That one code is reported as a missing profile; every other lookup
                       ' failure is reported as missing profile data.
                       If .ErrNumber = -2147221068 Then
                           m_oCurrentException = New ConnectorException(String.Format(My.Resources.PROFILENOTFOUND, strName))
                       Else
                           m_oCurrentException = New ConnectorException(String.Format(My.Resources.PROFILEDATANOTFOUND, strName))
                       End If
                       Throw m_oCurrentException
                   End If
               End With

               ' Defaults are applied after parsing, so a server default replaces any VALUE= from
               ' the definition for the same column.
               SetDefaultValues(fields, strName)
               Return fields

           Catch ex As Exception
               If TypeOf ex Is ConnectorException Then
                   m_oCurrentException = CType(ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(ex)
               End If
               Throw m_oCurrentException
           Finally
               If Not oSearchDocument Is Nothing Then
                   oSearchDocument.ReleaseResults()
                   ReleaseCOMObject(oSearchDocument)
               End If
           End Try
       End Function

       ''' <summary>
       ''' Asks GetRequiredFields for the profile's missing-property names and sets Required to
       ''' "True" on each field whose Column matches one of them without regard to case. A
       ''' one-character name at position index can also match a field whose column starts with that
       ''' character. The loop stops once as many fields have been marked as there are names.
       ''' </summary>
       Private Function SetRequiredFields(ByRef oProfileFields As List(Of IBackendFormDefinition), ByRef strProfileName As String) As Boolean
           Try
               Dim requiredFieldNames = GetRequiredFields(strProfileName)

               Dim index As Integer = 0
               Dim requiredIndex As Integer = 0
               For Each field In oProfileFields
                   Dim requriedName = field.Column.ToUpper
                   Dim requredFromSystem As String = requiredFieldNames.FirstOrDefault(Function(oRequired) oRequired.ToUpper() = requriedName)

                   If requredFromSystem = Nothing Then
                       If requiredFieldNames(index).Length = 1 Then
                           Dim oCharacter As String = requiredFieldNames(index)
                           If requriedName.StartsWith(oCharacter.ToUpper()) Then
                               requredFromSystem = requriedName
                               index += 1
                           End If
                       End If
                   End If

                   If requredFromSystem = requriedName Then
                       field.Required = "True"
                       requiredIndex += 1
                   End If
                   If requiredIndex >= requiredFieldNames.Count Then
                       Exit For
                   End If
               Next

               Return True
           Catch ex As Exception
               If TypeOf ex Is ConnectorException Then
                   m_oCurrentException = CType(ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(ex)
               End If
               Throw m_oCurrentException
           End Try

       End Function

       ''' <summary>
       ''' Copies each server default onto the field whose Column equals the default's Name exactly,
       ''' case included; fields without a matching default keep the value they had. It returns True
       ''' or throws a ConnectorException.
       ''' </summary>
       Private Function SetDefaultValues(ByRef oProfileFields As List(Of IBackendFormDefinition), ByRef strProfileName As String) As Boolean
           Dim oDefaults As New List(Of IBackendProperty)
           Try
               oDefaults = GetProfileDefaults(strProfileName)

               For Each field In oProfileFields
                   Dim Columnname = field.Column
                   Dim oDefault As IBackendProperty = oDefaults.FirstOrDefault(Function(oCurrent) oCurrent.Name = Columnname)
                   If Not oDefault Is Nothing Then
                       If oDefault.Name = Columnname Then
                           field.DefaultValue = oDefault.Value
                       End If
                   End If
               Next

               Return True
		Catch ex As Exception
			If TypeOf ex Is ConnectorException Then
				m_oCurrentException = CType(ex, ConnectorException)
			Else
				m_oCurrentException = New ConnectorException(ex)
			End If
			Throw m_oCurrentException
		End Try
       End Function

       ''' <summary>
       ''' Fetches the DOCSFORM object for the form and returns its %FORM_PROFILE_DEFAULTS list as
       ''' name and value pairs. Both lists are walked with BeginIter and NextProperty, and a
       ''' non-zero ErrNumber is what ends each walk. The outer walk stops right after that one
       ''' property, and a Fetch error gives an empty list without throwing.
       ''' </summary>
       Private Function GetProfileDefaults(ByRef strProfileName As String) As List(Of IBackendProperty)
           Dim oDocObject As PCDClient.PCDDocObject
           Dim oCurrProperty As PCDClient.PCDPropertyList = Nothing
           Dim oDefaults As PCDClient.PCDPropertyList = Nothing
           Dim oReturnProperties As New List(Of IBackendProperty)
           oDocObject = New PCDClient.PCDDocObject
           Try
               With oDocObject
                   .SetDST(m_oUser.DST)
                   .SetObjectType(DOC_DOCSFORM)
                   .SetProperty("%TARGET_LIBRARY", m_oUser.Library)
                   .SetProperty("%FORM_NAME", strProfileName)

                   .Fetch()
                   If .ErrNumber = 0 Then
                       oCurrProperty = .GetReturnProperties()
                       With oCurrProperty
                           .BeginIter()
                           While (.ErrNumber = 0)
                               Select Case .GetCurrentPropertyName
                                   Case "%FORM_PROFILE_DEFAULTS"
                                       oDefaults = CType(oCurrProperty.GetCurrentPropertyValue, PCDClient.PCDPropertyList)
                                       With oDefaults
                                           .BeginIter()
                                           While .ErrNumber = 0
                                               Dim strKey As String = .GetCurrentPropertyName
                                               Dim strDef As String = .GetCurrentPropertyValue
                                               oReturnProperties.Add(New BackendProperty() With {.Name = strKey, .Value = strDef})
                                               .NextProperty()
                                           End While
                                       End With
                                       Exit While
                               End Select
                               .NextProperty()
                           End While
                       End With
                   End If
               End With
               Return oReturnProperties

		Catch Ex As Exception
			If TypeOf Ex Is ConnectorException Then
				m_oCurrentException = CType(Ex, ConnectorException)
			Else
				m_oCurrentException = New ConnectorException(Ex)
			End If
			Throw m_oCurrentException
           Finally
               ReleaseCOMObject(oDocObject)
               ReleaseCOMObject(oCurrProperty)
               ReleaseCOMObject(oDefaults)
		End Try

	End Function

	''' <summary>
	''' Locks or unlocks one document by writing %LOCK or %UNLOCK to %STATUS through
	''' UpdatePCDDocObject and its retries. It returns True or throws a LockedException carrying
	''' DOCUMENT_LOCKED, for an unlock as well as a lock. With no Catch, that exception passes
	''' through unwrapped, which CreateDocumentVersion relies on; callers unlock in Finally only
	''' when the lock returned True.
	''' </summary>
	Private Function MakeDocumentAvailable(ByVal lDocumentID As Integer, ByVal bUnlock As Boolean) As Boolean
           Dim oDocObject As PCDClient.PCDDocObject = Nothing


           Try
               oDocObject = New PCDClient.PCDDocObject
               With oDocObject
                   .SetDST(m_oUser.DST)
                   .SetObjectType(m_oUser.ProfileName)
                   .SetProperty("%TARGET_LIBRARY", m_oUser.Library)
                   .SetProperty("%OBJECT_IDENTIFIER", CStr(lDocumentID))

                   If bUnlock Then
                       .SetProperty("%STATUS", "%UNLOCK")
                   Else
                       .SetProperty("%STATUS", "%LOCK")
                   End If

                   UpdatePCDDocObject(oDocObject)

                   If .ErrNumber <> 0 Then
                       Throw New LockedException(My.Resources.DOCUMENT_LOCKED, "", "")
                   End If
               End With
               Return True
           Finally
               ReleaseCOMObject(oDocObject)
           End Try



	End Function

       ''' <summary>
       ''' Adds one attachment version to a locked document and returns the new version ID from
       ''' CreateVersion, or 0 when the label comes out empty. The label comes from the file
       ''' extension for OCR file names and from GetNextAttachmentID otherwise, and the version
       ''' comment records the original file name and the linked version label. The lock taken here
       ''' is released in Finally before the caller writes the file with PutImage.
       ''' </summary>
       Private Function CreateAttachment(ByVal lDocumentID As Integer, ByVal strAuthor As String, ByVal lVersionID As Integer, ByVal strFileName As String, ByVal strVersionLabel As String, ByVal strDocumentName As String, Optional ByRef strNewFileName As String = "") As Integer
           Dim strAttachmentID As String
           Dim strComment As String = String.Empty
           Dim bIsLocked As Boolean = False

           Try
               bIsLocked = MakeDocumentAvailable(lDocumentID, False)
               If bIsLocked = False Then
                   Throw New Exception(String.Format(My.Resources.DOC_NOT_AVAILABLE_FOR_CREATE_ATTACH, strDocumentName))
               End If

               If Not String.IsNullOrEmpty(strNewFileName) Then
                   Dim lpos As Short
                   Dim strName, strExt As String
                   ' A new file name without "." is used whole. Only the first dot counts, so
                   ' "OCR_p1.v2.pdf" gives the label "V2.PDF".
                   lpos = InStr(strNewFileName, ".")
                   If lpos = 0 Then lpos = Len(strNewFileName) + 1
                   strName = Mid(strNewFileName, 1, lpos - 1)
                   ' StartsWith is case-sensitive, so only names beginning with upper-case OCR
                   ' qualify, and lpos <= Len only holds when a dot was found. "OCR_p1.pdf" gets
                   ' the label PDF; "scan.pdf" or "OCR_p1" falls back to GetNextAttachmentID.
                   If strName.StartsWith(Connector.DOC_OCR) And lpos <= Len(strNewFileName) Then
                       strExt = Mid(strNewFileName, lpos + 1, Len(strNewFileName))
                       strAttachmentID = UCase(strExt)
                   Else
                       strAttachmentID = GetNextAttachmentID(lDocumentID, strDocumentName)
                   End If
               Else
                   strAttachmentID = GetNextAttachmentID(lDocumentID, strDocumentName)
               End If


			If Not String.IsNullOrEmpty(strAttachmentID) Then

				' A caller-given new name wins over strFileName and is cut to its file name. With
				' "p2.tif" and version label 3 the comment is the SEL_ORIGINALFILENAME text, "
				' p2.tif", CRLF, then the SEL_LINKEDTOVERSION text and " 3".
				If Not String.IsNullOrEmpty(strNewFileName) Then
                       strComment = My.Resources.SEL_ORIGINALFILENAME & " " & Path.GetFileName(strNewFileName) & vbCrLf
                   ElseIf Not String.IsNullOrEmpty(strFileName) Then
                       strComment = My.Resources.SEL_ORIGINALFILENAME & " " & strFileName & vbCrLf
                   End If
                   If Not String.IsNullOrEmpty(strVersionLabel) Then
                       strComment = strComment + My.Resources.SEL_LINKEDTOVERSION & " " + strVersionLabel
                   End If

                   ' Modify Document
                   Return CreateVersion(lDocumentID, "%ADD_ATTACHMENT", strAuthor,
                                         "", "", lVersionID, strAttachmentID, strComment, strDocumentName)
               Else
                   Return 0 ' Invalid
               End If

           Catch ex As Exception
               If TypeOf ex Is ConnectorException Then
                   m_oCurrentException = CType(ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(ex)
               End If
               Throw m_oCurrentException
           Finally
               If bIsLocked Then
                   MakeDocumentAvailable(lDocumentID, True)
               End If
           End Try


       End Function

       ''' <summary>
       ''' Applies a version directive to one document through UpdatePCDDocObject and returns the
       ''' resulting %VERSION_ID. Author, typist and billable are sent only when non-empty, since VB
       ''' compares vbNullString and "" as equal; the version ID only when non-zero; the comment
       ''' only when non-empty. Failures leave as ConnectorException, with two server codes given
       ''' their own messages.
       ''' </summary>
       Private Function CreateVersion(ByVal lDocumentID As Integer, ByVal strDirective As String, ByVal strAuthor As String, ByVal strTypist As String, ByVal strBillable As String, Optional ByRef lVersionID As Integer = 0, Optional ByRef strAttachmentLabel As String = "", Optional ByRef strComments As String = "", Optional ByRef strDocumentName As String = "") As Integer
           Dim oDocObject As PCDClient.PCDDocObject = Nothing
           Try
               oDocObject = New PCDClient.PCDDocObject
               With oDocObject
                   .SetDST(m_oUser.DST)
                   .SetObjectType(m_oUser.ProfileName)
                   .SetProperty("%TARGET_LIBRARY", m_oUser.Library)
                   .SetProperty("%OBJECT_IDENTIFIER", CStr(lDocumentID))
                   .SetProperty("%VERSION_DIRECTIVE", strDirective)

                   If strAuthor <> vbNullString Then
                       .SetProperty("AUTHOR_ID", strAuthor)
                   End If

                   If strTypist <> vbNullString Then
                       .SetProperty("TYPIST_ID", strTypist)
                   End If

                   If strBillable <> vbNullString Then
                       .SetProperty("BILLABLE", strBillable)
                   End If

                   If lVersionID <> 0 Then
                       .SetProperty("%VERSION_ID", lVersionID)
                   End If
                   If strComments <> Nothing Then
                       .SetProperty("%VERSION_COMMENT", strComments)
                   End If

                   ' Attachment properties are sent only for %ADD_ATTACHMENT with a non-empty
                   ' label, so a %PCD_NEW_VERSION call never carries them.
                   If (strDirective = "%ADD_ATTACHMENT") And (strAttachmentLabel <> Nothing) Then
                       .SetProperty("%ATTACHMENT_ID", strAttachmentLabel)
                       .SetProperty("%ADD_ATTACHMENT", "0")
                   End If

                   UpdatePCDDocObject(oDocObject)

                   If .ErrNumber = 0 Then
                       ' Return VersionID back to caller or DocumentNumber.
                       Return .GetReturnProperty("%VERSION_ID")
                   Else
                       If .ErrNumber = -2147220705 Then    'PCD_E_PRIMARY_KEY_NOT_UNIQUE
                           ThrowException(String.Format(My.Resources.DUPEATTACHMENTLABELASSIGNMENT, strAttachmentLabel, strDocumentName))
                       ElseIf .ErrNumber = -2147221049 Then ' PCD_E_RELEASE_VERSION_FULL
                           ThrowException(String.Format(My.Resources.RELEASEVERSIONFULL, strDocumentName))
                       Else
                           ThrowException(.ErrDescription)
                       End If
                   End If
               End With

           Catch ex As Exception
               If TypeOf ex Is ConnectorException Then
                   m_oCurrentException = CType(ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(ex)
               End If
               Throw m_oCurrentException
           Finally
               ReleaseCOMObject(oDocObject)
           End Try
           Return 0
           
       End Function

       ''' <summary>
       ''' Picks the next three-character attachment label for a document. It reads the version-0
       ''' rows of cyd_cmnversions ordered by label, takes the first label and derives the next one
       ''' from it. The result is also stored in strCurrentAttachmentId for the next call in the
       ''' same release.
       ''' </summary>
       Private Function GetNextAttachmentID(ByVal lDocumentId As Integer, ByVal strDocumentName As String) As String
           Dim oSearch As PCDClient.PCDSearch = Nothing
           Dim strAttachmentID As String = "000"

           Try
               oSearch = New PCDClient.PCDSearch
               With oSearch
                   .SetDST(m_oUser.DST)
                   .AddSearchLib(m_oUser.Library)
                   .SetSearchObject("cyd_cmnversions")
                   .AddSearchCriteria(DOC_DOCNUMBER, CStr(lDocumentId))
                   .AddSearchCriteria(DOC_VERSION, "0")
                   .AddReturnProperty(DOC_VERSION_LABEL)
                   .AddReturnProperty(DOC_COMMENTS)
                   .AddReturnProperty(DOC_VERSION)
                   .AddOrderByProperty(DOC_VERSION_LABEL, CType("0", Integer))
                   .Execute()
               End With
               ' A failed search and a failed first NextRow both throw
               ' RELEASECANNOTCREATEATTACHMENT; only a successful search with zero rows yields
               ' "000".
               If oSearch.ErrNumber = 0 Then
                   If oSearch.GetRowsFound > 0 Then
                       oSearch.NextRow()
                       If oSearch.ErrNumber = 0 Then
                           Dim val As String
                           val = Trim(CStr(oSearch.GetPropertyValue(DOC_VERSION_LABEL)))
                           ' If the first label in label order is PR1, the same search runs
                           ' again. Rows are walked until a hex label or the last row, so PR1
                           ' never feeds the increment.
                           If val = Connector.DOC_PR1 Then
                               oSearch.ReleaseResults()
                               ReleaseCOMObject(oSearch)
                               oSearch = Nothing
                               oSearch = New PCDClient.PCDSearch
                               With oSearch
                                   .SetDST(m_oUser.DST)
                                   .AddSearchLib(m_oUser.Library)
                                   .SetSearchObject("cyd_cmnversions")
                                   .AddSearchCriteria(DOC_DOCNUMBER, CStr(lDocumentId))
                                   .AddSearchCriteria(DOC_VERSION, "0")
                                   .AddReturnProperty(DOC_VERSION_LABEL)
                                   .AddReturnProperty(DOC_COMMENTS)
                                   .AddReturnProperty(DOC_VERSION)
                                   .AddOrderByProperty(DOC_VERSION_LABEL, CType("0", Integer))
                                   .Execute()
                                   Dim nRows As Short = .GetRowsFound
                                   Dim bHasValueAttachLabelstring As Boolean = True
                                   Do While bHasValueAttachLabelstring
                                       .NextRow()
                                       nRows -= 1
                                       val = Trim(CStr(oSearch.GetPropertyValue(DOC_VERSION_LABEL)))
                                       If Integer.TryParse(val, System.Globalization.NumberStyles.HexNumber, Nothing, Nothing) Or nRows = 0 Then bHasValueAttachLabelstring = False
                                   Loop
                               End With
                           End If

                           Dim nHexLabel As Integer
                           If Integer.TryParse(val, System.Globalization.NumberStyles.HexNumber, Nothing, nHexLabel) Then
                               ' A hex label is read and incremented, then padded
                               ' below. For example, "009" becomes "00A" and "019" becomes "01A".
                               strAttachmentID = Hex(nHexLabel + 1)
                           Else
                               ' A label that is not hex falls back to the label this connector
                               ' handed out last in the current release, read as a decimal number
                               ' plus one. For example, "004" becomes "005". With none handed out
                               ' yet, "000" is used.
                               If Not String.IsNullOrEmpty(strCurrentAttachmentId) Then
                                   ' The stored label must parse as a decimal Integer: "004"
                                   ' becomes "005", while a value such as "00A" fails TryParse and
                                   ' leaves strAttachmentID at "000".
                                   Dim num As Integer = -1

                                   If Integer.TryParse(strCurrentAttachmentId, num) Then
                                       num += 1
                                       strAttachmentID = New String("0", 3 - Len(num.ToString)) + num.ToString
                                   End If

                               Else
                                   strAttachmentID = "000"
                               End If
                           End If

                           ' Padding makes every label three characters. The hex path only reaches
                           ' "1000" when the label read is FFF, 4095 + 1, so "1000" means no label
                           ' is left and the release stops with RELEASEATTACHMENTSFULL.
                           If strAttachmentID <> "1000" Then
                               strAttachmentID = New String("0", 3 - Len(strAttachmentID)) + strAttachmentID
                           Else
                               strAttachmentID = Nothing
                               ThrowException(String.Format(My.Resources.RELEASEATTACHMENTSFULL, strDocumentName))
                           End If
                       Else
                           strAttachmentID = Nothing
                           ThrowException(My.Resources.RELEASECANNOTCREATEATTACHMENT)
                       End If
                   Else
                       strAttachmentID = "000"
                   End If
               Else
                   strAttachmentID = Nothing
                   ThrowException(My.Resources.RELEASECANNOTCREATEATTACHMENT)
               End If

               strCurrentAttachmentId = strAttachmentID
               Return strAttachmentID

           Catch ex As Exception
               If TypeOf ex Is ConnectorException Then
                   m_oCurrentException = CType(ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(ex)
               End If
               Throw m_oCurrentException
           Finally
               If Not oSearch Is Nothing Then
                   oSearch.ReleaseResults()
                   ReleaseCOMObject(oSearch)
               End If
           End Try
       End Function

       ''' <summary>
       ''' Returns the VERSION_LABEL of the first row when the document's versions are ordered by
       ''' VERSION_ID with order flag 0, or an empty string when it has no version rows. A search
       ''' error or a failed NextRow throws RELEASEVERSIONNOTSUPPORTED.
       ''' </summary>
       Private Function GetLatestVersionLabel(ByRef lDocumentID As Integer) As String
		Dim oSearch As PCDClient.PCDSearch = Nothing
		Dim strVersionLabel As String = String.Empty

		Try
			oSearch = New PCDClient.PCDSearch
			With oSearch
				.SetDST(m_oUser.DST)
				.AddSearchLib(m_oUser.Library)
				.SetSearchObject("cyd_cmnversions")
				.AddSearchCriteria(DOC_DOCNUMBER, CStr(lDocumentID))
				.AddReturnProperty(DOC_VERSION_LABEL)
				.AddReturnProperty(DOC_VERSION_ID)
				.AddOrderByProperty(DOC_VERSION_ID, 0)
				.Execute()
			End With
               If oSearch.ErrNumber = 0 Then
                   If oSearch.GetRowsFound > 0 Then
                       oSearch.NextRow()
                       If oSearch.ErrNumber = 0 Then
                           strVersionLabel = CStr(oSearch.GetPropertyValue(DOC_VERSION_LABEL))
                       Else
                           ThrowException(My.Resources.RELEASEVERSIONNOTSUPPORTED)
                       End If
                   Else
                   End If
               Else
                   ThrowException(My.Resources.RELEASEVERSIONNOTSUPPORTED)
               End If

               Return strVersionLabel

		Catch Ex As Exception
			If TypeOf Ex Is ConnectorException Then
				m_oCurrentException = CType(Ex, ConnectorException)
			Else
				m_oCurrentException = New ConnectorException(Ex)
			End If
			Throw m_oCurrentException
		Finally
			If Not oSearch Is Nothing Then
				oSearch.ReleaseResults()
				ReleaseCOMObject(oSearch)
			End If
		End Try

	End Function

       ''' <summary>
       ''' Locks the existing document, adds a new version with its author, typist and billable
       ''' values, reads the label of the version into VersionLabel, and unlocks in Finally. It
       ''' returns the new version ID. A LockedException from the lock becomes a plain Exception
       ''' whose message names the document by number when bIsNumber is True, which
       ''' ReleaseDocumentToLibrary passes when the document was found by number, and by name
       ''' otherwise.
       ''' </summary>
       Private Function CreateDocumentVersion(ByVal oBackendDocument As IBackendDocument, ByVal bIsNumber As Boolean) As Integer
           CreateDocumentVersion = 0    ' Invalid VersionID
           Dim bIsLocked As Boolean = False

           Try
               bIsLocked = MakeDocumentAvailable(oBackendDocument.DocumentNumber, False)

               If bIsLocked Then
                   CreateDocumentVersion = CreateVersion(oBackendDocument.DocumentNumber, "%PCD_NEW_VERSION", oBackendDocument.Author, oBackendDocument.Typist, oBackendDocument.Billable, 0, "", "", oBackendDocument.Name)

                   If CreateDocumentVersion > 0 Then
                       ' Get VersionLabel for created version.
                       oBackendDocument.VersionLabel = GetLatestVersionLabel(oBackendDocument.DocumentNumber)
                   End If
               End If
               Return CreateDocumentVersion

           Catch lockedExc As LockedException
               If Not bIsNumber Then
                   Throw New Exception(String.Format(My.Resources.UNABLE_VERSION_LOCKED_DOCUMENT, oBackendDocument.Name), lockedExc)
               Else
                   Throw New Exception(String.Format(My.Resources.UNABLE_VERSION_LOCKED_DOCUMENT_NUMBER, oBackendDocument.DocumentNumber), lockedExc)
               End If
           Catch ex As Exception
               If TypeOf ex Is ConnectorException Then
                   m_oCurrentException = CType(ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(ex)
               End If
               Throw m_oCurrentException
           Finally
               If bIsLocked Then
                   MakeDocumentAvailable(oBackendDocument.DocumentNumber, True)
               End If

           End Try

       End Function

       ''' <summary>
       ''' Sets %STATUS to %DECLARE_RECORD on the document and returns whether the update ended
       ''' without an error; server errors come back as False, exceptions as a ConnectorException.
       ''' </summary>
       Private Function CreateDocumentRecord(ByVal lDocumentID As Integer, ByVal lVersionNum As Integer, ByVal strDocumentName As String) As Boolean
           Dim oDocObject As PCDClient.PCDDocObject = Nothing

           Try
               oDocObject = New PCDClient.PCDDocObject
               With oDocObject
                   .SetDST(m_oUser.DST)
                   .SetObjectType(m_oUser.ProfileName)
                   .SetProperty("%TARGET_LIBRARY", m_oUser.Library)
                   .SetProperty("%OBJECT_IDENTIFIER", CStr(lDocumentID))
                   .SetProperty("%STATUS", Connector.DOC_DECLARE_RECORD)

                   UpdatePCDDocObject(oDocObject)

                   If .ErrNumber = 0 Then
                       Return True
                   Else
                       Return False
                   End If
               End With

           Catch ex As Exception
               If TypeOf ex Is ConnectorException Then
                   m_oCurrentException = CType(ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(ex)
               End If
               Throw m_oCurrentException
           Finally
               ReleaseCOMObject(oDocObject)
           End Try
           Return True
       End Function

       ''' <summary>
       ''' Locks the document like MakeDocumentAvailable, but reports a failed lock as False instead
       ''' of throwing.
       ''' </summary>
       Private Function LockObject(ByVal lDocumentID As Integer) As Boolean
           Dim oDocObject As PCDClient.PCDDocObject = Nothing

           Try
               oDocObject = New PCDClient.PCDDocObject
               With oDocObject
                   .SetDST(m_oUser.DST)
                   .SetObjectType(m_oUser.ProfileName)
                   .SetProperty("%TARGET_LIBRARY", m_oUser.Library)
                   .SetProperty("%OBJECT_IDENTIFIER", CStr(lDocumentID))
                   .SetProperty("%STATUS", "%LOCK")

                   UpdatePCDDocObject(oDocObject)
               End With
               If oDocObject.ErrNumber = 0 Then
                   Return True
               Else
                   Return False
               End If

           Catch ex As Exception
               If TypeOf ex Is ConnectorException Then
                   m_oCurrentException = CType(ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(ex)
               End If
               Throw m_oCurrentException
           Finally
               ReleaseCOMObject(oDocObject)
           End Try
       End Function

       ''' <summary>
       ''' With lVersionID 0 the whole document is deleted; otherwise only that version is removed
       ''' through a %PCD_DELETE_VERSION update. Callers pass backendDocument.VersionNumber, so a
       ''' document whose VersionNumber is still 0 is deleted entirely. The result is True when the
       ''' server reports no error.
       ''' </summary>
       Private Function RemoveDocument(ByVal lDocumentID As Integer, ByVal lVersionID As Integer) As Boolean
           Dim oDocObject As PCDClient.PCDDocObject = New PCDClient.PCDDocObject

           Try
               With oDocObject
                   .SetDST(m_oUser.DST)
                   .SetProperty("%TARGET_LIBRARY", m_oUser.Library)
                   .SetObjectType(m_oUser.ProfileName)
                   If lVersionID = 0 Then
                       .SetProperty("%OBJECT_IDENTIFIER", CStr(lDocumentID))
                       .Delete()
                   Else
                       .SetProperty("%OBJECT_IDENTIFIER", CStr(lDocumentID))
                       .SetProperty("%VERSION_ID", CStr(lVersionID))
                       .SetProperty("%VERSION_DIRECTIVE", "%PCD_DELETE_VERSION")

                       UpdatePCDDocObject(oDocObject)
                   End If
                   Return (.ErrNumber = 0)
               End With

           Catch Ex As Exception
               If TypeOf Ex Is ConnectorException Then
                   m_oCurrentException = CType(Ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(Ex)
               End If
               Throw m_oCurrentException
           Finally
               ReleaseCOMObject(oDocObject)
           End Try
       End Function
#End Region

#Region "Release"
       
       ''' <summary>
       ''' Clears the remembered attachment label so labels start over for this document, runs the
       ''' release, and returns VersionNumber, which holds the new document's first version ID or
       ''' the version CreateDocumentVersion added.
       ''' </summary>
       Public Function ReleaseDocument(ByVal backendDocument As IBackendDocument, ByVal folder As IBackendFolder) As Integer Implements IConnector.ReleaseDocument

           strCurrentAttachmentId = String.Empty

           ReleaseDocumentToLibrary(backendDocument, folder)

           Return backendDocument.VersionNumber

	End Function
	
	
       ''' <summary>
       ''' Cleans the %KEYWORD property, found by name without regard to case, before the profile is
       ''' created. Because oProperty.Value is passed ByRef to ValidateKeywords, VB writes the
       ''' cleaned list back into the property. The other overload then receives VersionNumber and
       ''' VersionLabel ByRef as well, so those properties hold the new version ID and "1" on
       ''' return.
       ''' </summary>
       Private Function CreateDocument(ByVal backendDocument As IBackendDocument) As Integer
           Dim oProperty As IBackendProperty = backendDocument.Propeties.FirstOrDefault(Function(t) t.Name.ToUpper() = "%KEYWORD")
           If oProperty IsNot Nothing AndAlso Not String.IsNullOrEmpty(oProperty.Value.Trim()) Then
               If backendDocument.AddNewKeywords Then
                   ValidateKeywords(True, oProperty.Value)
               Else
                   ValidateKeywords(False, oProperty.Value)
               End If
           End If

           backendDocument.DocumentNumber = CreateDocument(backendDocument.Name, backendDocument.Author, backendDocument.Propeties, backendDocument.Trustees, backendDocument.VersionNumber, backendDocument.VersionLabel)

           Return backendDocument.DocumentNumber

       End Function

       ''' <summary>
       ''' Creates the profile, grants access, and unlocks. It returns the new document number, 0
       ''' when a property is rejected or APP_ID is FOLDER, and throws when trustees
       ''' fail.
       ''' </summary>
       Private Function CreateDocument(ByVal strDocumentName As String, ByVal strAuthor As String, ByRef oPropertyList As List(Of IBackendProperty), ByRef oSecurityList As List(Of IBackendSecurity), ByRef lVersionID As Integer, ByRef strVersionLabel As String) As Integer
           Dim oDocObject As PCDClient.PCDDocObject = Nothing
           Dim strErrMsg As String = String.Empty
           Try
               oDocObject = New PCDClient.PCDDocObject
               With oDocObject
                   .SetDST(m_oUser.DST)
                   .SetProperty("%TARGET_LIBRARY", m_oUser.Library)
                   .SetObjectType(m_oUser.ProfileName)
               End With

               ' Properties are handled in list order; an APP_ID of FOLDER returns 0 before
               ' anything is created, and optional empty values are not sent at all.
               For Each oCurrent In oPropertyList

                   With oCurrent
                       If .Name = DOC_APP_ID And .Value = "FOLDER" Then
                           Return Nothing
                       End If
                       ' Required is compared with the string "False", the form GetFormDefinition
                       ' writes it in, so an empty value marked required is still sent to the
                       ' server.
                       If (String.IsNullOrEmpty(.Required) OrElse .Required = "False") AndAlso String.IsNullOrEmpty(.Value) Then
                           Continue For
                       End If

                       'Ticket 2417: For O2C workflow, property DOCNAME will be set by Designer. User can change this by input value in "docName" variable.
                       'If WE SEND DOCNAME to System and another Value = docName, System will ignore value of "DOCNAME" tab and will update "docName" Value to DOCNAME field
                       If .Name = DOC_DOCNAME Then
                           oDocObject.SetProperty(.Name, strDocumentName)
                       Else
                           oDocObject.SetProperty(.Name, .Value)
                       End If

                       ' Any property the server rejects makes the method return 0 without
                       ' creating anything and without throwing.
                       If oDocObject.ErrNumber <> 0 Then
                           Return Nothing
                       End If
                   End With
               Next

               With oDocObject
                   .Create()
                   If .ErrNumber = 0 Then
                       ' The new document number comes back as %OBJECT_IDENTIFIER; setting it on
                       ' the same object afterwards points the trustee calls at the new document.
                       CreateDocument = .GetReturnProperty("%OBJECT_IDENTIFIER")
                       lVersionID = .GetReturnProperty("%VERSION_ID")
                       strVersionLabel = "1"
                       oDocObject.SetProperty("%OBJECT_IDENTIFIER", CreateDocument)
                       .FetchTrustees()
                       ' The logged-in user and, when given, the author receive full rights before
                       ' the listed trustees are applied.
                       .SetTrustee(m_oUser.UserName, ConstPCDIinclude.PCD_TRUSTEE_PERSON_TYPE, ConstPCDIinclude.PCD_RIGHTS_FULL)

                       If strAuthor <> vbNullString Then
                           oDocObject.SetTrustee(strAuthor, ConstPCDIinclude.PCD_TRUSTEE_PERSON_TYPE, ConstPCDIinclude.PCD_RIGHTS_FULL)
                       End If
                       Dim strUserGroup As String

                       'BUG # 4278
                       For Each oCurrent In oSecurityList

                           With oCurrent
                               ' Entries with a negative ID or an empty Code are passed over;
                               ' users and groups are told apart by their runtime type, and any
                               ' other type throws INVALID_TRUSTEE_TYPE.
                               If .UserOrGroup.ID >= 0 Then

                                   If Not String.IsNullOrEmpty(.UserOrGroup.Code) Then
                                       If TypeOf .UserOrGroup Is BackendUser Then
                                           strUserGroup = .UserOrGroup.Code
                                           oDocObject.SetTrustee(strUserGroup, ConstPCDIinclude.PCD_TRUSTEE_PERSON_TYPE, .Trustee.AccessRights)

                                       ElseIf TypeOf .UserOrGroup Is BackendGroup Then
                                           strUserGroup = .UserOrGroup.Code
                                           oDocObject.SetTrustee(strUserGroup, ConstPCDIinclude.PCD_TRUSTEE_GROUP_TYPE, .Trustee.AccessRights)
                                       Else
                                           ThrowException(My.Resources.INVALID_TRUSTEE_TYPE)
                                       End If
                                   Else
                                       'Create with security from user is not defined.
                                   End If

                               End If
                           End With
                           ' This .ErrNumber belongs to oDocObject, the outer With, because the
                           ' With on oCurrent has ended; the first failing SetTrustee stops the
                           ' loop.
                           If .ErrNumber <> 0 Then
                               Exit For
                           End If
                       Next

                       ' Trustees are written only when every SetTrustee call succeeded, and only
                       ' after that is the new document unlocked through MakeDocumentAvailable.
                       If .ErrNumber = 0 Then
                           ' Update Trustees.
                           .UpdateTrustees()
                           If .ErrNumber <> 0 Then
                               CreateDocument = oDocObject.ErrNumber
                               ThrowException(.ErrDescription)
                           End If

                           MakeDocumentAvailable(CreateDocument, True)
                       Else
                           ' A trustee failure stops creation with the server's error.
                           CreateDocument = .ErrNumber
                           ThrowException(.ErrDescription)
                       End If

                   Else    ' Create Docuemnt fails.

                       CreateDocument = oDocObject.ErrNumber
                       ' The listed server codes get their own resource messages naming the
                       ' property, user or document; every other code passes the server
                       ' description through.
                       Select Case oDocObject.ErrNumber

                           Case -2147221046, -2147221032
                               strErrMsg = My.Resources.INVALID_PROPERTY
                               ThrowException(strErrMsg)

                           Case -2147221190
                               strErrMsg = String.Format(My.Resources.RES_ERR_ReleaseInsufficientUserPerms, m_oUser.UserName)
                               ThrowException(strErrMsg)

                           Case -2147221029    ' Document already exists.	
                               strErrMsg = String.Format(My.Resources.RELEASEDUPLICATEDOCUMENT, strDocumentName)
                               ThrowException(strErrMsg)

                           Case -2147220993
                               strErrMsg = String.Format(My.Resources.RES_ERR_DOCFAILEDCREATE, strDocumentName) 'new  Msg for TAP 6772
                               ThrowException(strErrMsg)

                           Case Else
                               ThrowException(oDocObject.ErrDescription)
                       End Select
                   End If

               End With

           Catch Ex As Exception
               ' Every failure, including a ConnectorException raised above, leaves as a
               ' ReleaseException with the same message and the original as its inner exception.
               CreateDocument = oDocObject.ErrNumber

               Throw New ReleaseException(Ex.Message, "", "", Ex)

           Finally
               ReleaseCOMObject(oDocObject)
           End Try

	End Function
	''' <summary>
	''' Splits an error text on ':' and returns the text after " = " from the first piece where " =
	''' " starts past the first character. "Missing: A = AUTHOR: B = TYPIST" gives "AUTHOR". Text
	''' with no such piece makes Result(0) throw ArgumentOutOfRangeException.
	''' </summary>
	Private Function GetErrValueFromErrMsg(ByVal ErrMsg As String) As String
		Dim strErrMsgTemp As String()
		Dim strErrMsg As String
		Dim pos As Short
		Dim Result As List(Of String)

		strErrMsgTemp = Split(ErrMsg, ":")
		Result = New List(Of String)
		For i As Integer = 0 To UBound(strErrMsgTemp)
			pos = InStr(1, strErrMsgTemp(i), " = ")
			If pos > 1 Then
				strErrMsg = Mid(strErrMsgTemp(i), pos + 3)
				Result.Add(strErrMsg)
			End If
		Next
		Return Result(0)
	End Function

	''' <summary>
	''' Rewrites a ';'-separated keyword list in place. With bAddNew, the whole text is first
	''' checked by IsValidkeyword and a trimmed keyword longer than 30 characters throws, both
	''' before any keyword is created; missing keywords are then created and all are kept. Without
	''' bAddNew, unknown keywords are dropped without an error. For "alpha; beta;;gamma" where only
	''' alpha exists, the result is "alpha" without bAddNew and "alpha;beta;gamma" with it.
	''' </summary>
	Private Sub ValidateKeywords(ByVal bAddNew As Boolean, ByRef strKeywords As String)
		Dim KeywordCount As Integer
		Dim CurrentKeyword As Integer
		If bAddNew Then
			If Not IsValidkeyword(strKeywords) Then
				ThrowException(My.Resources.INVALID_KEYWORD)
			End If
		End If
		' Empty entries are removed, so ";;" yields no keywords: KeywordToVerify becomes an empty
		' array, and the list is left as it was with bAddNew and becomes empty without it.
		Dim tok() As String = strKeywords.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
		KeywordCount = tok.Length
		ReDim KeywordToVerify(KeywordCount - 1)

		For CurrentKeyword = 0 To KeywordCount - 1
			Dim strTmp As String = tok(CurrentKeyword).Trim

			If bAddNew Then
				If strTmp.Length > 30 Then
					ThrowException(My.Resources.RES_ERR_KEYWORDTOOLONG)
				End If
			End If

			KeywordToVerify(CurrentKeyword).Keyword = strTmp
		Next CurrentKeyword
		For CurrentKeyword = 0 To KeywordCount - 1
			With KeywordToVerify(CurrentKeyword)
				.KeywordID = GetKeywordID(.Keyword)
				.ExistedKeyword = (.KeywordID <> 0)
			End With
		Next CurrentKeyword
		Dim tmp As String = String.Empty
		If bAddNew Then
			For CurrentKeyword = 0 To KeywordCount - 1
				With KeywordToVerify(CurrentKeyword)
					If Not .ExistedKeyword Then
						.KeywordID = CreateKeyword(.Keyword)
						.ExistedKeyword = (.KeywordID <> 0)
					End If
					tmp &= .Keyword & ";"
				End With
			Next CurrentKeyword
			If tmp.Length > 0 Then
				strKeywords = tmp.Substring(0, tmp.Length - 1)
			End If

		Else
			Dim tmp2 As String = String.Empty
			For CurrentKeyword = 0 To KeywordCount - 1
				If KeywordToVerify(CurrentKeyword).ExistedKeyword Then
					tmp2 &= KeywordToVerify(CurrentKeyword).Keyword & ";"
				End If
			Next CurrentKeyword

			If tmp2.Length > 0 Then
				strKeywords = tmp2.Substring(0, tmp2.Length - 1)
			Else
				strKeywords = String.Empty
			End If
		End If

	End Sub

	''' <summary>
	''' Rejects an empty string and any text holding a comma, double quote, apostrophe, '?', '*' or
	''' backslash. ';' is allowed because it separates keywords, and the test covers the whole list,
	''' so one bad keyword rejects them all.
	''' </summary>
	Private Function IsValidkeyword(ByVal strKeyword As String) As Boolean
		Dim result As Boolean = True

		If String.IsNullOrEmpty(strKeyword) Then
			result = False
		Else
			If strKeyword.Contains(",") OrElse strKeyword.Contains(Chr(34)) OrElse strKeyword.Contains("'") OrElse strKeyword.Contains("?") OrElse strKeyword.Contains("*") Then
				result = False
			End If
			If strKeyword.Contains("\") Then
				result = False
			End If
		End If
		Return result
	End Function

	''' <summary>
	''' Creates a KEYWORD object whose KEYWORD_ID and DESCRIPTION are both the keyword text, then
	''' looks it up again with GetKeywordID to return its system ID. A create error throws the
	''' server description.
	''' </summary>
	Private Function CreateKeyword(ByVal strKeyword As String) As Integer
           Dim oDocObject As PCDClient.PCDDocObject = Nothing

           Try
               oDocObject = New PCDClient.PCDDocObject
               With oDocObject
                   .SetDST(m_oUser.DST)
                   .SetObjectType(DOC_KEYWORD)
                   .SetProperty("%TARGET_LIBRARY", m_oUser.Library)
                   .SetProperty(DOC_KEYWORD_ID, strKeyword)
                   .SetProperty(DOC_DESCRIPTION, strKeyword)
                   .Create()
                   If .ErrNumber = 0 Then
                       Return GetKeywordID(strKeyword)
                   Else
                       ThrowException(.ErrDescription)
                   End If
               End With
               Return 0

           Catch Ex As Exception
               If TypeOf Ex Is ConnectorException Then
                   m_oCurrentException = CType(Ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(Ex)
               End If
               Throw m_oCurrentException
           Finally
               ReleaseCOMObject(oDocObject)
           End Try
	End Function

	''' <summary>
	''' Always throws, so callers can treat a call to it as the end of their path; the exception is
	''' stored first so CurrentException reports it.
	''' </summary>
	Private Sub ThrowException(ByVal message As String)
		m_oCurrentException = New ConnectorException(message)
		Throw m_oCurrentException
	End Sub

	''' <summary>
	''' Looks the keyword up through the KEYWORD lookup and returns the %PRIMARY_KEY value of its
	''' meta rows as an Integer. Only exactly one hit counts: no hit, several hits, a lookup error
	''' or a row without %PRIMARY_KEY all give 0, which ValidateKeywords reads as a missing keyword.
	''' </summary>
	Private Function GetKeywordID(ByVal strKeyword As String) As Integer
		Dim oLookUpKW As PCDClient.PCDLookup = Nothing

           Try
               oLookUpKW = New PCDClient.PCDLookup
               With oLookUpKW
                   .SetDST(m_oUser.DST)
                   .AddSearchLib(m_oUser.Library)
                   .SetSearchObject("def_qbe")
                   .AddUserFilterCriteria(Connector.DOC_KEYWORD_ID, strKeyword)
                   .SetTargetProperty(DOC_SYSTEM_ID)
                   .SetLookupId(DOC_KEYWORD)
                   .Execute()
                   If .ErrNumber = 0 And .GetRowsFound = 1 Then
                       .SetRow(1)
                       .SetMetaRow(1)
                       'TAP 150
                       Do While .NextMetaRow
                           If .GetMetaPropertyValue(Connector.DOC_PROPNAME) = "%PRIMARY_KEY" Then
                               Return CInt(.GetMetaPropertyValue(Connector.DOC_DATA))
                           End If
                       Loop
                   Else
                       Return 0 'No existing Keyword
                   End If
               End With

           Catch Ex As Exception
               If TypeOf Ex Is ConnectorException Then
                   m_oCurrentException = CType(Ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(Ex)
               End If
               Throw m_oCurrentException
           Finally
               If Not oLookUpKW Is Nothing Then
                   oLookUpKW.ReleaseResults()
                   ReleaseCOMObject(oLookUpKW)
               End If
           End Try
		Return 0
       End Function

       ''' <summary>
       ''' Runs a verify-only create with no properties set and parses one error code: its
       ''' description is split on ':' and the text after " = " in each piece is collected, as in
       ''' GetErrValueFromErrMsg. Any other result, success included, throws, with one code mapped
       ''' to the CannotAccessSystem message.
       ''' </summary>
       Private Function GetRequiredFields(ByRef strProfileName As String) As List(Of String)
           Dim oDocObject As PCDClient.PCDDocObject = Nothing
           Dim aryCmsFields As New List(Of String)

           Try
               oDocObject = New PCDClient.PCDDocObject

               With oDocObject
                   .SetDST(m_oUser.DST)
                   .SetProperty("%TARGET_LIBRARY", m_oUser.Library)
                   .SetObjectType(strProfileName)
                   .SetProperty("%VERIFY_ONLY", "%YES")

                   .Create()
                   If .ErrNumber = -2147221061 Then
                       Dim strMissingProperty() As String = Split(.ErrDescription, ":")

                       Dim i As Int16, j As Int16
                       Dim nPos As Int16
                       Dim strTmp As String

                       i = UBound(strMissingProperty)
                       For j = 0 To i
                           nPos = InStr(1, strMissingProperty(j), " = ")
                           If nPos > 1 Then
                               strTmp = Mid(strMissingProperty(j), nPos + 3)
                               aryCmsFields.Add(strTmp)
                           End If
                       Next

                   ElseIf .ErrNumber = -2147221190 Then
                       m_oCurrentException = New ConnectorException(My.Resources.CannotAccessSystem)
                       Throw m_oCurrentException
                   Else : m_oCurrentException = New ConnectorException(.ErrDescription)
                       Throw m_oCurrentException
                   End If
               End With
               GetRequiredFields = aryCmsFields

           Catch Ex As Exception
               If TypeOf Ex Is ConnectorException Then
                   m_oCurrentException = CType(Ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(Ex)
               End If
               Throw m_oCurrentException
           Finally
               ReleaseCOMObject(oDocObject)
               oDocObject = Nothing
           End Try
       End Function

#End Region

#Region "   IBackendRequest Implements"

       ''' <summary>
       ''' Runs a SQL query on the sysobjects and sysusers catalog tables for the owner name of the
       ''' table named by DOC_FORMS, which is concatenated into the SQL text. Only the first row is
       ''' read; no rows, a zero from SetRow or a server error give an empty string.
       ''' </summary>
       Public Function GetDbOwner() As String
           Dim sqlQuery As String
           Dim result As String = String.Empty
           Dim numRows As Short
           Dim i As Short
           Dim retValue As Short


           Dim pcdSQL As PCDClient.PCDSQL = New PCDClient.PCDSQL()
           Try

               sqlQuery = "select dbo.sysusers.name from sysobjects, sysusers where " + _
                   "sysusers.uid = sysobjects.uid and sysobjects.name = '" + DOC_FORMS + "'"

               With pcdSQL
                   .SetDST(m_oUser.DST)
                   .SetLibrary(m_oUser.Library)
                   .Execute(sqlQuery)

                   If .ErrNumber = 0 Then
                       numRows = .GetRowCount()

                       For i = 1 To numRows
                           retValue = .SetRow(i)

                           If retValue <> 0 Then
                               result = .GetColumnValue(1).ToString
                               Exit For
                           Else : Exit For
                           End If
                       Next

                   End If
               End With

           Catch ex As Exception
               If TypeOf ex Is ConnectorException Then
                   m_oCurrentException = CType(ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(ex)
               End If
               Throw m_oCurrentException
           Finally
               If Not pcdSQL Is Nothing Then
                   pcdSQL.ReleaseResults()
                   ReleaseCOMObject(pcdSQL)
               End If
           End Try

           Return result
       End Function

       ''' <summary>
       ''' Lists the groups of the _GROUPS_ENABLED lookup. For each row the meta rows are walked
       ''' until %PRIMARY_KEY, GROUP_NAME and GROUP_ID have all been seen, and they become ID, Name
       ''' and Code. One server code maps to NODEFINEDLOGINLIBRARIES, any other error to the server
       ''' description.
       ''' </summary>
       Public Function GetAllGroups() As List(Of IBackendGroup) Implements IBackendRequest.GetAllGroups
           Dim searchResult As PCDClient.PCDLookup = Nothing
           Dim groupID As String = String.Empty
           Dim groupName As String = String.Empty
           Dim code As String = String.Empty

           Dim result As New List(Of IBackendGroup)
           Try
               searchResult = New PCDClient.PCDLookup
               With searchResult
                   .SetDST(m_oUser.DST)
                   .AddSearchLib(m_oUser.Library)
                   .SetSearchObject("cyd_defqbe")
                   .SetTargetProperty(DOC_GROUP_ID)
                   .SetLookupId(DOC_GROUPS_ENABLED)
                   .Execute()
               End With
               If searchResult.ErrNumber = 0 Then
                   With searchResult
                       .SetRow(0)

                       Do While .NextRow()
                           .SetMetaRow(0)
                           Do While .NextMetaRow()
                               Select Case .GetMetaPropertyValue(DOC_PROPNAME)
                                   Case "%PRIMARY_KEY"
                                       groupID = CStr(.GetMetaPropertyValue(DOC_DATA))
                                   Case DOC_GROUP_NAME
                                       groupName = CStr(.GetMetaPropertyValue(DOC_DATA))
                                   Case DOC_GROUP_ID
                                       code = CStr(.GetMetaPropertyValue(DOC_DATA))
                               End Select

                               If Not String.IsNullOrEmpty(groupName) And Not String.IsNullOrEmpty(groupID) And Not String.IsNullOrEmpty(code) Then
                                   Exit Do
                               End If
                           Loop
                           ' ID is converted from the primary key text, so a row without
                           ' %PRIMARY_KEY makes the conversion of "" throw, and the whole call
                           ' fails with a ConnectorException.
                           result.Add(New BackendGroup() With {.ID = CType(groupID, Integer), .Name = groupName, .Code = code})
                           ' Clearing all three lets the next row start empty, so its Exit Do test
                           ' cannot be met by values left from the previous row.
                           groupName = String.Empty : groupID = String.Empty : code = String.Empty 'TAP 150
                       Loop
                   End With
               ElseIf searchResult.ErrNumber = -2147221064 Then
                   ThrowException(My.Resources.NODEFINEDLOGINLIBRARIES)
               Else
                   ThrowException(searchResult.ErrDescription)
               End If
               searchResult.ReleaseResults()

               Return result

           Catch Ex As Exception
               If TypeOf Ex Is ConnectorException Then
                   m_oCurrentException = CType(Ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(Ex)
               End If
               Throw m_oCurrentException
           Finally
               ReleaseCOMObject(searchResult)
           End Try
       End Function

       ''' <summary>
       ''' Same walk as GetAllGroups over the PEOPLE lookup: %PRIMARY_KEY becomes ID, FULL_NAME
       ''' becomes Name and USER_ID becomes Code. Any lookup error throws the server description.
       ''' </summary>
       Public Function GetAllUsers() As List(Of IBackendUser) Implements IBackendRequest.GetAllUsers
           Dim searchResult As PCDClient.PCDLookup = Nothing
           Dim userID As String = String.Empty
           Dim userName As String = String.Empty
           Dim code As String = String.Empty
          

           Dim result As New List(Of IBackendUser)
           Try
               searchResult = New PCDClient.PCDLookup
               With searchResult
                   .SetDST(m_oUser.DST)
                   .AddSearchLib(m_oUser.Library)
                   .SetSearchObject("cyd_defqbe")
                   .SetTargetProperty(DOC_USER_ID)
                   .SetLookupId(DOC_PEOPLE)
                   .Execute()
               End With

               If searchResult.ErrNumber <> 0 Then
                   m_oCurrentException = New ConnectorException(searchResult.ErrDescription)
                   Throw m_oCurrentException
               Else
                   With searchResult
                       .SetRow(0)

                       Do While .NextRow()
                           .SetMetaRow(0)
                           Do While .NextMetaRow()
                               Select Case .GetMetaPropertyValue(DOC_PROPNAME)
                                   Case "%PRIMARY_KEY"
                                       userID = CStr(.GetMetaPropertyValue(DOC_DATA))
                                   Case DOC_USER_NAME
                                       userName = CStr(.GetMetaPropertyValue(DOC_DATA))
                                   Case DOC_USER_ID
                                       code = CStr(.GetMetaPropertyValue(DOC_DATA))
                               End Select

                               If Not String.IsNullOrEmpty(userName) And Not String.IsNullOrEmpty(userID) And Not String.IsNullOrEmpty(code) Then
                                   Exit Do
                               End If
                           Loop
                           result.Add(New BackendUser() With {.ID = CType(userID, Integer), .Name = userName, .Code = code})
                           userName = String.Empty : userID = String.Empty : code = String.Empty 'TAP 150
                       Loop
                   End With
               End If
               searchResult.ReleaseResults()

               Return result

           Catch Ex As Exception
               If TypeOf Ex Is ConnectorException Then
                   m_oCurrentException = CType(Ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(Ex)
               End If
               Throw m_oCurrentException
           Finally
               ReleaseCOMObject(searchResult)
           End Try
       End Function

       ''' <summary>
       ''' Returns all profile forms of the library, sorted by name, from the shared cache when it
       ''' is filled. On a fill, each entry of the DOCSFORMSLIST fetch is a nested property list for
       ''' one form, and an entry whose FormID is already cached replaces the old one. A form whose
       ''' %FORM_APPLICATION is %PRIMARY_FORM gets PrimaryForm Y, and its name becomes
       ''' m_oUser.PrimaryProfileName on a fill and on a cache hit alike.
       ''' </summary>
       Public Function GetAllProfileForms(ByVal ResetCache As Boolean) As List(Of IBackendProfileForm) Implements IBackendRequest.GetAllProfileForms
           If ResetCache Then
               If m_lSharedProfile IsNot Nothing Then m_lSharedProfile.Clear()
           End If

           If m_lSharedProfile IsNot Nothing AndAlso m_lSharedProfile.Count > 0 Then
               Dim primary As IBackendProfileForm = m_lSharedProfile.FirstOrDefault(Function(x) x.PrimaryForm = "Y")
               If primary IsNot Nothing Then
                   m_oUser.PrimaryProfileName = primary.Name
               End If
               Return m_lSharedProfile
           End If

           Dim docuProfile As PCDClient.PCDDocObject = New PCDClient.PCDDocObject
           Try
               Dim pList As PCDClient.PCDPropertyList
               Dim inLst As PCDClient.PCDPropertyList
               Dim tempName, tempTitle, tempPrimary As String
               Dim tempID As Integer
               Dim ix As Short

               With docuProfile
                   .SetDST(m_oUser.DST)
                   .SetProperty("%TARGET_LIBRARY", m_oUser.Library)
                   .SetObjectType(Connector.DOC_DOCSFORMSLIST)
                   .SetProperty("%FORM_LIST_TYPE", "%PROFILE")

                   .Fetch()
                   If .ErrNumber = 0 Then
                       pList = .GetReturnProperties()
                       With pList
                           .BeginIter()
                           While .ErrNumber = 0
                               inLst = CType(pList.GetCurrentPropertyValue, PCDClient.PCDPropertyList)

                               With inLst
                                   .BeginIter()
                                   tempName = "" : tempTitle = ""
                                   tempID = 0 : tempPrimary = ""

                                   While .ErrNumber = 0
                                       Select Case .GetCurrentPropertyName
                                           Case "%FORM_TITLE"
                                               tempTitle = CStr(.GetCurrentPropertyValue)
                                           Case "%FORM_NAME"
                                               tempName = CStr(.GetCurrentPropertyValue)
                                           Case "%OBJECT_IDENTIFIER"
                                               tempID = CInt(.GetCurrentPropertyValue)
                                           Case "%FORM_DEFAULT_PRIMARY"
                                               ' nothing will be added to collection
                                           Case "%FORM_APPLICATION"
                                               If .GetCurrentPropertyValue = "%PRIMARY_FORM" Then
                                                   tempPrimary = "Y"
                                               Else
                                                   tempPrimary = "N"
                                               End If

                                       End Select
                                       ' Set after every property, so if %FORM_NAME comes after
                                       ' %FORM_APPLICATION the primary name is still corrected on
                                       ' the later pass.
                                       If tempPrimary = "Y" Then m_oUser.PrimaryProfileName = tempName
                                       .NextProperty()
                                   End While
                               End With
                               For ix = 0 To m_lSharedProfile.Count - 1
                                   If m_lSharedProfile(ix).FormID = CStr(tempID) Then
                                       m_lSharedProfile.RemoveAt(ix)
                                       Exit For
                                   End If
                               Next
                               Dim oProfile As New BackendProfileForm With {.FormID = CStr(tempID), .Name = tempName, .Title = tempTitle, .PrimaryForm = tempPrimary}
                               m_lSharedProfile.Add(oProfile)


                               ' This NextProperty belongs to pList, the outer With, because the
                               ' With on inLst has ended; it moves on to the next form.
                               .NextProperty()
                           End While
                       End With
                   End If
                   pList = Nothing
                   inLst = Nothing
               End With
               ' An empty list, including after a failed Fetch, raises ProfileNotFoundException,
               ' which the Catch below turns into an AuthenticationException.
               If m_lSharedProfile.Count = 0 Then
                   Throw New ProfileNotFoundException(String.Format(My.Resources.PROFILESNOTFOUND, m_oUser.Library), "", "")
               End If

               m_lSharedProfile = m_lSharedProfile.OrderBy(Function(x) x.Name).ToList
               Return m_lSharedProfile

		Catch Ex As Exception
               ' Every failure, whatever its cause, reaches callers as AuthenticationException
               ' with the ServerDisconnected message.
               Throw New AuthenticationException(My.Resources.ServerDisconnected, "", "")
		Finally
			ReleaseCOMObject(docuProfile)
		End Try
	End Function
	
	''' <summary>
	''' Returns the number of the first non-folder document with this DOCNUM, or 0, like
	''' DocumentNumberExists without the folder check.
	''' </summary>
	Private Function GetDocNumber(ByRef strDocNumber As String) As Integer
           Dim oSearchDocument As PCDClient.PCDSearch = New PCDClient.PCDSearch
           Try
               With oSearchDocument
                   .SetDST(m_oUser.DST)
                   .SetSearchObject("cyd_defqbe")
                   .AddSearchLib(m_oUser.Library)
                   .AddSearchCriteria(Connector.DOC_DOCNUM, strDocNumber)
                   .AddReturnProperty(Connector.DOC_TYPE_ID)
                   .AddReturnProperty(Connector.DOC_APP_ID)
                   .AddReturnProperty("DOCNUM")
                   .Execute()

                   Dim bFound As Boolean = False
                   Dim returnVlaue As Integer = 0
                   If .ErrNumber = 0 Then
                       .SetRow(0)
                       Do While Not bFound And .NextRow()
                           Dim sDocType As String = .GetPropertyValue(Connector.DOC_TYPE_ID)
                           Dim sDocApp As String = .GetPropertyValue(Connector.DOC_APP_ID)
                           If sDocType <> Nothing And sDocApp <> "FOLDER" Then
                               returnVlaue = .GetPropertyValue(Connector.DOC_DOCNUM)
                               bFound = True
                           End If
                       Loop
                   End If
				Return returnVlaue
				
               End With
           Catch Ex As Exception
               If TypeOf Ex Is ConnectorException Then
                   m_oCurrentException = CType(Ex, ConnectorException)
               Else
                   m_oCurrentException = New ConnectorException(Ex)
               End If
               Throw m_oCurrentException
           Finally
               If Not oSearchDocument Is Nothing Then
                   oSearchDocument.ReleaseResults()
                   ReleaseCOMObject(oSearchDocument)
               End If
           End Try
	End Function
	
	''' <summary>
	''' Holds no COM object of its own to release; it forces a full garbage collection and waits for
	''' pending finalizers. DestroyInstance calls it.
	''' </summary>
	Public Sub Dispose() Implements IConnector.Dispose, IDisposable.Dispose
           GC.Collect()
           GC.WaitForPendingFinalizers()
       End Sub


#End Region

#Region "   Private Methods"

	''' <summary>
	''' Decides how one document enters the library. A positive DocumentNumber is looked up by
	''' number, which also sets bDocumentExisted; otherwise the name is looked up, and either lookup
	''' is limited to the target folder when there is one. A miss creates a new document and a hit
	''' follows DuplicateDocument. Record declaration or folder filing comes last, and the result is
	''' True only when a record was declared.
	''' </summary>
	Private Function ReleaseDocumentToLibrary(ByVal backendDocument As IBackendDocument, ByVal folder As IBackendFolder) As Boolean
		Dim bReleaseSuccess As Boolean = False
           Dim bDocumentExisted As Boolean = False

		Dim documentNumber As Integer = 0

		Dim strParentID As String = String.Empty
		If folder IsNot Nothing Then strParentID = folder.DocNumber

		If backendDocument.DocumentNumber > 0 Then
			documentNumber = DocumentNumberExists(backendDocument.DocumentNumber.ToString, strParentID) 'there is not a way to check just by name for the moment.
			If documentNumber > 0 Then
				bDocumentExisted = True
			End If
		Else
			documentNumber = DocumentExists(backendDocument.Name, strParentID)
		End If
		' A miss also covers a positive DocumentNumber that was not found; CreateDocument then
		' replaces that number with the new one.
		If documentNumber = 0 Then
			' Release a new document into library
			ReleaseDocumentAsNewDocument(backendDocument)
			bReleaseSuccess = True
		Else
               If backendDocument.DocumentNumber = 0 Then
                   'need to remember this to check later on in code 
                   backendDocument.DocumentNumber = documentNumber
               End If
		End If

		If documentNumber > 0 Then
               ' asVersion adds a version to the found document and leaves bReleaseSuccess False,
               ' so the folder step is skipped. asException and asDuplicate each create a new
               ' document, named EXCEPTION_n or keeping the name, and replace DocumentNumber with
               ' it. With PublishDocs set, asVersion and asException throw ERR_FailedToCreateDoc
               ' instead. For example, "Invoice" found in folder 500 with asDuplicate becomes a
               ' second "Invoice" filed in folder 500.
               Select Case backendDocument.DuplicateDocument
                   Case DocumentDuplicationMode.asVersion
                       ' If a document already exists in the library, Check for "PublishDocs" value.
                       If backendDocument.PublishDocs Then
                           ThrowException(My.Resources.ERR_FailedToCreateDoc)
                           bReleaseSuccess = False
                       Else
                           ' If PublishDocs = False. Release a document as version.
                           ReleaseDocumentAsVersionDocument(backendDocument, bDocumentExisted)
                           bReleaseSuccess = False
                       End If

                   Case DocumentDuplicationMode.asException
                       ' If a document already exists in the library, Check for "PublishDocs" value.
                       If backendDocument.PublishDocs Then
                           ThrowException(My.Resources.ERR_FailedToCreateDoc)
                           bReleaseSuccess = False
                       Else
                           ' If PublishDocs = False. Release a document as duplicate
                           ReleaseDocumentAsExceptionDocument(backendDocument)
                           bReleaseSuccess = True
                       End If
                   Case DocumentDuplicationMode.asDuplicate
                       ReleaseDocumentAsDuplicateDocument(backendDocument)
                       bReleaseSuccess = True
               End Select

           End If

           ' A document marked SendToRM is declared a record and not filed in the folder;
           ' otherwise filing happens only when bReleaseSuccess is True.
           If backendDocument.DocumentNumber > 0 And backendDocument.SendToRM Then
			' Release as declared record
			Return SendDocumentToRM(backendDocument)
		Else
               If folder IsNot Nothing AndAlso bReleaseSuccess Then
                   FolderInterface.AddDocumentToFolder(CType(folder.DocNumber, Integer), CType(folder.VersionId, Integer), folder.Name, backendDocument.DocumentNumber, backendDocument.Name)
               End If

			Return False
		End If
	End Function

	''' <summary>
	''' Declares the document a record; when that fails, RemoveDocument deletes the version in
	''' VersionNumber, or the whole document when it is 0, and False is returned.
	''' </summary>
	Private Function SendDocumentToRM(ByVal backendDocument As IBackendDocument) As Boolean
		If Not Me.CreateDocumentRecord(backendDocument.DocumentNumber, backendDocument.VersionNumber, backendDocument.Name) Then ' used to be oDocument.docNumber
			RemoveDocument(backendDocument.DocumentNumber, backendDocument.VersionNumber)    ' used to be oDocument.docNumber
		Else
			Return True
		End If
		Return False
	End Function

	''' <summary>
	''' Pages are written only when CreateDocument produced a number; a 0, from an APP_ID of FOLDER
	''' or a rejected property, returns False without an error.
	''' </summary>
	Private Function ReleaseDocumentAsNewDocument(ByVal backendDocument As IBackendDocument) As Boolean
		CreateDocument(backendDocument)

		If backendDocument.DocumentNumber > 0 Then
			ReleaseAttachments(backendDocument)
			Return True
		Else
		End If
		Return False
	End Function

	''' <summary>
	''' VersionNumber is overwritten with the new version ID, so ReleaseAttachments writes the pages
	''' against that version.
	''' </summary>
	Private Function ReleaseDocumentAsVersionDocument(ByVal backendDocument As IBackendDocument, ByVal bIsNumber As Boolean) As Boolean
		Dim bReturnValue As Boolean = False

		backendDocument.VersionNumber = CreateDocumentVersion(backendDocument, bIsNumber)

		If backendDocument.VersionNumber > 0 Then
			ReleaseAttachments(backendDocument)
			bReturnValue = True
		Else
		End If
		Return bReturnValue
	End Function

	''' <summary>
	''' Writes the pages of a document. No parts at all removes the version in VersionNumber and
	''' throws ReleaseNoPage. Parts with an empty SourcePath are skipped; the first part whose
	''' ReleaseAs is exactly DOCUMENT goes into the main version through PutImage, and every other
	''' part becomes an attachment version named after its file. For parts DOCUMENT a.tif, PAGE
	''' b.tif and DOCUMENT c.tif, a.tif is the content and b.tif and c.tif are attachments.
	''' </summary>
	Private Sub ReleaseAttachments(ByVal backendDocument As IBackendDocument)
		Dim pageName As String = String.Empty

		If backendDocument.DocumentParts.Count = 0 Then
			RemoveDocument(backendDocument.DocumentNumber, backendDocument.VersionNumber)
			Throw New Exception(String.Format(My.Resources.ReleaseNoPage, backendDocument.Name))
		End If
		Dim documentreleased, OCRreleased, PDFreleased As Boolean
           For Each part In backendDocument.DocumentParts

               If Not String.IsNullOrEmpty(part.SourcePath) Then
                   If Not documentreleased And Not OCRreleased And Not PDFreleased And part.ReleaseAs.Equals("DOCUMENT") Then
                       If (Not PutImage(part.SourcePath, backendDocument.DocumentNumber, backendDocument.VersionNumber)) Then
                           ThrowException(My.Resources.RELEASECANNOTCREATEIMAGE)
                           Exit For
                       End If
                       documentreleased = True
                       ' Publishing follows straight after the main content is written, before any
                       ' attachment of this document is added.
                       If documentreleased And backendDocument.PublishDocs Then   ' publish the document.
                           PublishDocument(backendDocument)
                       End If
                   Else
                       pageName = Path.GetFileName(part.SourcePath)
                       ' The file name without folders is passed as the new file name, so it feeds
                       ' the attachment comment, and an OCR-prefixed name takes its label from the
                       ' extension.
                       If Not CreateAttachment(part.SourcePath, backendDocument.Author, backendDocument.DocumentNumber, backendDocument.Name, backendDocument.VersionNumber, backendDocument.VersionLabel, pageName) Then
                           ThrowException(My.Resources.RELEASECANNOTCREATEATTACHMENT)
                           Exit For
                       End If
                   End If
               End If

           Next
	End Sub

	''' <summary>
	''' Sends %PUBLISH_VERSION for the document's current VersionNumber through UpdatePCDDocObject;
	''' an error left after the retries throws with the method name in front of the server
	''' description.
	''' </summary>
	Private Sub PublishDocument(ByVal oBackendDocument As IBackendDocument)
		Dim oDocument As PCDClient.PCDDocObject
		oDocument = New PCDClient.PCDDocObject
		Try
			With oDocument
				.SetDST(m_oUser.DST)
				.SetObjectType(m_oUser.ProfileName)
				.SetProperty("%TARGET_LIBRARY", m_oUser.Library)
				.SetProperty("%OBJECT_IDENTIFIER", CStr(oBackendDocument.DocumentNumber)) '.setproperty with this will publish the current activeVersion
				.SetProperty("%VERSION_ID", CStr(oBackendDocument.VersionNumber))
				.SetProperty("%VERSION_DIRECTIVE", "%PUBLISH_VERSION")

				UpdatePCDDocObject(oDocument)

				If .ErrNumber <> 0 Then
					ThrowException("Connector.PublishDocument()-" & .ErrDescription)
				End If
			End With
		Finally
			ReleaseCOMObject(oDocument)
		End Try
	End Sub

	''' <summary>
	''' Renames the document to the next free EXCEPTION_n before creating it, so the new profile,
	''' the error message and the document name the caller keeps all use that name. A failed create
	''' throws RELEASECANNOTCREATEEXCEPTIONDOC; success returns True as an Object.
	''' </summary>
	Private Function ReleaseDocumentAsExceptionDocument(ByVal backendDocument As IBackendDocument) As Object
		ReleaseDocumentAsExceptionDocument = False
           backendDocument.Name = GetNextExceptionDocument()
		CreateDocument(backendDocument)

		If backendDocument.DocumentNumber > 0 Then
			ReleaseAttachments(backendDocument)
			ReleaseDocumentAsExceptionDocument = True    ' Release success
		Else
               ThrowException(String.Format(My.Resources.RELEASECANNOTCREATEEXCEPTIONDOC, backendDocument.Name))
		End If
	End Function

	''' <summary>
	''' Creates a second document under the same name and writes its pages; a 0 document number
	''' throws RELEASEDUPLICATEDOCUMENT.
	''' </summary>
	Private Function ReleaseDocumentAsDuplicateDocument(ByVal backendDocument As IBackendDocument) As Object
		CreateDocument(backendDocument)
           If backendDocument.DocumentNumber > 0 Then
               ReleaseAttachments(backendDocument)
               Return True
           Else
               ThrowException(String.Format(My.Resources.RELEASEDUPLICATEDOCUMENT, backendDocument.Name))
               Return False
           End If
       End Function

	''' <summary>
	''' Adds one attachment version and writes the file into it. Any failure, including an
	''' exception, removes version lVersionNumber of the document. An exception is then
	''' rethrown, and other failures return False.
	''' </summary>
	Private Function CreateAttachment(ByVal strFileName As String, ByVal m_strAuthor As String, ByVal lDocumentNumber As Integer, ByVal strDocName As String, ByVal lVersionNumber As Integer, ByVal strVersionLabel As String, Optional ByRef strNewFileName As String = "") As Boolean
		Dim lAttachVersion As Integer
		Try
			' The arguments are reordered for the Integer overload, which takes the document
			' number first and the file name fourth. That overload locks and unlocks around the
			' new version, and PutImage then locks again to write the file into version
			' lAttachVersion.
			lAttachVersion = CreateAttachment(lDocumentNumber, m_strAuthor, lVersionNumber, strFileName, strVersionLabel, strDocName, strNewFileName)
			If lAttachVersion > 0 Then ' Update Attachment.
				If PutImage(strFileName, lDocumentNumber, lAttachVersion) Then
					Return True
				End If
			Else
				RemoveDocument(lDocumentNumber, lVersionNumber)
			End If
		Catch Ex As Exception
			RemoveDocument(lDocumentNumber, lVersionNumber)
			Throw
		End Try
		Return False
	End Function

	



	''' <summary>
	''' Calls Update up to MAX_TIME_UPDATE_RETRY times. A non-zero ErrNumber is logged and retried
	''' after 1000 ms; after the tenth such result the method returns normally, leaving ErrNumber
	''' set for the caller to check. An exception is retried the same way and rethrown on the tenth
	''' try. Three failures followed by a success cost three log lines and about 3 s.
	''' </summary>
	Private Sub UpdatePCDDocObject(ByRef oDocument As PCDClient.PCDDocObject)
		Dim iRetryIndex As Integer = 0

		While iRetryIndex < Connector.MAX_TIME_UPDATE_RETRY

			Try
				oDocument.Update()

				If oDocument.ErrNumber <> 0 Then
					iRetryIndex += 1
					Logger.Log(String.Format(My.Resources.UPDATE_PCDDOCOBJECT_RETRY_FAILED, iRetryIndex, oDocument.ErrDescription), False, Logger.TraceLevel.Warning)
					System.Threading.Thread.Sleep(1000)
					Continue While
				Else
					Exit While
				End If
			Catch ex As Exception
				iRetryIndex += 1
				If iRetryIndex >= Connector.MAX_TIME_UPDATE_RETRY Then Throw
				System.Threading.Thread.Sleep(1000)
			End Try
		End While
	End Sub

#End Region

End Class
