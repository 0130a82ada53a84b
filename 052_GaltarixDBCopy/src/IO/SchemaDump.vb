Option Explicit On
Option Strict On
Option Compare Text

Imports System.Xml
Imports Galtarix.IKdoLib
Imports Galtarix.DBCopy.Schema


Namespace IO
''' <summary>
'''   This class is used to generate a Selected schema 
'''   in XML format.
''' </summary>
Friend Class SchemaDump

#Region "Member variables"
    ''' <summary>
    ''' The set of registered maps.
    ''' </summary>
    Private m_oTableMapCollection As TableMapCollection

    ''' <summary>
    ''' The XML dump class.
    ''' </summary>
    Private m_oXmlDump As XmlDump

    ''' <summary>
    ''' The list of column names.
    ''' </summary>
    Private m_oColumnList As List(Of String)

    ''' <summary>
    ''' The list of the tables.
    ''' </summary>
    Private m_oTableNameList As List(Of String)

    ''' <summary>
    ''' The call stack object.
    ''' </summary>
    Private m_oCallStack As CallStack
#End Region

#Region "Properties"
    ''' <summary>
    '''   The table map collection.
    ''' </summary>
    Public WriteOnly Property TableMapCollection() As TableMapCollection
        Set(ByVal value As TableMapCollection)
            m_oTableMapCollection = value
        End Set
    End Property

    ''' <summary>
    '''  The Xml dump class.
    ''' </summary>
    Public WriteOnly Property XmlDump() As XmlDump
        Set(ByVal value As XmlDump)
            m_oXmlDump = value
        End Set
    End Property

    ''' <summary>
    '''   The call stack object.
    ''' </summary>
    Public WriteOnly Property CallStack() As CallStack
        Set(ByVal value As CallStack)
            m_oCallStack = value
        End Set
    End Property
#End Region

#Region "Methods"

    ''' <summary>
    ''' Generates the initial Selected schema.
    ''' </summary>
    ''' <param name="oTable">The parent table objec.</param>
    Public Sub ExportSchema(ByRef oTable As TableMap)
        ' Each EnterTable here is matched by the ExitTable at the end of this method, so the call
        ' stack is back to its earlier depth once the export finishes.
        m_oCallStack.EnterTable("ExportSchema")

        ' Both lists are rebuilt on every export, so a second export on the same instance starts
        ' without earlier names. They keep AttributeType and ElementType names unique across the
        ' whole hierarchy.
        m_oColumnList = New List(Of String)
        m_oTableNameList = New List(Of String)

        'All Selected Schemas are wrapped by the label "Schema".
        m_oXmlDump.StartElement("Schema")
        ' A root table with ExtName "Batch" gives a schema named "BatchSchema".
        m_oXmlDump.AddAttribute("name", oTable.ExtName & "Schema")
        m_oXmlDump.AddAttribute("xmlns", "urn:schemas-microsoft-com:xml-data")
        ' ExportColumnType writes "dt:type" attributes, which need this prefix.
        m_oXmlDump.AddAttribute("xmlns:dt", "urn:schemas-microsoft-com:datatypes")

        'Follow the table hierarchy.
        ExportTableSchema(oTable)

        'Close the schema wrapper.
        m_oXmlDump.EndElement("Schema")

        m_oCallStack.ExitTable()

    End Sub

    ''' <summary>
    ''' Generates the schema for all tables and columns.  It will not add the
    '''   table definition if it already exists.
    ''' </summary>
    ''' <param name="oTable">The object to start from.</param>
    Private Sub ExportTableSchema(ByRef oTable As TableMap)
        ' Child types and this table's AttributeTypes are written before its own ElementType, so
        ' every type it refers to is already declared.
        m_oCallStack.EnterTable(oTable.ExtName)

        'Add the child definitions first.
        ExportChildDefinitions(oTable)

        'Export all columns (handled in the parent)
        ExportColumnDefinitions(oTable)

        'Now do the children column definitions.
        If Not m_oTableNameList.Contains(oTable.ExtName) Then

            ' The name is recorded before the ElementType is written. A table reached through
            ' several parents is declared once, but its children and columns are still walked on
            ' every visit.
            m_oTableNameList.Add(oTable.ExtName)

            m_oXmlDump.StartElement("ElementType")
            m_oXmlDump.AddAttribute("name", oTable.ExtName)

            'Export all columns.
            ExportColumnStructure(oTable)

            'Export all address tables.
            ExportChildStructure(oTable)

            m_oXmlDump.EndElement("ElementType")

            'Go ahead and add the type definitions again if the table is a child and hence
            'has a collection name.
            If oTable.ExtCollectionName <> "" Then
                ' Nothing compares equal to "" here, so a Nothing collection name gets no wrapper.
                ' ExportChildStructure uses the same test to decide whether a parent refers to
                ' this wrapper.
                m_oXmlDump.StartElement("ElementType")
                m_oXmlDump.AddAttribute("name", oTable.ExtCollectionName)
                m_oXmlDump.StartElement("element")
                m_oXmlDump.AddAttribute("type", oTable.ExtName)
                m_oXmlDump.EndElement("element")
                m_oXmlDump.EndElement("ElementType")
            End If

        End If

        ' Pairs with the EnterTable at the top of this method.
        m_oCallStack.ExitTable()
    End Sub

    ''' <summary>
    '''    Generates the column definitions for a given table.
    ''' </summary>
    ''' <param name="oTable">The table reference.</param>
    Private Sub ExportColumnDefinitions(ByRef oTable As TableMap)

        Dim iColumn As Integer
        Dim oColumn As ColumnMap
        Dim oColumns As ColumnMapCollection

        'Get the columns
        oColumns = oTable.Columns

        'Loop through all Selected columns.
        For iColumn = 0 To oColumns.Count - 1

            oColumn = oColumns.ItemByIndex(iColumn)
            ' Set before any checks, so the call stack names this column while it is being
            ' processed.
            m_oCallStack.Column = oColumn.ExtName

            'Proccess the mapped columns.
            If Not oColumn.IgnoreExternal() And Not m_oColumnList.Contains(oColumn.ExtName) Then
                ' Column names share one list across all tables. The first table to define an
                ' ExtName fixes its type, and later tables only refer to it.
                m_oXmlDump.StartElement("AttributeType")

                'Add the comment description.
                If Len(oColumn.Description) > 0 Then
                    ' The comment becomes a child node of AttributeType. Attributes are not child
                    ' nodes, so it does not matter that it comes before "name".
                    m_oXmlDump.AddComment(oColumn.ExtName & ": " & oColumn.Description)
                End If

                'Add the definition.
                m_oXmlDump.AddAttribute("name", oColumn.ExtName)

                'Add the type
                ExportColumnType(oColumn)
                m_oXmlDump.EndElement("AttributeType")

                'Add it to the list of columns.
                m_oColumnList.Add(oColumn.ExtName)

            End If
        Next
    End Sub

    ''' <summary>
    '''    Generates the column type for a given column.
    ''' </summary>
    ''' <param name="oColumn">The column reference.</param>
    Private Sub ExportColumnType(ByRef oColumn As ColumnMap)
        Dim sType As String
        Dim oType As KfxDataType
        Dim oTranslatedColumn As ColumnMap

        ' A translated column takes its type from the end of its translation chain, not from its
        ' own ColumnType.
        If oColumn.IsTranslated Then
            oTranslatedColumn = GetTranslatedColumn(oColumn)
            oType = oTranslatedColumn.ColumnType
        Else
            oType = oColumn.ColumnType
        End If

        ' Any value not listed below, including a new member, is written as "string".
        Select Case oType
            Case CType(1, KfxDataType), CType(2, KfxDataType),
                CType(3, KfxDataType), CType(7, KfxDataType)

                sType = "i4"

            Case CType(5, KfxDataType),
                CType(6, KfxDataType)
                sType = "i2"

            Case CType(9, KfxDataType),
                CType(10, KfxDataType)
                sType = "float"

            Case CType(4, KfxDataType)
                sType = "boolean"

            Case Else
                sType = "string"

        End Select

        ' The caller must have AttributeType as the current element when this runs.
        m_oXmlDump.AddAttribute("dt:type", sType)

    End Sub

    ''' <summary>
    '''   Adds the definitions for each column in a column 
    '''    map collection.
    ''' </summary>
    ''' <param name="oTable">The parent table object.</param>
    Private Sub ExportColumnStructure(ByRef oTable As TableMap)
        Dim oColumn As ColumnMap

        'Now add the columns
        For Each oColumn In oTable.Columns
            m_oCallStack.Column = oColumn.ExtName

            'Only add the column if there is no translation on a view column.
            If Not oColumn.IgnoreExternal Then

                'Add the definition.
                m_oXmlDump.StartElement("attribute")
                ' Every non-ignored column is referenced here, even when its AttributeType was
                ' declared while processing another table.
                m_oXmlDump.AddAttribute("type", oColumn.ExtName)
                'SAR 301 Add Default Value
                If oColumn.HasDefault Then
                    ' Without HasDefault, no "default" attribute is written at all.
                    m_oXmlDump.AddAttribute("default", oColumn.DefaultValue)
                End If
                m_oXmlDump.EndElement("attribute")
            End If
        Next
    End Sub

    ''' <summary>
    '''    Adds the definitions for each child table in a table map.
    ''' </summary>
    ''' <param name="oTable">The parent table object.</param>
    Private Sub ExportChildDefinitions(ByRef oTable As TableMap)
        Dim strMapName As String
        Dim oTempTable As TableMap

        'For Each table add the name if it is a child.
        For Each strMapName In oTable.Children
            oTempTable = m_oTableMapCollection(strMapName)

            'Now add the child types.
            ExportTableSchema(oTempTable)

        Next
    End Sub

    ''' <summary>
    '''    Adds the structure for each child table in a table map.
    ''' </summary>
    ''' <param name="oTable">The parent table object.</param>
    Private Sub ExportChildStructure(ByRef oTable As TableMap)
        Dim strMapName As String
        Dim oTempTable As TableMap
        Dim sType As String

        'For Each table add the name if it is a child.
        For Each strMapName In oTable.Children
            oTempTable = m_oTableMapCollection(strMapName)

            m_oXmlDump.StartElement("element")
            ' When a collection name exists, the parent points at the wrapper ElementType from
            ' ExportTableSchema, not at the table type.
            If oTempTable.ExtCollectionName <> "" Then
                sType = oTempTable.ExtCollectionName
            Else
                sType = oTempTable.ExtName
            End If
            m_oXmlDump.AddAttribute("type", sType)
            m_oXmlDump.EndElement("element")

        Next
    End Sub

    ''' <summary>
    '''   Gets the translated column.
    ''' </summary>
    ''' <param name="oColumn">The translated column.</param>
    ''' <returns>The natural key column.</returns>
    Private Function GetTranslatedColumn(ByRef oColumn As ColumnMap) As ColumnMap
        Dim oTable As TableMap

        ' Stays Nothing when the column is not translated.
        GetTranslatedColumn = Nothing

        'If this column references another table grab it's native value
        If oColumn.IsTranslated Then

            'Find the referring table
            oTable = m_oTableMapCollection(oColumn.TranslateTable)

            'Find the natural key or the ID (if there isn't a natural key)
            If Len(oTable.NaturalKey) > 0 Then
                ' Len of Nothing is 0, so a missing natural key falls back to NaturalKeyLink.
                GetTranslatedColumn = oTable.Columns(oTable.NaturalKey)
            Else
                GetTranslatedColumn = oTable.Columns(oTable.NaturalKeyLink)
            End If

            'Recursively dredge down to the bottom
            If GetTranslatedColumn.IsTranslated Then
                ' The chain is followed to its end. If A translates to B's key and that key
                ' translates to C, C's column is returned.
                GetTranslatedColumn = GetTranslatedColumn(GetTranslatedColumn)
            End If

        End If

    End Function
#End Region

End Class
End Namespace
