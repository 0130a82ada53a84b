' Moves a batch's catalog data between the batch catalog database and an AcisBC.XML file in an
' upload folder. ExportToXML reads the catalog row and custom string storages for a batch ID and
' writes them as attributes and child elements. ReadXML parses the same file back into private
' fields exposed by read-only properties, and GetCustomStringStoragesFromXMLFor6x reads name/value
' pairs from a separate BatchStr.XML file. Both readers turn child elements into
' BCDBCom.BatchCustomStorageRow items through GetCustomStringStoragesCollection. Folder arguments
' are joined directly to the file name, so callers must pass them with a trailing separator.
Imports Galtarix.Collection
Imports Galtarix.RENLETEC

Public Class BatchCatalogXml

    Private Const THIS_FILE As String = "BatchCatalogXml"

    ''' <summary>
    ''' Input file read only by GetCustomStringStoragesFromXMLFor6x; every child of its root element
    ''' is taken as a storage entry.
    ''' </summary>
    Private Const cm_strBatchStr As String = "BatchStr.XML"

    ''' <summary>
    ''' The constants from here down are the file, element and attribute names shared by ExportToXML
    ''' and ReadXML, so a change on one side must be matched on the other.
    ''' </summary>
    Private Const cm_strAcisBCXML As String = "AcisBC.XML"
    Private Const cm_strBatchCatalog As String = "BatchCatalog"
    Private Const cm_strActualDocs As String = "ActualDocs"
    Private Const cm_strActualPages As String = "ActualPages"
    Private Const cm_strInternalFlags As String = "InternalFlags"
    Private Const cm_strDescription As String = "Description"
    Private Const cm_strNextSiteGUID As String = "NextSiteGUID"
    Private Const cm_strNextSiteName As String = "NextSiteName"
    Private Const cm_strBatchDefGuid As String = "BatchDefGUID"
    Private Const cm_strReserved01 As String = "Reserved01"
    Private Const cm_strScanUserID As String = "ScanUserID"
    Private Const cm_strScanStationID As String = "ScanStationID"
    Private Const cm_strBatchCustomStorages As String = "BatchCustomStringStorages"
    Private Const cm_strStringStorage As String = "StringStorage"
    Private Const cm_strName As String = "Name"
    Private Const cm_strValue As String = "Value"
    Private Const cm_strReleasedDocs As String = "ReleasedDocs"
    Private Const cm_strReleasedPages As String = "ReleasedPages"

    ''' <summary>
    ''' These fields are filled only by ReadXML; until it loads a file they keep their defaults
    ''' (zero or Nothing), and a missing file leaves their previous values in place.
    ''' </summary>
    Private m_lActualPages As Integer
    Private m_lActualDocs As Integer
    Private m_lInternalFlags As Integer
    Private m_strDescription As String
    Private m_strNextSiteGUID As String
    Private m_strNextSiteName As String
    Private m_nReserved01 As Integer
    Private m_strScanUserID As String
    Private m_strScanStationID As String
    Private m_colCustomStringStorages As Microsoft.VisualBasic.Collection
    Private m_lReleasedDocs As Integer
    Private m_lReleasedPages As Integer

#Region "Properties"
    Public ReadOnly Property ActualPages() As Integer
        Get
            Return m_lActualPages
        End Get
    End Property
    Public ReadOnly Property ActualDocs() As Integer
        Get
            Return m_lActualDocs
        End Get
    End Property
    Public ReadOnly Property InternalFlags() As Integer
        Get
            Return m_lInternalFlags
        End Get
    End Property
    Public ReadOnly Property Description() As String
        Get
            Return m_strDescription
        End Get
    End Property
    Public ReadOnly Property NextSiteGUID() As String
        Get
            Return m_strNextSiteGUID
        End Get
    End Property
    Public ReadOnly Property NextSiteName() As String
        Get
            Return m_strNextSiteName
        End Get
    End Property
    Public ReadOnly Property ScanUserID() As String
        Get
            Return m_strScanUserID
        End Get
    End Property
    Public ReadOnly Property ScanStationID() As String
        Get
            Return m_strScanStationID
        End Get
    End Property
    Public ReadOnly Property Reserved01() As Integer
        Get
            Return m_nReserved01
        End Get
    End Property
    ''' <summary>
    ''' Nothing until ReadXML finds the file; after that, a 1-based VB Collection of
    ''' BatchCustomStorageRow items stamped with the batch ID passed to ReadXML.
    ''' </summary>
    Public ReadOnly Property CustomStringStorages() As Microsoft.VisualBasic.Collection
        Get
            Return m_colCustomStringStorages
        End Get
    End Property
    Public ReadOnly Property RelesedDocs() As Integer
        Get
            Return m_lReleasedDocs
        End Get
    End Property
    Public ReadOnly Property RelesedPages() As Integer
        Get
            Return m_lReleasedPages
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Returns True once the file is saved and False after logging any failure; the Using block
    ''' disposes the database client on both paths.
    ''' </summary>
    Public Function ExportToXML(lBatchID As Integer, strUploadDir As String) As Boolean
        Try
            Dim oKfxCollection As IKfxCollection
            Dim oCatalogRow As BCDBCom.IBatchCatalogRow
            Dim oXmlBatch As RENLETEC.Xml.DataElement
            Dim oXmlBatchCustomStringStorages As RENLETEC.Xml.DataElement
            Dim oCustomStringStorage As BCDBCom.BatchCustomStorageRow
            Dim oXmlCustomStringStorage As RENLETEC.Xml.DataElement

            Using oBatchCatlalogDBClient As New BCDBCom.BatchCatDBClient
                oBatchCatlalogDBClient.OpenDatabase()

                oKfxCollection = oBatchCatlalogDBClient.GetBatchCustomStorageStringsColl(lBatchID)
                oCatalogRow = oBatchCatlalogDBClient.GetBatchInfo(lBatchID)
                ' The root element carries each catalog column as an attribute, and the
                ' Set*Attribute method used for each must match the Get*Attribute method ReadXML
                ' uses to read it back.
                oXmlBatch = New Galtarix.RENLETEC.Xml.DataElement(cm_strBatchCatalog)
                oXmlBatch.SetLongAttribute(cm_strActualPages, oCatalogRow.ActualPages)
                oXmlBatch.SetLongAttribute(cm_strActualDocs, oCatalogRow.ActualDocs)
                oXmlBatch.SetLongAttribute(cm_strInternalFlags, oCatalogRow.InternalFlags)
                oXmlBatch.SetStringAttribute(cm_strDescription, oCatalogRow.Description)
                oXmlBatch.SetStringAttribute(cm_strNextSiteGUID, oCatalogRow.NextSiteGUID)
                oXmlBatch.SetStringAttribute(cm_strNextSiteName, oCatalogRow.NextSiteName)
                ' BatchDefGUID is written here, but ReadXML keeps no field for it.
                oXmlBatch.SetStringAttribute(cm_strBatchDefGuid, oCatalogRow.BatchDefGuid)
                oXmlBatch.SetIntAttribute(cm_strReserved01, oCatalogRow.Reserved01)
                oXmlBatch.SetIntAttribute(cm_strReleasedDocs, oCatalogRow.ReleasedDocs)
                oXmlBatch.SetIntAttribute(cm_strReleasedPages, oCatalogRow.ReleasedPages)
                oXmlBatch.SetStringAttribute(cm_strScanUserID, oCatalogRow.ScanUserID)
                oXmlBatch.SetStringAttribute(cm_strScanStationID, oCatalogRow.ScanStationID)
                ' The container element is always created, so a batch with no custom strings still
                ' gets an empty BatchCustomStringStorages element.
                oXmlBatchCustomStringStorages = oXmlBatch.CreateChildElement(cm_strBatchCustomStorages)

                If Not oKfxCollection Is Nothing Then
                    If oKfxCollection.Count > 0 Then
                        ' Each item is used as a BatchCustomStorageRow; only its Name and Value
                        ' are written, as attributes of one StringStorage child.
                        For Each oCustomStringStorage In oKfxCollection
                            oXmlCustomStringStorage = oXmlBatchCustomStringStorages.CreateChildElement(cm_strStringStorage)
                            oXmlCustomStringStorage.SetStringAttribute(cm_strName, oCustomStringStorage.Name)
                            oXmlCustomStringStorage.SetStringAttribute(cm_strValue, oCustomStringStorage.Value)
                        Next
                    End If
                End If

                ' With strUploadDir = "D:\Batch\" the file becomes "D:\Batch\AcisBC.XML"; without
                ' the trailing backslash it would become "D:\BatchAcisBC.XML".
                oXmlBatch.Save(strUploadDir & BatchCatalogXml.cm_strAcisBCXML)
            End Using
        Catch ex As Exception
            Call DebugCode.LogError(Err.Number, 0, 0, "BatchCatalogXml.ExportToXML(" & Erl() & ")", Erl(), Err.Description, True)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Fills the fields behind the properties from AcisBC.XML in strUploadDir. A missing file is
    ''' not an error and changes nothing. Any other failure is logged rather than thrown, and fields
    ''' assigned before the failure keep their new values, so callers cannot tell a partial read
    ''' from a full one.
    ''' </summary>
    Public Sub ReadXML(lBatchID As Integer, strUploadDir As String)
        Dim oCustomStringStorages As Microsoft.VisualBasic.Collection
        Dim oAcisBCXml As Galtarix.RENLETEC.Xml.DataElement
        Dim oChildElement As Galtarix.RENLETEC.Xml.DataElement
        Dim strFileName As String

        Try
            oCustomStringStorages = New Microsoft.VisualBasic.Collection
            strFileName = strUploadDir & cm_strAcisBCXML

            If Galtarix.ACIServer.ACIFileHelper.DoesFileExist(strFileName) Then

                oAcisBCXml = New Galtarix.RENLETEC.Xml.DataElement
                oAcisBCXml.LoadFromFile(strUploadDir & cm_strAcisBCXML, System.Xml.ValidationType.None)

                m_lActualPages = oAcisBCXml.GetLongAttribute(cm_strActualPages)
                m_lActualDocs = oAcisBCXml.GetLongAttribute(cm_strActualDocs)
                m_lInternalFlags = oAcisBCXml.GetLongAttribute(cm_strInternalFlags)
                m_strDescription = oAcisBCXml.GetStringAttribute(cm_strDescription)
                m_strNextSiteGUID = oAcisBCXml.GetStringAttribute(cm_strNextSiteGUID)
                m_strNextSiteName = oAcisBCXml.GetStringAttribute(cm_strNextSiteName)
                ' Reserved01, ReleasedDocs and ReleasedPages are read as Int, while the counts
                ' above are read as Long, matching how ExportToXML wrote them.
                m_nReserved01 = oAcisBCXml.GetIntAttribute(cm_strReserved01)
                m_lReleasedDocs = oAcisBCXml.GetIntAttribute(cm_strReleasedDocs)
                m_lReleasedPages = oAcisBCXml.GetIntAttribute(cm_strReleasedPages)
                m_strScanUserID = oAcisBCXml.GetStringAttribute(cm_strScanUserID)
                m_strScanStationID = oAcisBCXml.GetStringAttribute(cm_strScanStationID)
                ' Looks up the container written by ExportToXML; each of its children becomes a
                ' collection row, and each row gets lBatchID rather than any ID taken from the
                ' file.
                oChildElement = oAcisBCXml.FindSingleChildElementByName(cm_strBatchCustomStorages)

                m_colCustomStringStorages = GetCustomStringStoragesCollection(lBatchID, oChildElement)

                oChildElement = Nothing
            End If
        Catch ex As Exception
            Call DebugCode.LogError(Err.Number, 0, 0, "BatchCatalogXml.ReadXML(" & Erl() & ")", Erl(), Err.Description, True)
        End Try
    End Sub

    ''' <summary>
    ''' Reads custom string storages from BatchStr.XML instead of AcisBC.XML and passes its root
    ''' element, so all root children are taken as entries. The result is an empty collection when
    ''' the file is missing or reading fails.
    ''' </summary>
    Public Function GetCustomStringStoragesFromXMLFor6x(lBatchID As Integer, strUploadDir As String) As Microsoft.VisualBasic.Collection
        Dim oCustomStringStoragesCollection As Microsoft.VisualBasic.Collection
        Dim oBatchStr As Galtarix.RENLETEC.Xml.DataElement
        Dim strFileName As String

        oCustomStringStoragesCollection = New Microsoft.VisualBasic.Collection

        Try
            strFileName = strUploadDir & cm_strBatchStr
            If Galtarix.ACIServer.ACIFileHelper.DoesFileExist(strFileName) Then
                oBatchStr = New Galtarix.RENLETEC.Xml.DataElement
                oBatchStr.LoadFromFile(strUploadDir & cm_strBatchStr, System.Xml.ValidationType.None)

                oCustomStringStoragesCollection = GetCustomStringStoragesCollection(lBatchID, oBatchStr)

                oBatchStr = Nothing
            End If
        Catch ex As Exception
            Call DebugCode.LogError(Err.Number, 0, 0, "BatchCatalogXml.GetCustomStringStoragesFromXML(" & Erl() & ")", Erl(), Err.Description, True)
        End Try

        Return oCustomStringStoragesCollection
    End Function

    ''' <summary>
    ''' Copies AcisBC.XML between folders under the same file name; both folder strings need their
    ''' trailing separator, and errors from the copy are not caught here.
    ''' </summary>
    Public Sub CopyLocal(strRemoteFolder As String, strLocalFolder As String)
        Galtarix.ACIServer.ACIFileHelper.CopyFile(strRemoteFolder & cm_strAcisBCXML, strLocalFolder & cm_strAcisBCXML)
    End Sub

    ''' <summary>
    ''' Turns every child element of oDataElement into a BatchCustomStorageRow with the given batch
    ''' ID and that child's Name and Value attributes, without checking the child's element name.
    ''' Items are added without keys, so duplicate names are kept in file order.
    ''' </summary>
    Private Function GetCustomStringStoragesCollection(lBatchID As Integer, oDataElement As Galtarix.RENLETEC.Xml.DataElement) As Microsoft.VisualBasic.Collection
        Dim oCustomStringStoragesCollection As Microsoft.VisualBasic.Collection
        Dim oChildElement As Galtarix.RENLETEC.Xml.DataElement
        Dim oChildEnumerator As System.Collections.IEnumerator
        Dim oBatchCustomStorageRow As BCDBCom.BatchCustomStorageRow

        oCustomStringStoragesCollection = New Microsoft.VisualBasic.Collection

        ' A Nothing oDataElement or a bad child throws inside this Try; the error is logged and
        ' the rows added so far are returned, so the result is never Nothing.
        Try
            oChildEnumerator = oDataElement.GetChildElements()
            If Not oChildEnumerator Is Nothing Then
                Do While oChildEnumerator.MoveNext
                    oChildElement = oChildEnumerator.Current

                    oBatchCustomStorageRow = New BCDBCom.BatchCustomStorageRow()
                    oBatchCustomStorageRow.BatchID = lBatchID
                    oBatchCustomStorageRow.Name = oChildElement.GetStringAttribute(cm_strName)
                    oBatchCustomStorageRow.Value = oChildElement.GetStringAttribute(cm_strValue)

                    oCustomStringStoragesCollection.Add(oBatchCustomStorageRow)
                    oBatchCustomStorageRow = Nothing
                Loop
            End If
        Catch ex As Exception
            Call DebugCode.LogError(Err.Number, 0, 0, "BatchCatalogXml.GetCustomStringStoragesCollection(" & Erl() & ")", Erl(), Err.Description, True)
        End Try

        Return oCustomStringStoragesCollection
    End Function
End Class
