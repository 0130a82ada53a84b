' Manages the client's link to a central site: the central URL, the central-site GUID and a list
' of RSA station IDs. Legacy XML settings are read under a file semaphore by ReadPreV6Settings and
' parse_Central/parse_RSAStations, which fill the shared m_oUrl and m_oRSAStations fields.
' ReadSettings and WriteSettings move the same fields to and from AcisRProperties, and InitClient
' chains them inside one database transaction to re-point the client at a new central site.
' BatchDefSemaphore is a separate disposable wrapper that holds a per-batch-definition lock until
' it is relinquished or disposed.
Option Explicit On
Imports Galtarix.IKdoLib
Imports Galtarix.MsXml.Interop
Imports System.Runtime.InteropServices
Imports Galtarix.ACIServer
Imports Galtarix.ACIS.ACISInterface
Imports ACISTranslation
Imports Galtarix.RENLETEC

Friend Class ACIClientSettings
    Const THIS_FILE = "ACIClientSettings"
    Const SEMAPHORE_NAME = "ACICSet.sem"
    ''' <summary>
    ''' DTD text written next to the legacy settings XML when either file is missing, so that a DTD
    ''' reference from the XML can resolve when the file is loaded.
    ''' </summary>
    Const ACICSET_DTD = _
"<!ELEMENT ACIClientSettings (Version, RemoteModulesInClasses, CentralSite, RSAStations?)>" + vbCrLf + _
"<!ELEMENT Version (Major, Minor?)>" + vbCrLf + _
"<!ELEMENT Major (#PCDATA)>" + vbCrLf + _
"<!ELEMENT Minor (#PCDATA)>" + vbCrLf + _
"<!ELEMENT RemoteModulesInClasses (RemoteModule*)>" + vbCrLf + _
"<!ELEMENT RemoteModule EMPTY>" + vbCrLf + _
"<!ATTLIST RemoteModule ModuleID CDATA """ + """>" + vbCrLf + _
"<!ELEMENT CentralSite EMPTY>" + vbCrLf + _
"<!ATTLIST CentralSite Protocol CDATA ""http:"">" + vbCrLf + _
"<!ATTLIST CentralSite Host CDATA """ + """>" + vbCrLf + _
"<!ATTLIST CentralSite Path CDATA """ + """>" + vbCrLf + _
"<!ATTLIST CentralSite AscentPath CDATA """ + """>" + vbCrLf + _
"<!ELEMENT RSAStations (RSAStation*)>" + vbCrLf + _
"<!ELEMENT RSAStation EMPTY>" + vbCrLf + _
"<!ATTLIST RSAStation StationID CDATA """ + """>"

    ''' <summary>
    ''' Holds the central-site address; the Protocol, Host, Port, Path and URL properties read and
    ''' write this object directly instead of keeping their own copies.
    ''' </summary>
    Dim m_oUrl As URL

    ''' <summary>
    ''' Stays Nothing until parse_RSAStations or AddNewStation creates it; WriteSettings writes no
    ''' stations while it is Nothing, and items are keyed by their own station ID.
    ''' </summary>
    Dim m_oRSAStations As Microsoft.VisualBasic.Collection

    ''' <summary>
    ''' Used as the owner of the settings-file semaphore in ReadPreV6Settings, so StationID should
    ''' be set before that call.
    ''' </summary>
    Dim m_strStationID As String

    ''' <summary>
    ''' Filled from the registry store by ReadSettings; WriteSettings takes the GUID from its
    ''' ACIRemoteInfo argument instead.
    ''' </summary>
    Dim m_strCentralSiteGUID As String

    Public Property Protocol() As String
        Get
            Return m_oUrl.Protocol
        End Get
        Set(ByVal Value As String)
            m_oUrl.Protocol = Value
        End Set
    End Property

    Public Property Host() As String
        Get
            Return m_oUrl.Host
        End Get
        Set(ByVal Value As String)
            m_oUrl.Host = Value
        End Set
    End Property

    Public Property Port() As Integer
        Get
            Return m_oUrl.Port
        End Get
        Set(ByVal Value As Integer)
            m_oUrl.Port = Value
        End Set
    End Property

    Public Property Path() As String
        Get
            Return m_oUrl.Path
        End Get
        Set(ByVal Value As String)
            m_oUrl.Path = Value
        End Set
    End Property

    Public Property URL() As String
        Get
            Return m_oUrl.Str
        End Get
        Set(ByVal Value As String)
            m_oUrl.Str = Value
        End Set
    End Property

    Public Property StationID() As String
        Get
            Return m_strStationID
        End Get
        Set(ByVal Value As String)
            m_strStationID = Value
        End Set
    End Property

    Public Sub New()
        m_oRSAStations = Nothing
        m_oUrl = New URL
    End Sub

    ''' <summary>
    ''' oDb is passed to the semaphore so the lock on the settings file is taken through the
    ''' database.
    ''' </summary>
    Public Sub ReadPreV6Settings(ByRef oDb As KdoDatabase, ByVal strFileName As String)
        Using oACI_Log As New KDBLog
            Try
                Const SEMAPHORE_COUNT = 10
                Const SEMAPHORE_DELAY = 1000


                Dim oRFS As Galtarix.KfxFileSys.KfxRobustFilesystem
                oRFS = New Galtarix.KfxFileSys.KfxRobustFilesystem
                ' Backward compatibility patch:  recreate the DTD file
                ' if it was removed.
                Dim dtdPath As String
                ' Case-insensitive replacement of every ".xml" occurrence, e.g.
                ' "C:\Cfg\ACICSet.XML" becomes "C:\Cfg\ACICSet.dtd".
                dtdPath = Replace(strFileName, ".xml", ".dtd", 1, -1, CompareMethod.Text)
                ' Or evaluates both checks; a missing XML file still gets a DTD written, after
                ' which the read below is skipped and the fields keep their current values.
                If Not oRFS.FileExists(strFileName, False) Or Not oRFS.FileExists(dtdPath, False) Then
                    ' This is not a real concern any more so we don't print
                    ' a warning.
                    oRFS.WriteFile(dtdPath, ACICSET_DTD)
                End If

                Dim oSetFolder As New Folder
                Dim oSemaphore As New KdoSemaphoreFile
                Dim oXmlDoc As New Galtarix.MsXml.Interop.DOMDocumentClass
                Using oAutoDispose As New RENLETEC.Interop.ComDisposer(oXmlDoc)
                    If oRFS.FileExists(strFileName, False) = True Then
                        'Retrieve Settings
                        oSetFolder.Path() = strFileName
                        ' PopDir drops the file name so the semaphore file is created in the same
                        ' folder as the settings file.
                        oSetFolder.PopDir()
                        oSemaphore.Owner = m_strStationID
                        oSemaphore.File(True) = oSetFolder.Path & SEMAPHORE_NAME
                        ' The lock is taken before loading so another station cannot rewrite the
                        ' file mid-read; the count and delay constants govern how long Sieze keeps
                        ' retrying.
                        oSemaphore.Sieze(oDb, SEMAPHORE_COUNT, SEMAPHORE_DELAY)
                        Try
                        oXmlDoc.load(strFileName)
                        ' A document with no child nodes is treated as a failed load, and the
                        ' parser's code, reason and line are raised so the outer Catch reports
                        ' them.
                        If (oXmlDoc.hasChildNodes = False) Then
                            Dim oParseError As IXMLDOMParseError
                            oParseError = oXmlDoc.parseError
                            Err.Raise(oParseError.errorCode, "", oParseError.reason & " " & oParseError.line)
                        Else
                            parse_Central(CType(oXmlDoc.selectSingleNode("//CentralSite"), IXMLDOMElement))
                            parse_RSAStations(oXmlDoc.selectNodes("//RSAStations/RSAStation"))
                        End If
                        Finally
                            ' In a Finally so the settings lock is released even when loading or
                            ' parsing raises.
                            oSemaphore.Relinquish()
                        End Try
                    End If
                End Using
            Catch ex As Exception
                oACI_Log.ErrorObjectLog(Err, Erl)

                Dim strErrorDesc As String
                ' This one error number gets a localized message from resource "str3100" in place
                ' of the raw description; every case has the file name appended on a new line.
                If Err.Number = -2147023665 Then
                    strErrorDesc = My.Resources.ResourceManager.GetString("str" + CType(3100, String)) + vbCrLf + _
                    strFileName
                Else
                    strErrorDesc = Err.Description + vbCrLf + strFileName
                End If

                ' Re-raises with the same number after logging, so callers still see the failure,
                ' with the method name and Erl value in the source.
                Err.Raise(Err.Number, _
                "ACIClientSettings.ReadPreV6Settings (" & CType(Erl(), String) & ")", _
                strErrorDesc)
            End Try
        End Using
    End Sub

    Public Sub ReadSettings(ByRef oDb As KdoDatabase)
        Try
            Dim acisRegProperties As AcisRProperties = New AcisRProperties
            ' Only the URL and GUID are loaded here; the station list in m_oRSAStations is left as
            ' it is.
            m_oUrl.Str = acisRegProperties.CentralURL(oDb)
            m_strCentralSiteGUID = acisRegProperties.CentralSiteGuid(oDb)
        Catch ex As Exception
            Using oACI_Log As New KDBLog
                oACI_Log.ErrorObjectLog(Err, Erl)
            End Using

            Err.Raise(Err.Number, _
            "ACIClientSettings.ReadSettings (" & CType(Erl(), String) & ")", _
            Err.Description)
        End Try
    End Sub

    Public Sub WriteSettings(ByVal oDb As KdoDatabase, Optional ByVal oCentralSiteInfo As ACIRemoteInfo = Nothing)
        Try
            Dim i As Integer
            Dim acisRegProperties As AcisRProperties = New AcisRProperties

            ' The URL is always written; GUID and site name change only when central-site info is
            ' supplied, so omitting it keeps the stored ones.
            acisRegProperties.CentralURL(oDb) = m_oUrl.Str
            If Not oCentralSiteInfo Is Nothing Then
                acisRegProperties.CentralSiteGuid(oDb) = oCentralSiteInfo.SiteGuidString
                acisRegProperties.CentralSiteName(oDb) = oCentralSiteInfo.SiteName
            End If
            If Not m_oRSAStations Is Nothing Then
                ' Collection indexes start at 1, so this visits every station exactly once.
                For i = 1 To m_oRSAStations.Count
                    acisRegProperties.RSAStationAdd(oDb, CType(m_oRSAStations.Item(i), String))
                Next
            End If
        Catch ex As Exception
            ' Errors are re-raised with the original source and the Erl value appended to the
            ' description, without logging here.
            Err.Raise(Err.Number, Err.Source, Err.Description + " (" + CType(Erl(), String) + ")")
        End Try
    End Sub

    Private Sub parse_RSAStations(ByVal oXmlRSAStations As Galtarix.MsXml.Interop.IXMLDOMNodeList)
        Dim i As Galtarix.MsXml.Interop.IXMLDOMElement
        Dim strStationID As String

        ' A new collection replaces any earlier one, so stations from a previous parse or
        ' AddNewStation are discarded.
        m_oRSAStations = New Microsoft.VisualBasic.Collection
        If Not oXmlRSAStations Is Nothing Then
            For Each i In oXmlRSAStations
                With i
                    Select Case .tagName
                        Case "RSAStation"
                            strStationID = .attributes.getNamedItem("StationID").text
                            ' The ID is both item and key; a repeated StationID makes Add raise,
                            ' which ReadPreV6Settings reports as a read failure. A missing
                            ' StationID attribute fails the same way.
                            m_oRSAStations.Add(strStationID, strStationID)

                        Case Else
                            Err.Raise(380, "ACIClientSettings.parse_RSAStations")

                    End Select
                End With
            Next
        End If
    End Sub

    ''' <summary>
    ''' Each attribute is read in its own Try because getNamedItem returns Nothing for an absent
    ''' attribute; that part of the URL keeps its previous value and the others are still read. A
    ''' Nothing element skips all three.
    ''' </summary>
    Private Sub parse_Central(ByVal oXmlCentral As Galtarix.MsXml.Interop.IXMLDOMElement)
        'Retrieve Values
        Try
            m_oUrl.Protocol = oXmlCentral.attributes.getNamedItem("Protocol").text
        Catch e As Exception
        End Try
        Try
            m_oUrl.Host = oXmlCentral.attributes.getNamedItem("Host").text
        Catch e As Exception
        End Try
        Try
            m_oUrl.Path = oXmlCentral.attributes.getNamedItem("Path").text
        Catch e As Exception
        End Try
    End Sub

    Private Function in_Collection(ByRef oColl As Microsoft.VisualBasic.Collection, ByRef strKey As String) As Boolean
        in_Collection = oColl.Contains(strKey)
    End Function

    Public Sub InitClient(ByRef oDb As KdoDatabase, ByVal strAscentPath As String, ByVal strUrl As String, _
                ByVal oNewCentralSiteInfo As ACIRemoteInfo, ByVal strStationID As String)
        Try
            Dim oACIBatchClasses As clsACIBatchClasses
            ' strAscentPath is concatenated directly, so it must end with a separator, e.g.
            ' "C:\Ascent\" gives "C:\Ascent\batchdb\catalog\Backup\BatchCat.xml".
            Dim strBatchCatXml As String = strAscentPath + "batchdb\catalog\Backup\BatchCat.xml"

            'OS-10: If batchCat backup not found, export catalog
            If ACIFileHelper.DoesFileExist(strBatchCatXml) = False Then
                ' Runs before the transaction starts; batchCat_XmlExport logs its own errors, so a
                ' failed export does not stop re-initialization.
                batchCat_XmlExport(oDb, strAscentPath, strAscentPath + "batchdb\catalog\Backup\BatchCat.xml")
            End If

            oDb.BeginTransaction()
            oDb.UpdateOnlyOnce()

            ' Loads the stored GUID into m_strCentralSiteGUID; the URL it loads is replaced by
            ' strUrl below.
            ReadSettings(oDb)

            ' Batch definition IDs and all batch classes are cleared so nothing from the old
            ' central site remains after the switch.
            oDb.Execute("DELETE FROM BatchDefID", False)

            oACIBatchClasses = New clsACIBatchClasses
            oACIBatchClasses.DeleteAll(oDb)

            m_oUrl.Str = strUrl
            ' Writes the new URL and, when given, the new site GUID and name within the same
            ' transaction as the deletes.
            WriteSettings(oDb, oNewCentralSiteInfo)

            Using oLic As LicenseSync = New LicenseSync
                oLic.ResetLic()
            End Using

            ' Commit comes last so the deletes, the new settings and the license reset take effect
            ' together.
            oDb.CommitTransaction()
        Catch ex As Exception
            If Not oDb Is Nothing Then
                ' Rollback only while a transaction is still open, since the failure may have
                ' happened before BeginTransaction or after commit.
                If oDb.IsInTransaction() Then
                    oDb.RollbackTransaction()
                End If
            End If

            ' Errors are logged here and not re-raised, so callers cannot tell from the return
            ' whether InitClient succeeded.
            ACIErrorString.LogError(Err.Number, 0, 0, "ACIClientSettings.InitClient", Erl, Err.Description, True)
        End Try
    End Sub

    Public Sub AddNewStation(ByVal oDb As KdoDatabase, ByVal strStationID As String)
        Try
            Dim i As Integer

            If m_oRSAStations Is Nothing Then
                m_oRSAStations = New Microsoft.VisualBasic.Collection
            End If

            ' A station already in the collection makes Add raise; the Catch logs it and nothing
            ' is written to the store.
            m_oRSAStations.Add(strStationID, strStationID)
            Dim acisRegProperties As AcisRProperties = New AcisRProperties

            ' Every station in the collection is sent to RSAStationAdd, not only the new one.
            For i = 1 To m_oRSAStations.Count
                acisRegProperties.RSAStationAdd(oDb, CType(m_oRSAStations.Item(i), String))
            Next
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, 0, 0, "ACIClientSettings.AddNewStation", Erl, Err.Description, True)
        End Try
    End Sub

    Public Function DoesStationExist(ByRef oDb As KdoDatabase, ByVal strStationID As String) As Boolean
        Try
            Dim acisRegProperties As AcisRProperties = New AcisRProperties
            ' Checks the persistent store, not the in-memory collection; any error is logged and
            ' reported as False.
            DoesStationExist = acisRegProperties.RSAStationExists(oDb, strStationID)
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, 0, 0, "ACIClientSettings.DoesStationExist", Erl, Err.Description, True)
            DoesStationExist = False
        End Try
    End Function

    'Export BatchCat from Catalog DB to Backup folder
    'Write BatchCat.xml and BatchCat.dtd to the folder
    Private Sub batchCat_XmlExport(ByRef oDb As KdoDatabase, ByVal strAscentPath As String, ByVal strBatchCatXml As String)
        Try
            Dim oBatchcatDTDFolder As String
            Dim oFolder As New Folder

            'Create a Backup folder if not exist.
            oFolder.Path = strAscentPath + "batchdb\catalog\Backup\"
            ' Creates the Backup folder, if missing, before the converter writes into it.
            oFolder.CreatePath(False)

            Using oDbXml As Galtarix.DBCopy.AcisDbXmlConverter = New Galtarix.DBCopy.AcisDbXmlConverter
                oDbXml.MappingPath = Registry.GetLocalAscentExePath()
                oDbXml.ExportDataDefinitionFile = "BatchCat.DTD"
                oBatchcatDTDFolder = strAscentPath + "batchdb\catalog\Backup\BatchCat.DTD"
                ' The DTD is exported before the XML so BatchCat.xml is written alongside its data
                ' definition.
                oDbXml.ExportCatalogDataDefinition(oDb, oBatchcatDTDFolder)

                Using oACI_Log As KDBLog = New KDBLog
                    oACI_Log.StringLog("ExportCatalogBackupToXml: XML Engine exporting " + strBatchCatXml)
                End Using

                'Export BatchCat.xml
                oDbXml.ExportCatalogToXml(oDb, strBatchCatXml)
            End Using
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, 0, 0, "ACIClientSettings.batchCat_XmlExport", Erl, Err.Description, True)
        End Try
    End Sub

    Private Function OpenBatchDatabase(ByVal lBatchID As Integer) As KdoDatabase
        OpenBatchDatabase = New KdoDatabase
        Try
            ' The activation password is set before OpenBatch, which opens the database for the
            ' given batch ID.
            OpenBatchDatabase.ActivatePassword = "YOUR_ACTIVATE_PASSWORD"
            OpenBatchDatabase.OpenBatch(lBatchID)
        Catch ex As Exception
            ' The function's return variable is passed ByRef, so it is closed, released and set to
            ' Nothing, and the caller receives Nothing on failure.
            CloseAndReleaseDatabase(OpenBatchDatabase)
            ACIErrorString.LogError(Err.Number, 0, 0, "ACIClientSettings.getKdoDatabase", Erl, Err.Description, True)
        End Try
    End Function

    Private Sub CloseAndReleaseDatabase(ByRef oKdoDb As KdoDatabase)
        If Not oKdoDb Is Nothing Then
            ' Close only when open, so a database that failed to open is still released without a
            ' second error.
            If oKdoDb.IsOpen Then
                oKdoDb.Close()
            End If
            ACIServer.ACIGlobal.ReleaseComObject(oKdoDb)
            ' Clearing the caller's reference prevents reuse of a released COM object.
            oKdoDb = Nothing
        End If
    End Sub

End Class

''' <summary>
''' Locks one batch definition for a station; Relinquish or Dispose releases it, and callers can
''' wrap it in Using.
''' </summary>
Friend Class BatchDefSemaphore
    Implements IDisposable
    Const THIS_FILE = "BatchDefSemaphore"
    Const cm_lRetryCount = 10
    Const cm_lRetryDelay = 1000

    Private m_oKdoSemaphore As KdoSemaphore

    Public Sub Seize(ByVal oKdoDb As KdoDatabase, ByVal lBatchDefID As Integer, ByVal strStationID As String)
        ' Each call creates a new KdoSemaphore for the given batch definition, with strStationID
        ' passed as the holding station.
        m_oKdoSemaphore = New KdoSemaphore
        m_oKdoSemaphore.Create(oKdoDb, SemaphoreType.kdoSemaphoreBatchDef, lBatchDefID, strStationID)
        ' Seize is called with True and the class's retry count and delay constants.
        m_oKdoSemaphore.Seize(True, cm_lRetryCount, cm_lRetryDelay)
    End Sub

    'Returns True if the semaphore was successfully seized.
    Public Function SeizeNoThrow(ByVal oKdoDb As KdoDatabase, ByVal lBatchDefID As Integer, _
                            ByVal strStationID As String) As Boolean
        Try
            Seize(oKdoDb, lBatchDefID, strStationID)
            SeizeNoThrow = True
        Catch ex As Exception
            ' Relinquish releases whatever the failed Seize left in m_oKdoSemaphore, so a failed
            ' attempt holds nothing.
            Relinquish()
            SeizeNoThrow = False
        End Try
    End Function

    Public Sub Relinquish()
        Try
            ' Setting the field to Nothing afterwards makes repeated calls harmless; errors are
            ' swallowed so cleanup never raises.
            If Not m_oKdoSemaphore Is Nothing Then
                m_oKdoSemaphore.Relinquish()
                ACIServer.ACIGlobal.ReleaseComObject(m_oKdoSemaphore)
                m_oKdoSemaphore = Nothing
            End If
        Catch ex As Exception
            'Ignore
        End Try
    End Sub

    ' IDisposable
    Private disposedValue As Boolean ' To detect redundant calls

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Relinquish runs whether or not disposing is True, because the semaphore must be released
        ' in both cases.
        If Not Me.disposedValue Then
            If disposing Then
                ' No managed objects that implement IDisposable
            End If

            ' Release the semaphore, if necessary.
            Relinquish()
        End If
        ' Marks the object disposed so later Dispose calls skip the release.
        Me.disposedValue = True
    End Sub

End Class
