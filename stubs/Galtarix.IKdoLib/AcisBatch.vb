' Stand-in for the native IKdoLib engine's batch databases and ACIS batch transfer. A batch's data live in the
' suite database (Batch and the tables whose BatchID names Batch as parent), so a batch database is the suite
' database seen through one batch; a transferred batch is a database file of the stand-in holding that batch's rows.
Imports System.Collections.Generic
Imports System.Data

Partial Public Class KdoDatabaseClass
    Private m_nBatchID As Integer

    ''' <summary>The batch of a batch database (OpenBatch, CreateAcisBatch, OpenMdbConnection), 0 for the suite database; it is @BatchID of the named procedures.</summary>
    Friend ReadOnly Property BatchID As Integer
        Get
            Return m_nBatchID
        End Get
    End Property

    ''' <summary>The tables of a batch: Batch, then those whose BatchID names Batch as parent, in the order of the schema (parents first).</summary>
    Private Shared Function BatchTables() As List(Of KfxTableClass)
        Dim oTables As New List(Of KfxTableClass)
        For nTable As Integer = 0 To KfxSchemaClass.Default.TableCount - 1
            Dim oTable As KfxTableClass = DirectCast(KfxSchemaClass.Default.Table(nTable), KfxTableClass)
            Dim oField As KfxField = oTable.Field("BatchID")
            If oTable.Name = "Batch" OrElse (oField IsNot Nothing AndAlso oField.ParentKeyTable = "Batch") Then oTables.Add(oTable)
        Next
        Return oTables
    End Function

    Private Shared Function AutoNumberKey(ByVal oTable As KfxTableClass) As KfxFieldClass
        Return oTable.KeyFields.Find(Function(f) f.IsAutoNumber)
    End Function

    Public Sub OpenBatch(ByVal lExternalBatchID As Integer) Implements IKdoDatabase.OpenBatch
        Open()
        m_nBatchID = lExternalBatchID
    End Sub

    ''' <summary>Makes the batch of a published batch class and opens it: its Batch row and its copy of the class's queue.</summary>
    Public Sub CreateAcisBatch(ByVal pAcSysDb As KdoDatabase, ByVal lBatchDefID As Integer, ByVal lExternalBatchID As Integer, ByVal bstrBatchName As String) Implements IKdoDatabase.CreateAcisBatch
        OpenBatch(lExternalBatchID)
        Dim oBatch As KdoRecordset = OpenTable("Batch")
        oBatch.AddNew()
        oBatch.FieldValue("BatchID") = lExternalBatchID
        oBatch.FieldValue("ExternalBatchID") = lExternalBatchID
        oBatch.FieldValue("Name") = bstrBatchName
        oBatch.FieldValue("PublishedBatchDefID") = lBatchDefID
        oBatch.FieldValue("BatchDefID") = lBatchDefID
        oBatch.Update()
        ' Each queue runs the class's copy of its process where publishing made one.
        Dim oQueues As KdoRecordset = OpenRecordset("SELECT Sequence, ProcessID FROM BatchDefQueue WHERE BatchDefID = " & lBatchDefID & " ORDER BY Sequence")
        Dim oBatchQueue As KdoRecordset = OpenTable("BatchQueue")
        Do While Not oQueues.EOF
            Dim nProcessID As Integer = oQueues.FieldValueLong("ProcessID")
            Dim oCopy As KdoRecordset = OpenRecordset("SELECT ProcessID FROM Processes WHERE PublishedBatchDefID = " & lBatchDefID & " AND OriginalProcessID = " & nProcessID)
            oBatchQueue.AddNew()
            oBatchQueue.FieldValue("BatchID") = lExternalBatchID
            oBatchQueue.FieldValue("QueueID") = oQueues.FieldValueLong("Sequence")
            oBatchQueue.FieldValue("ProcessID") = If(oCopy.EOF, nProcessID, oCopy.FieldValueLong("ProcessID"))
            oBatchQueue.FieldValue("OriginalProcessID") = nProcessID
            oBatchQueue.Update()
            oQueues.MoveNext()
        Loop
    End Sub

    ''' <summary>Writes the rows of one batch to a database file of the stand-in; a batch class, as 052 exports it.</summary>
    Public Sub ExportAcisXml(ByVal bstrFilename As String, ByVal bstrID As String, ByVal eType As KdoAcisXmlType, ByVal bstrBatchDefGUID As String) Implements IKdoDatabase.ExportAcisXml
        If eType = KdoAcisXmlType.kd_ACIS_XML_BATCHDEF Then
            ' 052 reaches this library, so its export of the published batch class is found by name, in the program's folder.
            Dim oConverter As Object = Activator.CreateInstance(Type.GetType("Galtarix.DBCopy.DbXmlConverter, Galtarix.DBCopy", True))
            Using DirectCast(oConverter, IDisposable)
                oConverter.ExportSetupToXml(Me, bstrFilename, CInt(bstrID), 0)
            End Using
            Return
        End If
        If eType <> KdoAcisXmlType.acisXmlTypeBatch Then Throw KdoEngine.NotInStandIn("ExportAcisXml of " & eType.ToString())
        Using oData As DataSet = KfxSchemaClass.Default.CreateDataSet()
            For Each oTable As KfxTableClass In BatchTables()
                Dim oRows As KdoRecordsetClass = DirectCast(OpenRecordset("SELECT * FROM " & oTable.Name & " WHERE BatchID = " & CInt(bstrID)), KdoRecordsetClass)
                Do While Not oRows.EOF
                    Dim oRow As DataRow = oData.Tables(oTable.Name).NewRow()
                    For nField As Integer = 0 To oRows.FieldCount - 1
                        oRow(oRows.FieldName(nField)) = oRows.FieldValue(nField)
                    Next
                    oData.Tables(oTable.Name).Rows.Add(oRow)
                    oRows.MoveNext()
                Loop
            Next
            ' The document class and form type that each form ID of its documents names, by which the site that
            ' imports the batch finds its own form type.
            Dim oNames As DataTable = oData.Tables.Add("FormTypeName")
            oNames.Columns.Add("FormDefID", GetType(Integer))
            oNames.Columns.Add("DocumentClass")
            oNames.Columns.Add("FormType")
            For Each oForm As KdoRecordset In From oDoc In oData.Tables("BatchDocument").Select("FormDefID <> 0") Select OpenRecordset("SELECT FormDefID, DocDefID, Name FROM FormDef WHERE FormDefID = " & CInt(oDoc("FormDefID")))
                If Not oForm.EOF Then oNames.Rows.Add(oForm.FieldValueLong("FormDefID"), OpenRecordset("SELECT Name FROM DocumentDef WHERE DocDefID = " & oForm.FieldValueLong("DocDefID")).FieldValueString("Name"), oForm.FieldValueString("Name"))
            Next
            oData.WriteXml(bstrFilename, XmlWriteMode.WriteSchema)
        End Using
    End Sub

    Public Sub ExportAcisXml2(ByVal bstrFilename As String, ByVal bstrID As String, ByVal eType As KdoAcisXmlType, ByVal bstrBatchDefGUID As String, ByVal eServicePackNum As KfxServicePackNum) Implements IKdoDatabase.ExportAcisXml2
        ExportAcisXml(bstrFilename, bstrID, eType, bstrBatchDefGUID)
    End Sub

    ''' <summary>
    ''' Adds the batch of a transferred file under the ID bstrNewID: its rows get new keys and refer to
    ''' their parents' new keys; a Batch row that CreateAcisBatch made keeps its ID, name and class.
    ''' </summary>
    Public Sub ImportAcisXml(ByVal bstrFilename As String, ByVal bstrNewID As String, ByVal eType As KdoAcisXmlType, Optional ByVal bstrBatchDefGUID As String = "") Implements IKdoDatabase.ImportAcisXml
        If eType <> KdoAcisXmlType.acisXmlTypeBatch Then Throw KdoEngine.NotInStandIn("ImportAcisXml of a batch class")
        If Not System.IO.File.Exists(bstrFilename) Then Throw New System.IO.FileNotFoundException("The file " & bstrFilename & " does not exist.", bstrFilename)
        Dim nBatchID As Integer = CInt(bstrNewID)
        Dim oNewKeys As New Dictionary(Of String, Dictionary(Of Integer, Integer))(StringComparer.OrdinalIgnoreCase)
        Using oData As New DataSet()
            oData.ReadXml(bstrFilename, XmlReadMode.ReadSchema)
            ' A document's form ID becomes that of the form type of the same names in this site's batch class.
            Dim oForms As New Dictionary(Of Integer, Integer)
            Dim oClass As KdoRecordset = OpenRecordset("SELECT PublishedBatchDefID FROM Batch WHERE BatchID = " & nBatchID)
            If oData.Tables.Contains("FormTypeName") AndAlso Not oClass.EOF Then
                Dim nBatchDefID As Integer = oClass.FieldValueLong("PublishedBatchDefID")
                For Each oName As DataRow In oData.Tables("FormTypeName").Rows
                    Dim oCommand As KdoCommand = GetNewCommand("SELECT FormDefID FROM FormDef INNER JOIN DocumentDef ON FormDef.DocDefID = DocumentDef.DocDefID WHERE DocumentDef.PublishedBatchDefID = @Class AND DocumentDef.Name = @Doc AND FormDef.Name = @Form", CommandType.kCmdSQLStatement)
                    oCommand.AddParameter("Class", nBatchDefID)
                    oCommand.AddParameter("Doc", oName("DocumentClass"))
                    oCommand.AddParameter("Form", oName("FormType"))
                    Dim oForm As KdoRecordset = oCommand.OpenRecordset()
                    If Not oForm.EOF Then oForms(CInt(oName("FormDefID"))) = oForm.FieldValueLong("FormDefID")
                Next
            End If
            For Each oTable As KfxTableClass In BatchTables()
                Dim oSource As DataTable = oData.Tables(oTable.Name)
                If oSource Is Nothing Then Continue For
                Dim oKey As KfxFieldClass = AutoNumberKey(oTable)
                Dim oMap As New Dictionary(Of Integer, Integer)
                oNewKeys(oTable.Name) = oMap
                Dim oTarget As KdoRecordset = If(oTable.Name = "Batch", OpenRecordset("SELECT * FROM Batch WHERE BatchID = " & nBatchID), OpenTable(oTable.Name))
                For Each oRow As DataRow In oSource.Rows
                    Dim bCreated As Boolean = oTable.Name = "Batch" AndAlso Not oTarget.EOF
                    If bCreated Then oTarget.Edit() Else oTarget.AddNew()
                    For Each oField As KfxFieldClass In oTable.Fields
                        If Not oSource.Columns.Contains(oField.Name) Then Continue For
                        Dim oValue As Object = oRow(oField.Name)
                        If oField.Name = "BatchID" OrElse (oTable.Name = "Batch" AndAlso oField.Name = "ExternalBatchID") Then
                            oValue = nBatchID
                        ElseIf oField Is oKey Then
                            ' AddNew gave the row its new key.
                            oMap(CInt(oValue)) = CInt(oTarget.FieldValue(oField.Name))
                            Continue For
                        ElseIf bCreated AndAlso (oField.Name = "Name" OrElse oField.Name = "PublishedBatchDefID" OrElse oField.Name = "BatchDefID") Then
                            Continue For
                        ElseIf oField.Name = "FormDefID" AndAlso Not IsDBNull(oValue) AndAlso oForms.ContainsKey(CInt(oValue)) Then
                            oValue = oForms(CInt(oValue))
                        ElseIf oNewKeys.ContainsKey(oField.ParentKeyTable) AndAlso Not IsDBNull(oValue) AndAlso oNewKeys(oField.ParentKeyTable).ContainsKey(CInt(oValue)) Then
                            oValue = oNewKeys(oField.ParentKeyTable)(CInt(oValue))
                        End If
                        oTarget.FieldValue(oField.Name) = oValue
                    Next
                    oTarget.Update()
                Next
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Opens a batch database file of the stand-in (an uploaded batch); its one batch is the batch of the database.
    ''' A standard site's batch database, BatchDB\&lt;ID in 8 hex digits&gt;.mdb, is no file here: it is the batch of
    ''' that ID in the suite database.
    ''' </summary>
    Public Sub OpenMdbConnection(ByVal bstrFilename As String, Optional ByVal vbExclusive As Boolean = True, Optional ByVal vbReadOnly As Boolean = True) Implements IKdoDatabase.OpenMdbConnection
        Dim astrParts As String() = bstrFilename.Split("\"c, "/"c)
        Dim nBatchID As Integer
        If Not System.IO.File.Exists(bstrFilename) AndAlso astrParts.Length > 1 AndAlso String.Equals(astrParts(astrParts.Length - 2), "BatchDB", StringComparison.OrdinalIgnoreCase) AndAlso
            astrParts(astrParts.Length - 1).Length = 12 AndAlso Integer.TryParse(astrParts(astrParts.Length - 1).Substring(0, 8), Globalization.NumberStyles.HexNumber, Nothing, nBatchID) Then
            OpenBatch(nBatchID)
            Return
        End If
        OpenXmlFile(bstrFilename)
        Dim oBatch As KdoRecordset = OpenRecordset("SELECT BatchID FROM Batch")
        m_nBatchID = If(oBatch.EOF, 0, oBatch.FieldValueLong("BatchID"))
    End Sub

    ''' <summary>Gives the batch of a batch database another ID.</summary>
    Public Sub AcisSetNewBatchID(ByVal lBatchID As Integer) Implements IKdoDatabase.AcisSetNewBatchID
        For Each oTable As KfxTableClass In BatchTables()
            Execute("UPDATE " & oTable.Name & " SET BatchID = " & lBatchID & " WHERE BatchID = " & m_nBatchID, False)
        Next
        Execute("UPDATE Batch SET ExternalBatchID = " & lBatchID & " WHERE BatchID = " & lBatchID, False)
        m_nBatchID = lBatchID
    End Sub

    ''' <summary>Deletes the rows of a batch and its queue.</summary>
    Public Sub DeleteBatch(ByVal lExternalBatchID As Integer) Implements IKdoDatabase.DeleteBatch
        Dim oTables As List(Of KfxTableClass) = BatchTables()
        oTables.Reverse()
        For Each oTable As KfxTableClass In oTables
            Execute("DELETE FROM " & oTable.Name & " WHERE BatchID = " & lExternalBatchID, False)
        Next
        Execute("DELETE FROM BatchQueue WHERE BatchID = " & lExternalBatchID, False)
    End Sub
End Class
