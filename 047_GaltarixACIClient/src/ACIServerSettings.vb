Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Runtime.InteropServices
Imports Galtarix.MSXML.Interop
Imports Galtarix.ACIServer
Imports BCDBCom

''' <summary>
''' This class provides thread-safe access to the ACI Server Settings XML file.
''' Reading and writing of the file is blocked by a machine-wide mutex.  Any
''' process attempting to open the same file will block until all other processes
''' have completed their file access.
''' </summary>
''' <remarks>
''' Version 3.1 (3.0 Rollup 3, 4.0 Rollup 1)
''' <para>
''' The logic to get processes from the database has been moved from the ACI 
''' Config tool into this class to support the caching of process data locally
''' to the remote services.  When remote services start up, this data will be
''' used to return the database connection information.  In order to support
''' this, the parsing of ACIClient_*.XML is removed since the logic has been
''' moved there from the ACI Config tool.
''' The XML file schema has been simplified to not include duplicate data that
''' is in the database.  By doing this, the viability of XML corruption has
''' been reduced and it is unlikely the ACI config tool would encounter invalid
''' module data.
''' </para>
''' </remarks>
<ComVisible(True), _
Guid("923363E5-485F-4ce5-AF21-CF582EC8D2F0"), _
ClassInterface(ClassInterfaceType.None), _
ProgId("Galtarix.ACIClnt.ACIServerSettings")> _
Public Class ACIServerSettings ' (CLSID_ACIServerSettings)
   Implements IACIServerSettings ' (IID_IACIServerSettings)

   Private Const THIS_FILE As String = "ACIServerSettings"
   ''' <summary>
   ''' All processes must use this same name for the lock to serialize access to the settings file.
   ''' </summary>
   Private Const MUTEX_NAME As String = "ACIServerSettingsMutex"

   Private Const INVALID_PROPERTY_ERROR As Integer = 380

   Private m_nVersionMajor As Integer
   Private m_nVersionMinor As Integer
   Private m_oRemoteModules As VB.Collection

   Public Sub New()
      ' Starts with an empty collection so IsRemote and WriteSettings work before any read.
      RemoteModulesClear()
      m_nVersionMajor = 0
      m_nVersionMinor = 0
   End Sub

   Public Property RemoteModules() As Galtarix.Collection.IKfxCollection Implements IACIServerSettings.RemoteModules
      Get
         Return (ConvertCollection(m_oRemoteModules))
      End Get
      Set(ByVal Value As Galtarix.Collection.IKfxCollection)
         m_oRemoteModules = ConvertCollection(Value)
      End Set
   End Property

   Public Sub ReadSettings(ByVal strFilename As String) Implements IACIServerSettings.ReadSettings
      Dim oMutex As Mutex = New Mutex()
      Try
         Dim oDomDocument As DOMDocument = New DOMDocumentClass()
         Using New RENLETEC.Interop.ComDisposer(oDomDocument)

            oMutex.Create(MUTEX_NAME)
            oMutex.Seize(2000, 10)

            oDomDocument.load(strFilename)
            ' A document that failed to load has no child nodes; the parser's error code, reason
            ' and line are raised.
            If Not oDomDocument.hasChildNodes() Then
               With oDomDocument.parseError
                  Err().Raise(.errorCode, "", .reason & " " & .line)
               End With
               Return
            End If

            parse_Version(oDomDocument.selectNodes("//Version"))
            parse_Modules(oDomDocument.selectNodes("//RemoteModules/RemoteModule"))

            oMutex.Relinquish(True)

         End Using

      Catch oException As System.Exception
         ' Create or load can fail before the lock is taken, so it is released only when held.
         If oMutex.IsSeized Then
            oMutex.Relinquish(False)
         End If
         ' Re-raises with the number, source and description of the caught exception so COM
         ' callers see the original error.
         Err().Raise(Err().Number, Err().Source, Err().Description)
      End Try
   End Sub

   Public Sub WriteSettings(ByVal strFilename As String) Implements IACIServerSettings.WriteSettings
      Dim nFileNumber As Integer
      Dim oMutex As Mutex = New Mutex()
      Dim oKDBLog As KDBLog = New KDBLog()
      Using oKDBLog
         Try

            oMutex.Create(MUTEX_NAME)

            m_nVersionMajor = My.Application.Info.Version.Major
            ' Minor is divided by 100 and CInt rounds half to even, so a minor of 150 gives 2, 250
            ' gives 2, and 49 gives 0.
            m_nVersionMinor = CInt(My.Application.Info.Version.Minor / 100)

            Dim strSettings As String

            ' A skeleton with empty Major, Minor and RemoteModules elements is written and then
            ' reloaded, so the tag lookups below each find one element.
            strSettings = "<?xml version=""1.0"" standalone=""no""?>" & vbCrLf
            strSettings = strSettings & "<!DOCTYPE ACIServerSettings SYSTEM ""ACISvr.dtd"">" & vbCrLf
            strSettings = strSettings & "<ACIServerSettings>" & vbCrLf
            strSettings = strSettings & "  <Version>" & vbCrLf
            strSettings = strSettings & "    <Major></Major>" & vbCrLf
            strSettings = strSettings & "    <Minor></Minor>" & vbCrLf
            strSettings = strSettings & "  </Version>" & vbCrLf
            strSettings = strSettings & "  <RemoteModules>" & vbCrLf
            strSettings = strSettings & "  </RemoteModules>" & vbCrLf
            strSettings = strSettings & "</ACIServerSettings>" & vbCrLf

            nFileNumber = FreeFile()
            ' The lock stays held from the skeleton write until the DOM save, so a ReadSettings
            ' call in another process never loads the half-filled skeleton.
            oMutex.Seize(2000, 10)
            FileOpen(nFileNumber, strFilename, OpenMode.Output)
            PrintLine(nFileNumber, strSettings)
            FileClose(nFileNumber)

            ' Zeroed so the handler does not close a file number that is already closed.
            nFileNumber = 0

            Dim oDomDocument As DOMDocument = New DOMDocumentClass()
            Using New RENLETEC.Interop.ComDisposer(oDomDocument)

               Dim xmlLoadStatus As Boolean = oDomDocument.load(strFilename)
               Dim xmlRemoteModules As IXMLDOMNode
               Dim strModule As String

               oDomDocument.getElementsByTagName("Major")(0).text = CStr(m_nVersionMajor)
               oDomDocument.getElementsByTagName("Minor")(0).text = CStr(m_nVersionMinor)
               xmlRemoteModules = oDomDocument.getElementsByTagName("RemoteModules")(0)

               For Each strModule In m_oRemoteModules
                  Dim xmlRemoteModule As IXMLDOMElement
                  xmlRemoteModule = oDomDocument.createElement("RemoteModule")

                  xmlRemoteModules.appendChild(xmlRemoteModule)
                  Dim xmlAttribute As IXMLDOMAttribute
                  xmlAttribute = oDomDocument.createAttribute("ModuleID")
                  xmlAttribute.nodeValue = strModule
                  xmlRemoteModule.attributes.setNamedItem(xmlAttribute)
               Next
               ' Saving to the same path replaces the skeleton with the filled document.
               oDomDocument.save(CObj(strFilename))
            End Using
            oMutex.Relinquish(True)

         Catch oException As System.Exception
            If nFileNumber <> 0 Then
               FileClose(nFileNumber)
            End If
            If oMutex.IsSeized Then
               oKDBLog.StringLog("Error in ACIServerSettings.WriteSettings - Error encountered while mutex was seized.")
               oMutex.Relinquish(True)
            End If
            Err().Raise(Err().Number, Err().Source, Err().Description)
         End Try
      End Using
   End Sub

   Public Function GetModules(ByRef strAscentPath As String) As Galtarix.Collection.IKfxCollection Implements IACIServerSettings.GetModules
      Return (ConvertCollection(GetModulesForDotNET(strAscentPath)))
   End Function

   Private Function GetModulesForDotNET(ByRef strAscentPath As String) As VB.Collection
      Dim strModuleID As String

      'Make sure the ascent path ends with a "\".
      If VB.Right(strAscentPath, 1) <> "\" Then strAscentPath = strAscentPath & "\"

      Dim oModules As VB.Collection = New VB.Collection
      Using oBatchCatDB As BatchCatDBClient = New BatchCatDBClient

         oBatchCatDB.OpenDatabase()
         For Each oModule As ProcessRow In ConvertCollection(oBatchCatDB.GetFunctionProcesses())
            strModuleID = oModule.ProcessID
            ' Rows repeating a ProcessID are skipped after the first, matching the key used in Add
            ' below.
            If Not oModules.Contains(strModuleID) Then

               Dim oRecordModule As RecordModule = New RecordModule
               With oRecordModule
                  .CLP = VariantToString(oModule.CLP)
                  .Custom = oModule.Custom
                  .Deleted = oModule.Deleted
                  .Description = VariantToString(oModule.Description)
                  .IconFile = VariantToString(oModule.IconFile)
                  .ImageIndex = oModule.ImageIndex
                  ' ModuleID takes the row's UniqueID, while the collection key is the ProcessID.
                  .ModuleID = VariantToString(oModule.UniqueID)
                  .Name = VariantToString(oModule.Name)
                  .ProcessID = oModule.ProcessID
                  .Program = VariantToString(oModule.Program)
                  .SetupProgram = VariantToString(oModule.SetupProgram)
                  .VersionString = VariantToString(oModule.VersionString)
                  oModules.Add(oRecordModule, CStr(.ProcessID), Nothing, Nothing)
               End With

            End If
            oModule = Nothing
         Next oModule

      End Using
      Return (oModules)
   End Function

   'Returns true when strModuleID is in the RemoteModules collection.
   'Otherwise returns false.
   Public Function IsRemote(ByRef strModuleID As String) As Boolean Implements IACIServerSettings.IsRemote
      ' Looks up by key, which is the module ID for entries added by this class, ignoring case.
      Return (m_oRemoteModules.Contains(strModuleID))
   End Function

   Public Sub RemoteModulesClear() Implements IACIServerSettings.RemoteModulesClear
      m_oRemoteModules = New VB.Collection
   End Sub

   Public Sub RemoteModulesAdd(ByVal strModuleID As String) Implements IACIServerSettings.RemoteModulesAdd
      Try
         ' An ID already present, compared case-insensitively as Collection keys are, throws and
         ' is ignored, so adding it twice has no effect.
         m_oRemoteModules.Add(strModuleID, strModuleID)
      Catch oException As System.Exception
      End Try
   End Sub

   'This method parses the settings for the version from the xml.
   Private Sub parse_Version(ByVal oXmlVersion As IXMLDOMNodeList)
      Dim oXmlNode As IXMLDOMNode
      ' Only the first Version element is read, and any child other than Major or Minor raises
      ' error 380.
      For Each oXmlNode In oXmlVersion.item(0).childNodes
         Select Case oXmlNode.nodeName
            Case "Major"
               ' The text must parse as a Short; anything outside -32768 to 32767 raises an
               ' overflow.
               m_nVersionMajor = CShort(oXmlNode.text)

            Case "Minor"
               m_nVersionMinor = CShort(oXmlNode.text)

            Case Else
               Err().Raise(INVALID_PROPERTY_ERROR, "ACIServerSettings.parse_Version")

         End Select
      Next
   End Sub

   'This method parses the settings for the Remotely Executable Modules from the xml.
   Private Sub parse_Modules(ByVal oXmlModules As IXMLDOMNodeList)
      ' Replaced rather than merged, so a read drops modules added earlier; a failure partway
      ' leaves only the modules read so far.
      m_oRemoteModules = New VB.Collection

      Dim oXmlRemoteModule As IXMLDOMElement
      Dim strModuleID As String

      For Each oXmlRemoteModule In oXmlModules
         Select Case oXmlRemoteModule.tagName
            Case "RemoteModule"
               ' A RemoteModule without a ModuleID attribute makes getNamedItem return Nothing,
               ' and reading its text throws.
               strModuleID = oXmlRemoteModule.attributes.getNamedItem("ModuleID").text
               ' Keys are the module ID, so a duplicate ModuleID in the file throws and aborts the
               ' whole read.
               m_oRemoteModules.Add(strModuleID, strModuleID, Nothing, Nothing)

            Case Else
               Err().Raise(INVALID_PROPERTY_ERROR, "ACIServerSettings.parse_Modules")

         End Select
      Next
   End Sub

   Private Function VariantToString(ByRef vField As Object) As String
      ' Database nulls become empty strings so the record's string fields never hold DBNull.
      If IsDBNull(vField) Then
         Return ""
      Else
         Return CStr(vField)
      End If
   End Function
End Class
