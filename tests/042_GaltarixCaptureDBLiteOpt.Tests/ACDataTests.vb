Imports System.IO
Imports Galtarix.IKdoLib
Imports Galtarix.Capture.SDK.Data
Imports Galtarix.Capture.DBLiteOpt
Imports Galtarix.DBCopy
Imports Galtarix.RENLETEC.Configuration
Imports Xunit

' Every test works on the system database of a server folder that the registry names
' (HKCU ServerPath), so they share one class.
Public Class ACDataTests
    Implements IDisposable

    ''' <summary>
    ''' Shared, so one temp server folder per run serves every test of the class.
    ''' </summary>
    Private Shared ReadOnly sm_strServer As String = Path.Combine(Path.GetTempPath(), "acdata-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_strPrevious As String = AscentInfo.GetRegistrySetting("ServerPath", True)
    ''' <summary>
    ''' The database created for each test and used by Insert, Connect and the row counts.
    ''' </summary>
    Private ReadOnly m_oDatabase As KdoDatabase

    Public Sub New()
        ' Set before Create, so the new database belongs to the temp server folder.
        AscentInfo.SetRegistrySetting("ServerPath", sm_strServer, True)
        m_oDatabase = New KdoDatabaseClass()
        ' Create gives an empty system database, which the rows below fill.
        m_oDatabase.Create()
        ' One batch of a published batch class: two documents, the first with two pages and an index field.
        Insert("BatchDef", "PublishedBatchDefID", 7, "Name", "Invoices")
        Insert("DocumentDef", "PublishedBatchDefID", 7, "BatchDefID", 7, "Name", "Invoice")
        Insert("Batch", "BatchID", 5, "Name", "Monday", "PublishedBatchDefID", 7)
        Insert("BatchDocument", "DocID", 1, "BatchID", 5, "OrderNumber", 1, "BatchDocGUID", "{A}")
        Insert("BatchDocument", "DocID", 2, "BatchID", 5, "OrderNumber", 2, "BatchDocGUID", "{B}")
        Insert("BatchPage", "ImageID", 10, "BatchID", 5, "DocID", 1, "OrderNumber", 1, "PageGUID", "{P1}")
        ' The second page has no PageGUID, because only the columns named are set.
        Insert("BatchPage", "ImageID", 11, "BatchID", 5, "DocID", 1, "OrderNumber", 2)
        ' BatchField rows are index fields of a document, here DocID 1. The batch-level field
        ' Region is in UserField and appears under BatchFields in the tree.
        Insert("BatchField", "BatchFieldID", 20, "BatchID", 5, "DocID", 1, "Name", "Amount", "Value", "12.50")
        Insert("UserField", "UserFieldID", 30, "BatchID", 5, "Name", "Region", "Value", "North")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closed before the server folder that holds it is deleted.
        m_oDatabase.Close()
        If m_strPrevious = "" Then Microsoft.Win32.Registry.CurrentUser.OpenSubKey(AscentInfo.AscentHKCU, True)?.DeleteValue("ServerPath", False) Else AscentInfo.SetRegistrySetting("ServerPath", m_strPrevious, True)
        Directory.Delete(sm_strServer, True)
    End Sub

    ''' <summary>
    ''' Arguments alternate between column name and value; an odd count puts the last i + 1 outside
    ''' the array.
    ''' </summary>
    Private Sub Insert(ByVal strTable As String, ParamArray aNamesAndValues() As Object)
        Dim oRecordset As KdoRecordset = m_oDatabase.OpenTable(strTable)
        ' AddNew starts a row, Update writes it, and Close releases the recordset.
        oRecordset.AddNew()
        For i As Integer = 0 To aNamesAndValues.Length - 1 Step 2
            oRecordset.FieldValue(aNamesAndValues(i)) = aNamesAndValues(i + 1)
        Next
        oRecordset.Update()
        oRecordset.Close()
    End Sub

    Private Function Connect() As ACDataConnection
        Dim oConnection As New ACDataConnection()
        ' 7 and 5 select the published class and the batch seeded in the constructor, and each
        ' connection gets a new cache.
        oConnection.Init2(m_oDatabase, New BatchStatCache(), 7, 5, Nothing, Nothing)
        Return oConnection
    End Function

    <Fact>
    Public Sub RuntimeTree_ReadsDocumentsPagesAndIndexFields()
        Using oConnection As ACDataConnection = Connect()
            ' The Batch element under the runtime root is batch 5.
            Dim oBatch As IACDataElement = oConnection.GetRootNode("AscentCaptureRuntime", 0, True).FindChildElementByName("Batch")
            ' The default property reads an attribute by name.
            Assert.Equal("Monday", oBatch("Name"))
            Dim oDocuments As IACDataElementCollection = oBatch.FindChildElementByName("Documents").FindChildElementsByName("Document")
            Assert.Equal(2, oDocuments.Count)
            ' Collections are indexed from 1, and item 1 is the document with OrderNumber 1.
            Dim oFirst As IACDataElement = oDocuments(1)
            Assert.Equal("{A}", oFirst("BatchDocGUID"))
            ' Both BatchPage rows have DocID 1.
            Assert.Equal(2, oFirst.FindChildElementByName("Pages").FindChildElementsByName("Page").Count)
            ' FindChildElementByAttribute picks the IndexField whose Name is Amount.
            Assert.Equal("12.50", oFirst.FindChildElementByName("IndexFields").FindChildElementByAttribute("IndexField", "Name", "Amount")("Value"))
        End Using
    End Sub

    <Fact>
    Public Sub ChangedValues_AreWrittenToTheDatabase()
        Using oConnection As ACDataConnection = Connect()
            Dim oDocument As IACDataElement = Documents(oConnection)(1)
            oDocument.FindChildElementByName("IndexFields").FindChildElementByAttribute("IndexField", "Name", "Amount")("Value") = "99.00"
            ' Region is the UserField row, seen through BatchFields.
            BatchField(oConnection)("Value") = "South"
        End Using
        ' A new connection sees both changes, so they were stored by the time the first connection
        ' was disposed.
        Using oConnection As ACDataConnection = Connect()
            Assert.Equal("99.00", Documents(oConnection)(1).FindChildElementByName("IndexFields").FindChildElementByAttribute("IndexField", "Name", "Amount")("Value"))
            Assert.Equal("South", BatchField(oConnection)("Value"))
        End Using
    End Sub

    Private Function BatchField(ByVal oConnection As ACDataConnection) As IACDataElement
        Return oConnection.GetRootNode("AscentCaptureRuntime", 0, False).FindChildElementByName("Batch").FindChildElementByName("BatchFields").FindChildElementByAttribute("BatchField", "Name", "Region")
    End Function

    <Fact>
    Public Sub DocumentsAreAddedAndDeleted_WithTheirPages()
        Using oConnection As ACDataConnection = Connect()
            ' Deleting the first document also removes its two pages, so BatchPage ends empty.
            Documents(oConnection)(1).Delete()
            Dim oBatch As IACDataElement = oConnection.GetRootNode("AscentCaptureRuntime", 0, False).FindChildElementByName("Batch")
            ' The new document gets the given GUID and is placed after {B}.
            oBatch.FindChildElementByName("Documents").CreateChildElement2("Document", "{0F8FAD5B-D9CB-469F-A165-70867728950E}")
        End Using
        Using oConnection As ACDataConnection = Connect()
            Dim oDocuments As IACDataElementCollection = Documents(oConnection)
            ' Still two documents: {A} is gone and the new one was added.
            Assert.Equal(2, oDocuments.Count)
            Assert.Equal("{B}", oDocuments(1)("BatchDocGUID"))
            Assert.Equal("{0F8FAD5B-D9CB-469F-A165-70867728950E}", oDocuments(2)("BatchDocGUID"))
        End Using
        Assert.Equal(0, m_oDatabase.OpenTable("BatchPage").RowCount)
    End Sub

    <Fact>
    Public Sub NewPage_IsRefusedWithoutAPageLicence()
        Using oConnection As ACDataConnection = Connect()
            Dim oBatch As IACDataElement = oConnection.GetRootNode("AscentCaptureRuntime", 0, False).FindChildElementByName("Batch")
            ' Without a page licence, the new page is refused with a LicClientException.
            Assert.Throws(Of Galtarix.RENLETEC.ACLicClnt.LicClientException)(Sub() oBatch.FindChildElementByName("Pages").CreatePageChildElement("scan.tif"))
        End Using
        ' Both seeded pages remain, and no row for scan.tif is left behind.
        Assert.Equal(2, m_oDatabase.OpenTable("BatchPage").RowCount)
    End Sub

    <Fact>
    Public Sub RootNames_AndHints_AreChecked()
        Using oConnection As ACDataConnection = Connect()
            ' The setup root refuses HintDocumentPages, the runtime root refuses the hint value
            ' 16, and Batch is not accepted as a root name; each case raises
            ' InvalidArgumentException.
            Assert.Throws(Of InvalidArgumentException)(Function() oConnection.GetRootNode("AscentCaptureSetup", ACDataElementHints.HintDocumentPages, False))
            Assert.Throws(Of InvalidArgumentException)(Function() oConnection.GetRootNode("AscentCaptureRuntime", 16, False))
            Assert.Throws(Of InvalidArgumentException)(Function() oConnection.GetRootNode("Batch", 0, False))
        End Using
    End Sub

    <Fact>
    Public Sub ComWrapper_MadeByProgId_ReadsAndChangesTheTree()
        ' Created through its ProgID, as COM clients do, so the wrapper must be registered.
        Dim oConnection As Galtarix.Capture.DBLiteOptCom.IACDataConnection = CreateObject("Galtarix.DBLiteOpt.ACDataConnection")
        ' Nothing is passed for the cache here, unlike in Connect.
        oConnection.Init2(m_oDatabase, Nothing, 7, 5, Nothing, Nothing)
        Dim oDocuments As Galtarix.Capture.DBLiteOptCom.IACDataElementCollection = oConnection.GetRootNode("AscentCaptureRuntime", 0).FindChildElementByName("Batch").FindChildElementByName("Documents").FindChildElementsByName("Document")
        Assert.Equal(2, oDocuments.Count)
        ' The COM collection is walked with its enumerator, and the first item is document {A}.
        Dim oEnumerator As IEnumerator = oDocuments.GetEnumerator()
        oEnumerator.MoveNext()
        Dim oDocument As Galtarix.Capture.DBLiteOptCom.IACDataElement = oEnumerator.Current
        Assert.Equal("{A}", oDocument.AttributeValue("BatchDocGUID"))
        ' AttributeValue is the wrapper's read and write property for an attribute.
        oDocument.FindChildElementByName("IndexFields").FindChildElementByAttribute("IndexField", "Name", "Amount").AttributeValue("Value") = "1.00"
        ' Dispose stores the change, and a managed connection then reads it back.
        oConnection.Dispose()
        Using oCheck As ACDataConnection = Connect()
            Assert.Equal("1.00", Documents(oCheck)(1).FindChildElementByName("IndexFields").FindChildElementByAttribute("IndexField", "Name", "Amount")("Value"))
        End Using
    End Sub

    <Fact>
    Public Sub BulkUpdate_SetsIndexFieldValues()
        Using oConnection As ACDataConnection = Connect()
            ' The Name pair picks the IndexField Amount and the Value pair carries its new value,
            ' as the read-back below confirms.
            Dim oPair As New NameValuePair()
            oPair.Name = "Name"
            oPair.Value = "Amount"
            Dim oValue As New NameValuePair()
            oValue.Name = "Value"
            oValue.Value = "7.00"
            Dim oField As New AttributeValueColl()
            oField.Add(oPair)
            oField.Add(oValue)
            Dim oData As New BulkUpdateDataColl()
            ' One AttributeValueColl per element to update; here there is one.
            oData.Add(oField)
            ' BulkUpdate applies the data to the IndexFields of document 1.
            Documents(oConnection)(1).BulkUpdate("IndexFields", oData)
        End Using
        Using oConnection As ACDataConnection = Connect()
            Assert.Equal("7.00", Documents(oConnection)(1).FindChildElementByName("IndexFields").FindChildElementByAttribute("IndexField", "Name", "Amount")("Value"))
        End Using
    End Sub

    <Fact>
    Public Sub SetupTree_ReadsTheBatchClass()
        Using oConnection As ACDataConnection = Connect()
            ' The setup root shows published class 7 as its BatchClass element.
            Dim oBatchClass As IACDataElement = oConnection.GetRootNode("AscentCaptureSetup", 0, False).FindChildElementByName("BatchClass")
            Assert.Equal("Invoices", oBatchClass("Name"))
            ' The DocumentClass comes from the DocumentDef row with BatchDefID 7.
            Assert.Equal("Invoice", oBatchClass.FindChildElementByName("DocumentClasses").FindChildElementsByName("DocumentClass")(1)("Name"))
        End Using
    End Sub

    ''' <summary>
    ''' Shared path to the Document elements of batch 5, read with a hint value of 0.
    ''' </summary>
    Private Function Documents(ByVal oConnection As ACDataConnection) As IACDataElementCollection
        Return oConnection.GetRootNode("AscentCaptureRuntime", 0, False).FindChildElementByName("Batch").FindChildElementByName("Documents").FindChildElementsByName("Document")
    End Function
End Class
