' Stand-in for the native IKdoLib schema objects: the tables, fields, keys and named procedures read from the schema data file (KfxSchema.xml).
Imports System.Collections.Generic
Imports System.Data
Imports System.IO
Imports System.Xml

''' <summary>The schema of a suite database, read from the schema data file beside the data layer.</summary>
Public Class KfxSchemaClass
    Implements KfxSchema

    Private Shared sm_oDefault As KfxSchemaClass
    Private Shared ReadOnly sm_oLock As New Object()

    Private ReadOnly m_oTables As New List(Of KfxTableClass)
    Private ReadOnly m_oProcedures As New List(Of KfxProcedureClass)
    Private m_strName As String
    Private m_strVersion As String

    ''' <summary>The schema data file that ships with the data layer (KfxSchema.xml in its folder, also when assemblies are shadow-copied).</summary>
    Public Shared ReadOnly Property SchemaFile As String
        Get
            Return Path.Combine(Path.GetDirectoryName(New Uri(GetType(Galtarix.ObroVia.KfxConfig).Assembly.CodeBase).LocalPath), "KfxSchema.xml")
        End Get
    End Property

    Public Shared ReadOnly Property [Default] As KfxSchemaClass
        Get
            SyncLock sm_oLock
                If sm_oDefault Is Nothing Then sm_oDefault = New KfxSchemaClass(SchemaFile)
                Return sm_oDefault
            End SyncLock
        End Get
    End Property

    Public Sub New(ByVal strFile As String)
        Me.New(strFile, Nothing, False)
    End Sub

    ''' <summary>
    ''' The schema as it was at a version (Nothing: the current one), without the tables and fields whose
    ''' Since attribute ("35.1": version 35, service pack 1) names a later one; with bStatsOnly, its statistics tables (Stats*) alone.
    ''' </summary>
    Public Sub New(ByVal strFile As String, ByVal oVersion As KfxSchemaVersion, ByVal bStatsOnly As Boolean)
        Dim oDoc As New XmlDocument()
        oDoc.Load(strFile)
        m_strName = oDoc.DocumentElement.GetAttribute("Name")
        m_strVersion = oDoc.DocumentElement.GetAttribute("Version")
        For Each oTable As XmlElement In oDoc.DocumentElement.SelectNodes("Table")
            If Not ExistsAt(oTable, oVersion) OrElse (bStatsOnly AndAlso Not oTable.GetAttribute("Name").StartsWith("Stats")) Then Continue For
            Dim oLater As New List(Of XmlElement)
            For Each oField As XmlElement In oTable.SelectNodes("Field")
                If Not ExistsAt(oField, oVersion) Then oLater.Add(oField)
            Next
            oLater.ForEach(Sub(f) oTable.RemoveChild(f))
            m_oTables.Add(New KfxTableClass(oTable))
        Next
        For Each oProcedure As XmlElement In oDoc.DocumentElement.SelectNodes("Procedure")
            m_oProcedures.Add(New KfxProcedureClass(oProcedure))
        Next
    End Sub

    ''' <summary>An empty database of this schema: its tables, keys and first rows.</summary>
    Public Function CreateDataSet() As DataSet
        Dim oDataSet As New DataSet(m_strName)
        For Each oTable As KfxTableClass In m_oTables
            oDataSet.Tables.Add(oTable.CreateDataTable())
        Next
        oDataSet.AcceptChanges()
        Return oDataSet
    End Function

    Public ReadOnly Property Table(ByVal varIndex As Object) As KfxTable Implements IKfxSchema.Table
        Get
            If TypeOf varIndex Is String Then
                Return m_oTables.Find(Function(t) String.Compare(t.Name, CStr(varIndex), True) = 0)
            End If
            Return m_oTables(CInt(varIndex))
        End Get
    End Property

    Public ReadOnly Property TableCount As Integer Implements IKfxSchema.TableCount
        Get
            Return m_oTables.Count
        End Get
    End Property

    Public ReadOnly Property Procedure(ByVal varIndex As Object) As KfxProcedure Implements IKfxSchema.Procedure
        Get
            If TypeOf varIndex Is String Then
                Return m_oProcedures.Find(Function(p) String.Compare(p.Name, CStr(varIndex), True) = 0)
            End If
            Return m_oProcedures(CInt(varIndex))
        End Get
    End Property

    Public ReadOnly Property ProcedureCount As Integer Implements IKfxSchema.ProcedureCount
        Get
            Return m_oProcedures.Count
        End Get
    End Property

    Public ReadOnly Property Version As String Implements IKfxSchema.Version
        Get
            Return m_strVersion
        End Get
    End Property

    Public ReadOnly Property Name As String Implements IKfxSchemaObject.Name
        Get
            Return m_strName
        End Get
    End Property

    ''' <summary>The table of that name; the schema data file keeps one tree of tables for every root type.</summary>
    Public Function TableWithRootType(ByVal bstrTable As String, ByVal eRootType As KfxTableRootType) As KfxTable Implements IKfxSchema.TableWithRootType
        Return Table(bstrTable)
    End Function

    ''' <summary>The schema data file defines no functions and no views.</summary>
    Public ReadOnly Property [Function](ByVal varIndex As Object) As KfxFunction Implements IKfxSchema.Function
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property FunctionCount As Integer Implements IKfxSchema.FunctionCount
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property View(ByVal varIndex As Object) As KfxView Implements IKfxSchema.View
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ViewCount As Integer Implements IKfxSchema.ViewCount
        Get
            Return 0
        End Get
    End Property
End Class

Friend Module SchemaFile
    ''' <summary>True when the element of the schema data file exists at the version (Nothing: the current one).</summary>
    Friend Function ExistsAt(ByVal oElement As XmlElement, ByVal oVersion As KfxSchemaVersion) As Boolean
        If oVersion Is Nothing OrElse Not oElement.HasAttribute("Since") Then Return True
        Dim strSince() As String = oElement.GetAttribute("Since").Split("."c)
        Dim oSince As New KfxSchemaVersionClass()
        oSince.DatabaseVersion = CType(CInt(strSince(0)), KfxDatabaseVersion)
        oSince.ServicePackNumber = CType(CInt(strSince(1)), KfxServicePackNum)
        Return oSince.Compare(oVersion) <= 0
    End Function

    ''' <summary>An attribute of the schema data file, or the default when it is not given.</summary>
    Friend Function Attr(ByVal oElement As XmlElement, ByVal strName As String, ByVal strDefault As String) As String
        Return If(oElement.HasAttribute(strName), oElement.GetAttribute(strName), strDefault)
    End Function

    ''' <summary>True when the Flags attribute names the flag.</summary>
    Friend Function HasFlag(ByVal oElement As XmlElement, ByVal strFlag As String) As Boolean
        Return Array.IndexOf(oElement.GetAttribute("Flags").Split(" "c), strFlag) >= 0
    End Function
End Module

''' <summary>A table of the schema.</summary>
Public Class KfxTableClass
    Implements KfxTable

    Private ReadOnly m_oElement As XmlElement
    Private ReadOnly m_strName As String
    Private ReadOnly m_oFields As New List(Of KfxFieldClass)
    Private ReadOnly m_oRows As New List(Of XmlElement)
    Private ReadOnly m_oChildren As New List(Of String)
    Private ReadOnly m_oPrimaryKey As KfxConstraintClass

    Friend Sub New(ByVal oElement As XmlElement)
        m_oElement = oElement
        m_strName = oElement.GetAttribute("Name")
        For Each oChild As XmlElement In oElement.SelectNodes("Child")
            m_oChildren.Add(oChild.GetAttribute("Name"))
        Next
        For Each oField As XmlElement In oElement.SelectNodes("Field")
            m_oFields.Add(New KfxFieldClass(Me, oField, m_oFields.Count))
        Next
        For Each oRow As XmlElement In oElement.SelectNodes("Row")
            m_oRows.Add(oRow)
        Next
        m_oPrimaryKey = New KfxConstraintClass("PK_" & m_strName, Me, m_oFields.FindAll(Function(f) f.IsKey))
    End Sub

    Friend ReadOnly Property Fields As List(Of KfxFieldClass)
        Get
            Return m_oFields
        End Get
    End Property

    Friend ReadOnly Property KeyFields As List(Of KfxFieldClass)
        Get
            Return m_oFields.FindAll(Function(f) f.IsKey)
        End Get
    End Property

    Friend Function CreateDataTable() As DataTable
        Dim oTable As New DataTable(m_strName)
        For Each oField As KfxFieldClass In m_oFields
            Dim oColumn As DataColumn = oTable.Columns.Add(oField.Name, oField.ClrType)
            ' Auto numbers and defaults fill the columns that an INSERT leaves out.
            oColumn.AutoIncrement = oField.IsAutoNumber
            oColumn.AutoIncrementSeed = 1
            If oField.DefaultValue IsNot DBNull.Value Then oColumn.DefaultValue = oField.DefaultValue
        Next
        Dim oKey As List(Of KfxFieldClass) = KeyFields
        If oKey.Count > 0 Then
            oTable.PrimaryKey = oKey.ConvertAll(Function(f) oTable.Columns(f.Name)).ToArray()
        End If
        For Each oRow As XmlElement In m_oRows
            Dim oDataRow As DataRow = oTable.NewRow()
            For Each oField As KfxFieldClass In m_oFields
                oDataRow(oField.Name) = If(oRow.HasAttribute(oField.Name), CObj(oRow.GetAttribute(oField.Name)), oField.DefaultValue)
            Next
            oTable.Rows.Add(oDataRow)
        Next
        Return oTable
    End Function

    Public ReadOnly Property Name As String Implements IKfxSchemaObject.Name
        Get
            Return m_strName
        End Get
    End Property

    Public ReadOnly Property Field(ByVal varIndex As Object) As KfxField Implements IKfxTable.Field
        Get
            If TypeOf varIndex Is String Then
                Return m_oFields.Find(Function(f) String.Compare(f.Name, CStr(varIndex), True) = 0)
            End If
            Return m_oFields(CInt(varIndex))
        End Get
    End Property

    Public ReadOnly Property FieldCount As Integer Implements IKfxTable.FieldCount
        Get
            Return m_oFields.Count
        End Get
    End Property

    Public ReadOnly Property Constraint(ByVal varIndex As Object) As KfxConstraint Implements IKfxTable.Constraint
        Get
            ' The primary key is the one constraint: asked for by its name or by index 0.
            Dim bFound As Boolean = If(TypeOf varIndex Is String, String.Compare(CStr(varIndex), m_oPrimaryKey.Name, True) = 0, CInt(varIndex) = 0)
            If Not bFound OrElse ConstraintCount = 0 Then Throw New ArgumentOutOfRangeException("varIndex")
            Return m_oPrimaryKey
        End Get
    End Property

    Public ReadOnly Property ConstraintCount As Integer Implements IKfxTable.ConstraintCount
        Get
            Return If(m_oPrimaryKey.FieldCount > 0, 1, 0)
        End Get
    End Property

    Public ReadOnly Property PrimaryKeyConstraint As KfxConstraint Implements IKfxTable.PrimaryKeyConstraint
        Get
            Return If(m_oPrimaryKey.FieldCount > 0, m_oPrimaryKey, Nothing)
        End Get
    End Property

    Public ReadOnly Property Flag(ByVal eFlag As KfxTableFlag) As Boolean Implements IKfxTable.Flag
        Get
            Return HasFlag(m_oElement, eFlag.ToString())
        End Get
    End Property

    Public ReadOnly Property Description As String Implements IKfxTable.Description
        Get
            Return Attr(m_oElement, "Description", m_strName)
        End Get
    End Property

    Public ReadOnly Property ExternalName As String Implements IKfxTable.ExternalName
        Get
            Return Attr(m_oElement, "ExternalName", m_strName)
        End Get
    End Property

    Public ReadOnly Property ExtCollectionName As String Implements IKfxTable.ExtCollectionName
        Get
            Return Attr(m_oElement, "ExtCollectionName", "")
        End Get
    End Property

    Public ReadOnly Property OldName As String Implements IKfxTable.OldName
        Get
            Return Attr(m_oElement, "OldName", m_strName)
        End Get
    End Property

    Public ReadOnly Property OldExtName As String Implements IKfxTable.OldExtName
        Get
            Return Attr(m_oElement, "OldExtName", ExternalName)
        End Get
    End Property

    Public ReadOnly Property OldExtCollectionName As String Implements IKfxTable.OldExtCollectionName
        Get
            Return Attr(m_oElement, "OldExtCollectionName", ExtCollectionName)
        End Get
    End Property

    Public ReadOnly Property DbVersionTable As String Implements IKfxTable.DbVersionTable
        Get
            Return Attr(m_oElement, "DbVersionTable", "")
        End Get
    End Property

    Public ReadOnly Property DbVersionColumn As String Implements IKfxTable.DbVersionColumn
        Get
            Return Attr(m_oElement, "DbVersionColumn", "")
        End Get
    End Property

    Public ReadOnly Property Child(ByVal lIndex As Integer) As String Implements IKfxTable.Child
        Get
            Return m_oChildren(lIndex)
        End Get
    End Property

    Public ReadOnly Property ChildCount As Integer Implements IKfxTable.ChildCount
        Get
            Return m_oChildren.Count
        End Get
    End Property

    Public ReadOnly Property IsBuffered As Boolean Implements IKfxTable.IsBuffered
        Get
            Return Attr(m_oElement, "Buffered", "false") = "true"
        End Get
    End Property

    Public ReadOnly Property CurrentRootType As KfxTableRootType Implements IKfxTable.CurrentRootType
        Get
            Return CType([Enum].Parse(GetType(KfxTableRootType), Attr(m_oElement, "RootType", "KfxRootNone")), KfxTableRootType)
        End Get
    End Property

    Public ReadOnly Property StatusDisplayColumnName As String Implements IKfxTable.StatusDisplayColumnName
        Get
            Return Attr(m_oElement, "StatusDisplayColumnName", "")
        End Get
    End Property

    ''' <summary>The schema version in which the table first exists (0: in every version).</summary>
    Public ReadOnly Property DatabaseVersion As Integer Implements IKfxTable.DatabaseVersion
        Get
            Return CInt(Attr(m_oElement, "DatabaseVersion", "0"))
        End Get
    End Property

    ''' <summary>The schema version that last changed the table's layout: the schema data file keeps none.</summary>
    Public ReadOnly Property SchemaVersion As KfxSchemaVersion Implements IKfxTable.SchemaVersion
        Get
            Return Nothing
        End Get
    End Property
End Class

''' <summary>A column of a schema table.</summary>
Public Class KfxFieldClass
    Implements KfxField

    Private ReadOnly m_oElement As XmlElement
    Private ReadOnly m_oTable As KfxTableClass
    Private ReadOnly m_strName As String
    Private ReadOnly m_eType As KfxDataType
    Private ReadOnly m_bKey As Boolean
    Private ReadOnly m_bAutoNumber As Boolean
    Private ReadOnly m_oDefault As Object
    Private ReadOnly m_nOrder As Integer

    Friend Sub New(ByVal oTable As KfxTableClass, ByVal oElement As XmlElement, ByVal nOrder As Integer)
        m_oElement = oElement
        m_oTable = oTable
        m_strName = oElement.GetAttribute("Name")
        m_eType = CType([Enum].Parse(GetType(KfxDataType), oElement.GetAttribute("Type")), KfxDataType)
        m_bKey = oElement.GetAttribute("Key") = "true"
        m_bAutoNumber = oElement.GetAttribute("AutoNumber") = "true"
        m_oDefault = If(oElement.HasAttribute("Default"), CObj(oElement.GetAttribute("Default")), DBNull.Value)
        m_nOrder = nOrder
    End Sub

    Friend ReadOnly Property IsKey As Boolean
        Get
            Return m_bKey
        End Get
    End Property

    Friend ReadOnly Property IsAutoNumber As Boolean
        Get
            Return m_bAutoNumber
        End Get
    End Property

    ''' <summary>The .NET type the column has in the DataSet of the database.</summary>
    Friend ReadOnly Property ClrType As Type
        Get
            Select Case m_eType
                Case KfxDataType.kdtBool : Return GetType(Boolean)
                Case KfxDataType.kdtByte : Return GetType(Byte)
                Case KfxDataType.kdtShort : Return GetType(Short)
                Case KfxDataType.kdtLong : Return GetType(Integer)
                Case KfxDataType.kdtFloat : Return GetType(Single)
                Case KfxDataType.kdtDouble : Return GetType(Double)
                Case KfxDataType.kdtDateTime : Return GetType(DateTime)
                Case Else : Return GetType(String)
            End Select
        End Get
    End Property

    Public ReadOnly Property Name As String Implements IKfxSchemaObject.Name
        Get
            Return m_strName
        End Get
    End Property

    Public ReadOnly Property DataType As KfxDataType Implements IKfxField.DataType
        Get
            Return m_eType
        End Get
    End Property

    Public ReadOnly Property DataDefinition As KfxDataDefinition Implements IKfxField.DataDefinition
        Get
            Return New KfxDataDefinitionClass(CInt(Attr(m_oElement, "Length", "0")), Attr(m_oElement, "IDField", ""))
        End Get
    End Property

    Public ReadOnly Property DefaultValue As Object Implements IKfxField.DefaultValue
        Get
            Return m_oDefault
        End Get
    End Property

    Public ReadOnly Property Flag(ByVal eFlag As KfxFieldFlag) As Boolean Implements IKfxField.Flag
        Get
            ' The key fields of a link table (several key fields) are no primary key column.
            If eFlag = KfxFieldFlag.KFX_FIELD_PRIMARY_KEY Then Return m_bKey AndAlso m_oTable.KeyFields.Count = 1
            If eFlag = KfxFieldFlag.KFX_FIELD_AUTONUMBER Then Return m_bAutoNumber
            Return HasFlag(m_oElement, eFlag.ToString())
        End Get
    End Property

    ''' <summary>The field's OrderNumber in the schema data file; -1 when it has none.</summary>
    Public ReadOnly Property OrderNumber As Integer Implements IKfxField.OrderNumber
        Get
            Return CInt(Attr(m_oElement, "OrderNumber", "-1"))
        End Get
    End Property

    Public ReadOnly Property Table As KfxTable Implements IKfxField.Table
        Get
            Return m_oTable
        End Get
    End Property

    Public ReadOnly Property Description As String Implements IKfxField.Description
        Get
            Return Attr(m_oElement, "Description", m_strName)
        End Get
    End Property

    Public ReadOnly Property ExternalName As String Implements IKfxField.ExternalName
        Get
            Return Attr(m_oElement, "ExternalName", m_strName)
        End Get
    End Property

    Public ReadOnly Property OldName As String Implements IKfxField.OldName
        Get
            Return Attr(m_oElement, "OldName", m_strName)
        End Get
    End Property

    Public ReadOnly Property OldExtName As String Implements IKfxField.OldExtName
        Get
            Return Attr(m_oElement, "OldExtName", ExternalName)
        End Get
    End Property

    Public ReadOnly Property TranslateTable As String Implements IKfxField.TranslateTable
        Get
            Return Attr(m_oElement, "TranslateTable", "")
        End Get
    End Property

    Public ReadOnly Property ParentKeyTable As String Implements IKfxField.ParentKeyTable
        Get
            Return Attr(m_oElement, "ParentKeyTable", "")
        End Get
    End Property

    Public ReadOnly Property XmlDefault As String Implements IKfxField.XmlDefault
        Get
            Return Attr(m_oElement, "XmlDefault", "")
        End Get
    End Property

    Public ReadOnly Property IsFake As Boolean Implements IKfxField.IsFake
        Get
            Return Attr(m_oElement, "Fake", "false") = "true"
        End Get
    End Property

    ''' <summary>How an empty value of the field is stored: as null unless the field says ZeroLength.</summary>
    Public Function GetNullType() As KfxNullType Implements IKfxField.GetNullType
        Return If(Attr(m_oElement, "NullType", "") = "ZeroLength", KfxNullType.KFX_NULLTYPE_ZEROLENGTH, KfxNullType.KFX_NULLTYPE_NULL)
    End Function
End Class

''' <summary>The length of a column and the column that keys a memo.</summary>
Public Class KfxDataDefinitionClass
    Implements KfxDataDefinition

    Private ReadOnly m_nLength As Integer
    Private ReadOnly m_strIDField As String

    Public Sub New(ByVal nLength As Integer, ByVal strIDField As String)
        m_nLength = nLength
        m_strIDField = strIDField
    End Sub

    Public ReadOnly Property Length As Integer Implements KfxDataDefinition.Length
        Get
            Return m_nLength
        End Get
    End Property

    Public ReadOnly Property IDField As String Implements KfxDataDefinition.IDField
        Get
            Return m_strIDField
        End Get
    End Property
End Class

''' <summary>The primary key of a schema table.</summary>
Public Class KfxConstraintClass
    Implements KfxConstraint

    Private ReadOnly m_strName As String
    Private ReadOnly m_oTable As KfxTableClass
    Private ReadOnly m_oFields As List(Of KfxFieldClass)

    Friend Sub New(ByVal strName As String, ByVal oTable As KfxTableClass, ByVal oFields As List(Of KfxFieldClass))
        m_strName = strName
        m_oTable = oTable
        m_oFields = oFields
    End Sub

    Public ReadOnly Property Name As String Implements IKfxSchemaObject.Name
        Get
            Return m_strName
        End Get
    End Property

    Public ReadOnly Property Type As KfxConstraintType Implements IKfxConstraint.Type
        Get
            Return KfxConstraintType.kfxPrimary
        End Get
    End Property

    Public ReadOnly Property Table As KfxTable Implements IKfxConstraint.Table
        Get
            Return m_oTable
        End Get
    End Property

    Public ReadOnly Property Field(ByVal lIndex As Integer) As String Implements IKfxConstraint.Field
        Get
            Return m_oFields(lIndex).Name
        End Get
    End Property

    Public ReadOnly Property FieldCount As Integer Implements IKfxConstraint.FieldCount
        Get
            Return m_oFields.Count
        End Get
    End Property

    Public ReadOnly Property RefTable As String Implements IKfxConstraint.RefTable
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property RefField(ByVal lIndex As Integer) As String Implements IKfxConstraint.RefField
        Get
            Throw New ArgumentOutOfRangeException("lIndex")
        End Get
    End Property

    Public ReadOnly Property RefFieldCount As Integer Implements IKfxConstraint.RefFieldCount
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property IncludedField(ByVal lIndex As Integer) As String Implements IKfxConstraint.IncludedField
        Get
            Throw New ArgumentOutOfRangeException("lIndex")
        End Get
    End Property

    Public ReadOnly Property IncludedFieldCount As Integer Implements IKfxConstraint.IncludedFieldCount
        Get
            Return 0
        End Get
    End Property

    Public Function FormatExists(ByVal pDbms As KfxDbms) As String Implements IKfxConstraint.FormatExists
        Throw KdoEngine.NotInStandIn("FormatExists")
    End Function
End Class

''' <summary>A named procedure: statements run in order, with @Name standing for a parameter value.</summary>
Public Class KfxProcedureClass
    Implements KfxProcedure

    Private ReadOnly m_strName As String
    Private ReadOnly m_oStatements As New List(Of String)
    Private ReadOnly m_oBatchStatements As New List(Of String)

    Friend Sub New(ByVal oElement As XmlElement)
        m_strName = oElement.GetAttribute("Name")
        For Each oStatement As XmlElement In oElement.SelectNodes("Statement")
            m_oStatements.Add(oStatement.InnerText.Trim())
        Next
        For Each oStatement As XmlElement In oElement.SelectNodes("BatchStatement")
            m_oBatchStatements.Add(oStatement.InnerText.Trim())
        Next
    End Sub

    Friend ReadOnly Property Statements As List(Of String)
        Get
            Return m_oStatements
        End Get
    End Property

    ''' <summary>The statements in a batch database, where they differ from those of the suite database.</summary>
    Friend ReadOnly Property BatchStatements As List(Of String)
        Get
            Return m_oBatchStatements
        End Get
    End Property

    Public ReadOnly Property Name As String Implements IKfxSchemaObject.Name
        Get
            Return m_strName
        End Get
    End Property

    Public ReadOnly Property Text As String Implements KfxProcedure.Text
        Get
            Return String.Join(";" & Environment.NewLine, m_oStatements.ToArray())
        End Get
    End Property

    Public ReadOnly Property ReturnsRows As Boolean Implements KfxProcedure.ReturnsRows
        Get
            Return m_oStatements.Exists(Function(s) s.StartsWith("SELECT", StringComparison.OrdinalIgnoreCase))
        End Get
    End Property
End Class

''' <summary>The version of a schema.</summary>
Public Class KfxSchemaVersionClass
    Implements KfxSchemaVersion

    Private m_eDatabaseVersion As KfxDatabaseVersion
    Private m_eServicePack As KfxServicePackNum

    Public Property DatabaseVersion As KfxDatabaseVersion Implements KfxSchemaVersion.DatabaseVersion
        Get
            Return m_eDatabaseVersion
        End Get
        Set(ByVal value As KfxDatabaseVersion)
            m_eDatabaseVersion = value
        End Set
    End Property

    Public Property ServicePackNumber As KfxServicePackNum Implements KfxSchemaVersion.ServicePackNumber
        Get
            Return m_eServicePack
        End Get
        Set(ByVal value As KfxServicePackNum)
            m_eServicePack = value
        End Set
    End Property

    ''' <summary>Less than, equal to or greater than zero as this version is older, the same or newer.</summary>
    Public Function Compare(ByVal pOther As KfxSchemaVersion) As Integer Implements KfxSchemaVersion.Compare
        Dim nResult As Integer = CInt(m_eDatabaseVersion).CompareTo(CInt(pOther.DatabaseVersion))
        If nResult = 0 Then nResult = CInt(m_eServicePack).CompareTo(CInt(pOther.ServicePackNumber))
        Return nResult
    End Function
End Class

''' <summary>The DBMS of a stand-in database: the data layer's XML engine, and the data definition statements it runs.</summary>
Public Class KfxDbmsClass
    Implements KfxDbms

    Public ReadOnly Property DataArchitecture As KfxDbmsType Implements IKfxDbms.DataArchitecture
        Get
            Return KfxDbmsType.kfxDbmsXml
        End Get
    End Property

    Public Function GetDataArchitecture() As KfxDbmsType Implements IKfxDbms.GetDataArchitecture
        Return DataArchitecture
    End Function

    Public ReadOnly Property CreateViewsBeforeFunctions As Boolean Implements IKfxDbms.CreateViewsBeforeFunctions
        Get
            Return False
        End Get
    End Property

    ''' <summary>The schema of a version: the schema data file without what later versions added.</summary>
    Public Function GetSchemaWithDatabaseVersion(ByVal eVersion As KfxDatabaseVersion, ByVal eServicePack As KfxServicePackNum) As KfxSchema Implements IKfxDbms.GetSchemaWithDatabaseVersion
        Return New KfxSchemaClass(KfxSchemaClass.SchemaFile, VersionOf(eVersion, eServicePack), False)
    End Function

    ''' <summary>The statistics tables of a version; the standard database holds them beside the others.</summary>
    Public Function GetStatsSchemaWithDatabaseVersion(ByVal eVersion As KfxDatabaseVersion, ByVal eServicePack As KfxServicePackNum) As KfxSchema Implements IKfxDbms.GetStatsSchemaWithDatabaseVersion
        Return New KfxSchemaClass(KfxSchemaClass.SchemaFile, VersionOf(eVersion, eServicePack), True)
    End Function

    Private Shared Function VersionOf(ByVal eVersion As KfxDatabaseVersion, ByVal eServicePack As KfxServicePackNum) As KfxSchemaVersion
        Dim oVersion As New KfxSchemaVersionClass()
        oVersion.DatabaseVersion = eVersion
        oVersion.ServicePackNumber = eServicePack
        Return oVersion
    End Function

    ''' <summary>The column type of a field in the XML engine's data definition statements.</summary>
    Private Shared Function ColumnType(ByVal pField As KfxField) As String
        Dim nLength As Integer = pField.DataDefinition.Length
        Select Case pField.DataType
            Case KfxDataType.kdtBool : Return "BIT"
            Case KfxDataType.kdtByte : Return "TINYINT"
            Case KfxDataType.kdtShort : Return "SMALLINT"
            Case KfxDataType.kdtLong : Return "INTEGER"
            Case KfxDataType.kdtFloat : Return "REAL"
            Case KfxDataType.kdtDouble : Return "FLOAT"
            Case KfxDataType.kdtDateTime : Return "DATETIME"
            Case KfxDataType.kdtLongWChar : Return "NTEXT"
            Case KfxDataType.KfxFIELD_CHAR38 : Return "NCHAR(38)"
            Case KfxDataType.kdtBlob : Return "IMAGE"
            Case Else : Return "NVARCHAR(" & If(nLength > 0, nLength, 255) & ")"
        End Select
    End Function

    ''' <summary>"name type [DEFAULT literal] [IDENTITY]" of a field.</summary>
    Private Shared Function ColumnDefinition(ByVal pField As KfxField) As String
        Dim strDefinition As String = pField.Name & " " & ColumnType(pField)
        Dim oDefault As Object = pField.DefaultValue
        If oDefault IsNot Nothing AndAlso oDefault IsNot DBNull.Value Then
            Dim strDefault As String = CStr(oDefault)
            Select Case pField.DataType
                Case KfxDataType.kdtBool
                    strDefault = If(String.Compare(strDefault, "true", True) = 0 OrElse strDefault = "1", "1", "0")
                Case KfxDataType.kdtByte, KfxDataType.kdtShort, KfxDataType.kdtLong, KfxDataType.kdtFloat, KfxDataType.kdtDouble
                Case Else
                    strDefault = "'" & strDefault.Replace("'", "''") & "'"
            End Select
            strDefinition &= " DEFAULT " & strDefault
        End If
        If pField.Flag(KfxFieldFlag.KFX_FIELD_AUTONUMBER) Then strDefinition &= " IDENTITY"
        Return strDefinition
    End Function

    Private Shared Function KeyList(ByVal pConstraint As KfxConstraint) As String
        Dim oFields As New List(Of String)
        For i As Integer = 0 To pConstraint.FieldCount - 1
            oFields.Add(pConstraint.Field(i))
        Next
        Return String.Join(", ", oFields.ToArray())
    End Function

    ' The data definition statements that the XML engine of the data layer (Galtarix.ObroVia.Dbms.Xml) runs.
    Public Function FormatCreateTable(ByVal pTable As KfxTable) As String Implements IKfxDbms.FormatCreateTable
        Dim oParts As New List(Of String)
        For i As Integer = 0 To pTable.FieldCount - 1
            oParts.Add(ColumnDefinition(pTable.Field(i)))
        Next
        If pTable.PrimaryKeyConstraint IsNot Nothing Then oParts.Add("PRIMARY KEY (" & KeyList(pTable.PrimaryKeyConstraint) & ")")
        Return "CREATE TABLE " & pTable.Name & " (" & String.Join(", ", oParts.ToArray()) & ")"
    End Function

    Public Function FormatAddColumn(ByVal pTable As KfxTable, ByVal pField As KfxField) As String Implements IKfxDbms.FormatAddColumn
        Return "ALTER TABLE " & pTable.Name & " ADD " & ColumnDefinition(pField)
    End Function

    Public Function FormatDropColumn(ByVal pTable As KfxTable, ByVal pField As KfxField) As String Implements IKfxDbms.FormatDropColumn
        Return "ALTER TABLE " & pTable.Name & " DROP COLUMN " & pField.Name
    End Function

    Public Function FormatAlterColumn(ByVal pTable As KfxTable, ByVal pField As KfxField) As String Implements IKfxDbms.FormatAlterColumn
        Return "ALTER TABLE " & pTable.Name & " ALTER COLUMN " & ColumnDefinition(pField)
    End Function

    Public Function FormatAddConstraint(ByVal pTable As KfxTable, ByVal pConstraint As KfxConstraint) As String Implements IKfxDbms.FormatAddConstraint
        Return "ALTER TABLE " & pTable.Name & " ADD CONSTRAINT " & pConstraint.Name & " PRIMARY KEY (" & KeyList(pConstraint) & ")"
    End Function

    Public Function FormatDropConstraint(ByVal pTable As KfxTable, ByVal pConstraint As KfxConstraint) As String Implements IKfxDbms.FormatDropConstraint
        Return FormatDropPrimaryKey(pTable, pConstraint.Name)
    End Function

    ' The primary key is the one constraint of a table here; no constraint hangs on a single field.
    Public Function FormatAddConstraintsOnField(ByVal pTable As KfxTable, ByVal pField As KfxField) As String Implements IKfxDbms.FormatAddConstraintsOnField
        Return ""
    End Function

    Public Function FormatDropConstraintsOnField(ByVal pTable As KfxTable, ByVal pField As KfxField) As String Implements IKfxDbms.FormatDropConstraintsOnField
        Return ""
    End Function

    Public Function FormatDropPrimaryKey(ByVal pTable As KfxTable, ByVal bstrName As String) As String Implements IKfxDbms.FormatDropPrimaryKey
        Return "ALTER TABLE " & pTable.Name & " DROP CONSTRAINT " & bstrName
    End Function

    ' Named queries, views and functions of the XML engine live in the schema data file, not in the database: no DDL makes or drops them.
    Public Function FormatCreateView(ByVal pView As KfxView) As String Implements IKfxDbms.FormatCreateView
        Return ""
    End Function

    Public Function FormatDropView(ByVal pView As KfxView) As String Implements IKfxDbms.FormatDropView
        Return ""
    End Function

    Public Function FormatCreateFunction(ByVal pFunction As KfxFunction) As String Implements IKfxDbms.FormatCreateFunction
        Return ""
    End Function

    Public Function FormatDropFunction(ByVal pFunction As KfxFunction) As String Implements IKfxDbms.FormatDropFunction
        Return ""
    End Function

    Public Function FormatCreateProcedure(ByVal pProcedure As KfxProcedure) As String Implements IKfxDbms.FormatCreateProcedure
        Return ""
    End Function

    Public Function FormatDropProcedure(ByVal pProcedure As KfxProcedure) As String Implements IKfxDbms.FormatDropProcedure
        Return ""
    End Function

    Public Function GenerateCaseInsensitiveIndexes(ByVal pTable As KfxTable) As String() Implements IKfxDbms.GenerateCaseInsensitiveIndexes
        Throw KdoEngine.NotInStandIn("GenerateCaseInsensitiveIndexes")
    End Function

    ' The XML engine keeps no functions (see FormatCreateFunction): a buffered table is read as it is, and the definition is empty.
    Public Function GetBufferFunctionDefinition(ByVal pTable As KfxTable) As String Implements IKfxDbms.GetBufferFunctionDefinition
        Return ""
    End Function
End Class
