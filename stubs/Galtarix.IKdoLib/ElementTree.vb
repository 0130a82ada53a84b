' Stand-in for the native IKdoLib engine's reading of the suite's XML exports (052's element trees) as a database.
Imports System.Data
Imports System.IO
Imports System.Xml

Partial Public Class KdoDatabaseClass
    ''' <summary>
    ''' The database file of an XML file: the file itself when it is a database of the stand-in; for an element tree
    ''' that 052 exported (elements named as the tables, attributes as their fields, collections between parent
    ''' and child rows), a database beside it with those rows, child rows keyed to their parents.
    ''' </summary>
    Private Shared Function DatabaseOfXmlFile(ByVal strFile As String) As String
        Dim oDoc As New XmlDocument()
        oDoc.Load(strFile)
        If oDoc.DocumentElement.SelectSingleNode("*[local-name()='schema']") IsNot Nothing Then Return strFile
        Dim strDatabase As String = strFile & ".kdb.xml"
        Using oData As DataSet = KfxSchemaClass.Default.CreateDataSet()
            ' The file holds its own rows, none of those a new database starts with but its database variables.
            For Each oRows As DataTable In oData.Tables
                If oRows.TableName <> "DatabaseVars" Then oRows.Clear()
            Next
            AddElementRows(oData, oDoc.DocumentElement, Nothing, Nothing)
            ' The exporting site's image folder of each batch class.
            For Each oBatchDef As DataRow In oData.Tables("BatchDef").Rows
                oData.Tables("ImageDirCopy").Rows.Add(oBatchDef("BatchDefID"), oBatchDef("ImageDir"))
            Next
            ' A transferred batch class is published: its setup rows carry its ID as their published batch class.
            If oData.Tables("BatchDef").Rows.Count = 1 Then
                For Each oRows As DataTable In oData.Tables
                    If Not oRows.Columns.Contains("PublishedBatchDefID") Then Continue For
                    For Each oRow As DataRow In oRows.Rows
                        If oRow.IsNull("PublishedBatchDefID") OrElse CInt(oRow("PublishedBatchDefID")) = 0 Then oRow("PublishedBatchDefID") = oData.Tables("BatchDef").Rows(0)("BatchDefID")
                    Next
                Next
            End If
            oData.WriteXml(strDatabase, XmlWriteMode.WriteSchema)
        End Using
        Return strDatabase
    End Function

    Private Shared Sub AddElementRows(ByVal oData As DataSet, ByVal oElement As XmlElement, ByVal oParentTable As KfxTableClass, ByVal oParentRow As DataRow)
        ' Of the tables of an element's name, the one that is a child of the parent table (at the top, of the root that the document names) is meant.
        Dim oScope As KfxTableClass = If(oParentTable, DirectCast(KfxSchemaClass.Default.Table(oElement.OwnerDocument.DocumentElement.LocalName), KfxTableClass))
        For Each oChild As XmlElement In oElement.ChildNodes.OfType(Of XmlElement)()
            Dim oTable As KfxTableClass = Nothing
            For nTable As Integer = 0 To KfxSchemaClass.Default.TableCount - 1
                Dim oCandidate As KfxTableClass = DirectCast(KfxSchemaClass.Default.Table(nTable), KfxTableClass)
                If String.Compare(oCandidate.ExternalName, oChild.LocalName, True) = 0 AndAlso Not oCandidate.Flag(KfxTableFlag.KFX_TABLE_ROOT) AndAlso
                    (oTable Is Nothing OrElse oScope Is Nothing OrElse Not Enumerable.Range(0, oScope.ChildCount).Any(Function(i) oScope.Child(i) = oTable.Name)) Then oTable = oCandidate
            Next
            If oTable Is Nothing Then
                ' A collection: its elements are rows of the same parent.
                AddElementRows(oData, oChild, oParentTable, oParentRow)
                Continue For
            End If
            Dim oRows As DataTable = oData.Tables(oTable.Name)
            Dim oRow As DataRow = oRows.NewRow()
            For Each oField As KfxFieldClass In oTable.Fields
                Dim oAttribute As XmlAttribute = If(oChild.Attributes(oField.ExternalName), oChild.Attributes(oField.Name))
                If oAttribute IsNot Nothing Then
                    oRow(oField.Name) = If(oField.ClrType Is GetType(Boolean), CObj(oAttribute.Value = "1" OrElse String.Compare(oAttribute.Value, "true", True) = 0), Convert.ChangeType(oAttribute.Value, oField.ClrType, Globalization.CultureInfo.InvariantCulture))
                ElseIf oParentTable IsNot Nothing AndAlso oField.ParentKeyTable = oParentTable.Name Then
                    oRow(oField.Name) = oParentRow(oParentTable.KeyFields(0).Name)
                End If
            Next
            oRows.Rows.Add(oRow)
            AddElementRows(oData, oChild, oTable, oRow)
        Next
    End Sub

    ''' <summary>Opens a database file of the XML engine that exists already, or 052's XML export of a root.</summary>
    Public Sub OpenXmlFile(ByVal bstrFilename As String) Implements IKdoDatabase.OpenXmlFile
        If Not File.Exists(bstrFilename) Then Throw New FileNotFoundException("The file " & bstrFilename & " does not exist.", bstrFilename)
        OpenFile(DatabaseOfXmlFile(bstrFilename), False)
        m_strName = bstrFilename
    End Sub

    ''' <summary>The setup of a batch class is imported into the system database.</summary>
    Public Sub OpenAdminDatabaseForOldACISInsert() Implements IKdoDatabase.OpenAdminDatabaseForOldACISInsert
        Open()
    End Sub
End Class
