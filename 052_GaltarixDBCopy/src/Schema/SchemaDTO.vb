' Describes the mapping schema used when copying data. ColumnMap holds the settings of one column,
' TableMap holds a table's settings and its columns, and two name-keyed collections hold each
' kind. A column's flags are set first and are interpreted when TableMap.AddColumn or UpdateColumn
' registers it. Registration files the column into derived collections and records the table's
' primary key, natural key, natural key link and read-only column, raising an error on a
' conflicting second one. Several properties report whether a value was ever set by pairing it
' with a flag or a sentinel such as -1.
Option Compare Text
Option Explicit On
Option Strict On

Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports Galtarix.IKdoLib

Namespace Schema
#Region "Schema Maps"
#Region "Column Map"
	''' <summary>
	''' Settings for one mapped column. The Has… properties are derived from a stored flag, a
	''' sentinel or a non-empty string rather than being set directly.
	''' </summary>
	Friend Class ColumnMap
    ''' <summary>
    ''' These two flags are computed only in the Name setter and have no setter of their own.
    ''' </summary>
    Private m_bPubBatchDefIdColumn As Boolean
    Private m_bBatchIdColumn As Boolean
    Public Function IsPubBatchDefIdColumn() As Boolean
      Return m_bPubBatchDefIdColumn
    End Function
    Public Function IsBatchIdColumn() As Boolean
      Return m_bBatchIdColumn
    End Function
		Private m_strName As String
    Public Property Name As String
      Get
        Return m_strName
      End Get
      Set(ByVal Value As String)
        m_strName = Value
        ' UCase makes both tests case-insensitive, so a Name of "BatchId" sets the batch-id flag.
        m_bPubBatchDefIdColumn = (UCase(m_strName) = "PUBLISHEDBATCHDEFID")
        m_bBatchIdColumn = (UCase(m_strName) = "BATCHID")
        ' Table is read as it stands when Name is assigned. Table must therefore be set before
        ' Name for a column in table BatchDefID to lose the published-batch-def flag; assigning
        ' Table afterwards leaves the flag as already computed.
        If m_bPubBatchDefIdColumn AndAlso Table = "BatchDefID" Then
          ' Hack fix for coping between different systems
          m_bPubBatchDefIdColumn = False
        End If
      End Set
    End Property
    Private m_strTable As String
    Public Property Table As String
      Get
        Return m_strTable
      End Get
      Set(value As String)
        m_strTable = value
      End Set
    End Property

    Private m_strExtName As String
    Public Property ExtName As String
      Get
        Return m_strExtName
      End Get
      Set(ByVal Value As String)
        m_strExtName = Value
      End Set
    End Property
    Private m_bHasOldNames As Boolean
    Public ReadOnly Property HasOldNames As Boolean
      Get
        Return m_bHasOldNames
      End Get
    End Property
    Private m_strOldName As String
    Public Property OldName As String
      Get
        Return m_strOldName
      End Get
      Set(ByVal Value As String)
        ' HasOldNames turns True once either old name gets a non-empty value, and no setter resets
        ' it. Assigning "" or Nothing leaves it as it was, because Nothing compares equal to "".
        If Value <> "" Then m_bHasOldNames = True
        m_strOldName = Value
      End Set
    End Property
    Private m_strOldExtName As String
    Public Property OldExtName As String
      Get
        Return m_strOldExtName
      End Get
      Set(ByVal Value As String)
        If Value <> "" Then m_bHasOldNames = True
        m_strOldExtName = Value
      End Set
    End Property

    Private m_strDescription As String
    Public Property Description As String
      Get
        Return m_strDescription
      End Get
      Set(ByVal Value As String)
        m_strDescription = Value
      End Set
    End Property

    Private m_bIgnore As Boolean
    Public Property Ignore() As Boolean
      Get
        Return m_bIgnore
      End Get
      Set(ByVal Value As Boolean)
        m_bIgnore = Value
      End Set
    End Property

    Private m_strTranslateTable As String
    Public Property TranslateTable As String
      Get
        Return m_strTranslateTable
      End Get
      Set(ByVal Value As String)
        m_strTranslateTable = Value
      End Set
    End Property

    Public ReadOnly Property IsTranslated As Boolean
      Get
        ' Len returns 0 for Nothing, so an unassigned translate table reads as not translated.
        Return Len(m_strTranslateTable) <> 0
      End Get
    End Property

    Private m_bHasDefault As Boolean
    Private m_strDefault As String
    Public Property DefaultValue() As String
      Get
        Return m_strDefault
      End Get
      Set(ByVal Value As String)
        ' The flag is set on every assignment, even of "", so HasDefault can tell an explicit
        ' empty default from no default.
        m_bHasDefault = True
        m_strDefault = Value
      End Set
    End Property

    Private m_bHasDbDefault As Boolean
    Private m_strDbDefault As String
    Public ReadOnly Property HasDbDefault() As Boolean
      Get
        Return m_bHasDbDefault
      End Get
    End Property
    Public Property DbDefault() As String
      Get
        Return m_strDbDefault
      End Get
      Set(ByVal Value As String)
        ' Same pattern as DefaultValue: any assignment, including "", makes HasDbDefault True.
        m_bHasDbDefault = True
        m_strDbDefault = Value
      End Set
    End Property

    Public ReadOnly Property HasDefault() As Boolean
      Get
        Return m_bHasDefault
      End Get
    End Property

    ''' <summary>
    ''' -1 means no order number, so HasOrderNumber treats 0 as a real order position.
    ''' </summary>
    Private m_lOrderNumber As Integer = -1
    Public Property OrderNumber() As Integer
      Get
        Return m_lOrderNumber
      End Get
      Set(ByVal Value As Integer)
        m_lOrderNumber = Value
      End Set
    End Property
    Public ReadOnly Property HasOrderNumber() As Boolean
      Get
        Return m_lOrderNumber <> -1
      End Get
    End Property

    Private m_strParentKeyTable As String = ""
    Public Property ParentKeyTable() As String
      Get
        Return m_strParentKeyTable
      End Get
      Set(ByVal Value As String)
        m_strParentKeyTable = Value
      End Set
    End Property
    Public ReadOnly Property HasParentKey() As Boolean
      Get
        ' Derived from ParentKeyTable; the table's UpdateColumn uses the same length test to fill
        ' ParentQueryColumns.
        Return Len(m_strParentKeyTable) > 0
      End Get
    End Property

    Private m_bPrimaryKey As Boolean = False
    Public Property PrimaryKey() As Boolean
      Get
        Return m_bPrimaryKey
      End Get
      Set(ByVal Value As Boolean)
        m_bPrimaryKey = Value
      End Set
    End Property

    Private m_bPreservePrimaryKey As Boolean = False
    Public Property PreservePrimaryKey() As Boolean
      Get
        Return m_bPreservePrimaryKey
      End Get
      Set(ByVal Value As Boolean)
        m_bPreservePrimaryKey = Value
      End Set
    End Property

    Private m_bNaturalKey As Boolean = False
    Public Property NaturalKey() As Boolean
      Get
        Return m_bNaturalKey
      End Get
      Set(ByVal Value As Boolean)
        m_bNaturalKey = Value
      End Set
    End Property

    Private m_bNaturalKeyLink As Boolean = False
    Public Property NaturalKeyLink() As Boolean
      Get
        Return m_bNaturalKeyLink
      End Get
      Set(ByVal Value As Boolean)
        m_bNaturalKeyLink = Value
      End Set
    End Property

    Private m_bOrderBy As Boolean = False
    Public Property OrderBy() As Boolean
      Get
        Return m_bOrderBy
      End Get
      Set(ByVal Value As Boolean)
        m_bOrderBy = Value
      End Set
    End Property


    Private m_bReadOnly As Boolean = False
    Public Property IsReadOnly() As Boolean
      Get
        Return m_bReadOnly
      End Get
      Set(ByVal Value As Boolean)
        m_bReadOnly = Value
      End Set
    End Property

    Private m_bNotUpdatable As Boolean = False
    Public Property NotUpdatable() As Boolean
      Get
        Return m_bNotUpdatable
      End Get
      Set(ByVal Value As Boolean)
        m_bNotUpdatable = Value
      End Set
    End Property

    Private m_lSize As Integer = 0
    Public Property ColumnSize() As Integer
      Get
        Return m_lSize
      End Get
      Set(ByVal Value As Integer)
        m_lSize = Value
      End Set
    End Property

    Private m_eColumnType As KfxDataType = KfxDataType.kfxUndefined
    Public Property ColumnType() As KfxDataType
      Get
        Return m_eColumnType
      End Get
      Set(ByVal Value As KfxDataType)
        m_eColumnType = Value
      End Set
    End Property

    Private m_bAllowZeroLength As Boolean = False
    Public Property AllowZeroLength() As Boolean
      Get
        Return m_bAllowZeroLength
      End Get
      Set(ByVal Value As Boolean)
        m_bAllowZeroLength = Value
      End Set
    End Property

    Private m_bFilterRoutine As Boolean = False
    Public Property FilterRoutine() As Boolean
      Get
        Return m_bFilterRoutine
      End Get
      Set(ByVal Value As Boolean)
        m_bFilterRoutine = Value
      End Set
    End Property

    Private m_bFake As Boolean = False
    Public Property Fake() As Boolean
      Get
        Return m_bFake
      End Get
      Set(ByVal Value As Boolean)
        m_bFake = Value
      End Set
    End Property

    Private m_bIndexedParentKey As Boolean
    Public Property IndexedParentKey() As Boolean
      Get
        Return m_bIndexedParentKey
      End Get
      Set(ByVal Value As Boolean)
        m_bIndexedParentKey = Value
      End Set
    End Property

    Public Function IgnoreExternal() As Boolean
      ' The column is left out externally when it is ordered, parent-keyed, a primary key or
      ' ignored, unless it preserves its primary key or is a filter column. For example,
      ' OrderNumber 2 with no other flags gives True, and adding PreservePrimaryKey or
      ' FilterRoutine makes it False.
      Return (HasOrderNumber Or HasParentKey Or PrimaryKey Or Ignore) And Not PreservePrimaryKey And Not FilterRoutine

    End Function

#Region "Constructor"

    ''' <summary>
    ''' Resets every field to the same value as its initializer, so a new ColumnMap starts with no
    ''' order number, no defaults and no key roles.
    ''' </summary>
    Public Sub New()
      With Me
        m_lOrderNumber = -1
        m_strName = ""
        m_strExtName = ""
        m_strDescription = ""
        m_strTable = ""
        m_bIgnore = False
        m_strTranslateTable = ""
        m_bHasDefault = False
        m_strDefault = ""
        m_bHasDbDefault = False
        m_strDbDefault = ""
        m_lOrderNumber = -1
        m_bOrderBy = False
        m_bReadOnly = False
        m_bNotUpdatable = False
        m_lSize = 0
        m_bPrimaryKey = False
        m_bPreservePrimaryKey = False
        m_bNaturalKey = False
        m_bNaturalKeyLink = False
        m_strParentKeyTable = ""
        m_bAllowZeroLength = False
        m_bFilterRoutine = False
        m_bFake = False
        m_strOldName = ""
        m_strOldExtName = ""
        m_eColumnType = KfxDataType.kfxUndefined
      End With
    End Sub
#End Region

  End Class 'ColumnMap
#End Region

#Region "Col Map Collection"
  ''' <summary>
  ''' Column collection keyed by each column's Name, which preserves the order in which columns were
  ''' added.
  ''' </summary>
  Friend Class ColumnMapCollection
    Inherits OrderedCollection(Of ColumnMap)

    Public Sub New()
      MyBase.New()
    End Sub

    Public Shadows Sub Add(ByVal oColumnMap As ColumnMap)
      ' The key is taken from Name at the moment of adding. Name must be set first, renaming
      ' afterwards does not rekey the entry, and a second column with the same name throws.
      MyBase.Add(oColumnMap.Name, oColumnMap)
    End Sub

  End Class
#End Region

#Region "Table Map"
	''' <summary>
	''' Settings for one mapped table. It owns its columns and keeps several derived column
	''' collections and key names that AddColumn and UpdateColumn maintain.
	''' </summary>
	Friend Class TableMap
		''' <summary>
		''' PubBatchDefIdColumn and BatchIdColumn are not set here; they stay Nothing until
		''' UpdateColumn meets a column with the matching name.
		''' </summary>
		Public Sub New()
      With Me
        m_strName = ""
        m_strExtName = ""
        m_strExtCollectionName = ""
        m_strDescription = ""
        m_bImportRoutine = False
        m_bExportRoutine = False
        m_bConvertRoutine = False
        m_bNewRowRoutine = False
        m_strPrimaryKey = ""
        m_strNaturalKey = ""
        m_strNaturalKeyLink = ""
        m_strReadOnly = ""
        m_bIgnore = False
        m_bRoot = False
        m_strDbVersionTable = ""
        m_strDbVersionColumn = ""
        m_bPreserveKey = False
        m_bPreserveSameSystemKey = False
        m_bReplaceAll = False
        m_bIsBuffered = False
        m_bReadOnlyTable = False
        m_lDBVersion = 0
        m_bIndexed = False
        m_bMemoryOnlyTable = False
      End With
		End Sub

		Private m_oPubBatchDefIdColumn As ColumnMap
		''' <summary>
		''' Nothing unless a column named PublishedBatchDefId, in any case, has passed through
		''' UpdateColumn.
		''' </summary>
		Public ReadOnly Property PubBatchDefIdColumn As ColumnMap
			Get
				Return m_oPubBatchDefIdColumn
			End Get
		End Property
    Private m_oBatchIdColumn As ColumnMap
    Public ReadOnly Property BatchIdColumn As ColumnMap
      Get
        Return m_oBatchIdColumn
      End Get
    End Property

    Private m_strName As String = ""
    Public Property Name As String
      Get
        Return m_strName
      End Get
      Set(ByVal Value As String)
        m_strName = Value
      End Set
    End Property

    Private m_strExtName As String = ""
    Public Property ExtName As String
      Get
        Return m_strExtName
      End Get
      Set(ByVal Value As String)
        m_strExtName = Value
      End Set
    End Property
    Private m_strExtCollectionName As String = ""
    Public Property ExtCollectionName As String
      Get
        Return m_strExtCollectionName
      End Get
      Set(ByVal Value As String)
        m_strExtCollectionName = Value
      End Set
    End Property

    Private m_strOldName As String = ""
    Public Property OldName As String
      Get
        Return m_strOldName
      End Get
      Set(ByVal Value As String)
        m_strOldName = Value
      End Set
    End Property
    Private m_strOldExtName As String = ""
    Public Property OldExtName As String
      Get
        Return m_strOldExtName
      End Get
      Set(ByVal Value As String)
        m_strOldExtName = Value
      End Set
    End Property
    Private m_strOldExtCollectionName As String = ""
    Public Property OldExtCollectionName As String
      Get
        Return m_strOldExtCollectionName
      End Get
      Set(ByVal Value As String)
        m_strOldExtCollectionName = Value
      End Set
    End Property

    Private m_strDescription As String = ""
    Public Property Description As String
      Get
        Return m_strDescription
      End Get
      Set(ByVal Value As String)
        m_strDescription = Value
      End Set
    End Property

    Private m_bImportRoutine As Boolean = False
    Public Property ImportRoutine() As Boolean
      Get
        Return m_bImportRoutine
      End Get
      Set(ByVal Value As Boolean)
        m_bImportRoutine = Value
      End Set
    End Property

    Private m_bExportRoutine As Boolean = False
    Public Property ExportRoutine() As Boolean
      Get
        Return m_bExportRoutine
      End Get
      Set(ByVal Value As Boolean)
        m_bExportRoutine = Value
      End Set
    End Property

    Private m_bConvertRoutine As Boolean = False
    Public Property ConvertRoutine() As Boolean
      Get
        Return m_bConvertRoutine
      End Get
      Set(ByVal Value As Boolean)
        m_bConvertRoutine = Value
      End Set
    End Property

    Private m_bNewRowRoutine As Boolean = False
    Public Property NewRowRoutine() As Boolean
      Get
        Return m_bNewRowRoutine
      End Get
      Set(ByVal Value As Boolean)
        m_bNewRowRoutine = Value
      End Set
    End Property

    Private m_bIsBuffered As Boolean = False
    Public Property IsBuffered() As Boolean
      Get
        Return m_bIsBuffered
      End Get
      Set(ByVal Value As Boolean)
        m_bIsBuffered = Value
      End Set
    End Property

    Private m_lDBVersion As Integer = 0
    Public Property DBVersion() As Integer
      Get
        Return m_lDBVersion
      End Get
      Set(ByVal Value As Integer)
        m_lDBVersion = Value
      End Set
    End Property

    Private m_oSchemaVersion As KfxSchemaVersion
    Public Property SchemaVersion() As KfxSchemaVersion
      Get
        Return m_oSchemaVersion
      End Get
      Set(ByVal Value As KfxSchemaVersion)
        m_oSchemaVersion = Value
      End Set
    End Property

    Private m_bReadOnlyTable As Boolean = False
    Public Property ReadOnlyTable() As Boolean
      Get
        Return m_bReadOnlyTable
      End Get
      Set(ByVal Value As Boolean)
        m_bReadOnlyTable = Value
      End Set
    End Property

    Private m_bIgnore As Boolean = False

    Private m_bRoot As Boolean = False
    Public Property Root() As Boolean
      Get
        Return m_bRoot
      End Get
      Set(ByVal Value As Boolean)
        m_bRoot = Value
      End Set
    End Property

    Private m_strDbVersionTable As String = ""
    Public Property DbVersionTable() As String
      Get
        Return m_strDbVersionTable
      End Get
      Set(ByVal Value As String)
        m_strDbVersionTable = Value
      End Set
    End Property

    Private m_strDbVersionColumn As String = ""
    Public Property DbVersionColumn() As String
      Get
        Return m_strDbVersionColumn
      End Get
      Set(ByVal Value As String)
        m_strDbVersionColumn = Value
      End Set
    End Property

    Private m_bPreserveKey As Boolean = False
    Public Property PreserveKey() As Boolean
      Get
        Return m_bPreserveKey
      End Get
      Set(ByVal Value As Boolean)
        m_bPreserveKey = Value
      End Set
    End Property

    Private m_bPreserveSameSystemKey As Boolean = False

    Public Property ReplaceAll() As Boolean
      Get
        Return m_bReplaceAll
      End Get
      Set(ByVal Value As Boolean)
        m_bReplaceAll = Value
      End Set
    End Property

		Private m_bReplaceAll As Boolean = False
		''' <summary>
		''' True once AddIndexedParentKey has been called at least once.
		''' </summary>
		Public ReadOnly Property IsIndexed As Boolean
			Get
				Return m_oIndexedParentKeys.Count > 0
			End Get
		End Property
		Private m_bIndexed As Boolean

		Private m_bMemoryOnlyTable As Boolean = False
		Public Property MemoryOnlyTable As Boolean
			Get
				Return m_bMemoryOnlyTable
			End Get
			Set(value As Boolean)
				m_bMemoryOnlyTable = value
			End Set
		End Property
		''' <summary>
		''' Finds the indexed parent-key column that points at strParentTable, matching
		''' case-insensitively. This default property is only meaningful once IsIndexed is True.
		''' </summary>
		Default Public ReadOnly Property IndexedParentKey(strParentTable As String) As ColumnMap
			Get

				KfxAssert(IsIndexed, "")
				' When exactly one indexed key exists, it is returned whatever strParentTable is,
				' with no comparison made.
				If m_oIndexedParentKeys.Count <> 1 Then
					For Each oColumn As ColumnMap In m_oIndexedParentKeys
						If StrComp(UCase(oColumn.ParentKeyTable), UCase(strParentTable), CompareMethod.Text) = 0 Then
							Return oColumn
						End If
					Next
					' If no entry matches and KfxAssert returns, execution falls through to the
					' first indexed key.
					KfxAssert(False, "")
				End If
				Return (m_oIndexedParentKeys.ItemByIndex(0))
			End Get
		End Property
#Region "Collections"

    Private m_oColumns As New ColumnMapCollection()
    Public ReadOnly Property Columns() As ColumnMapCollection
      Get
        Return m_oColumns
      End Get
    End Property

		''' <summary>
		''' Child table names appended by AddChild. It is a plain List, so repeated names are kept.
		''' </summary>
		Private m_oChildren As New List(Of String)
		Public ReadOnly Property Children() As List(Of String)
			Get
				Return m_oChildren
			End Get
		End Property

		Private m_oParentQueryColumns As New ColumnMapCollection()
		Public ReadOnly Property ParentQueryColumns() As ColumnMapCollection
			Get
				Return m_oParentQueryColumns
			End Get
		End Property

		Private m_oOrderByColumns As New ColumnMapCollection()
		Public ReadOnly Property OrderByColumns() As ColumnMapCollection
			Get
				Return m_oOrderByColumns
			End Get
    End Property

    ''' <summary>
    ''' Filled only through AddIndexedParentKey; IsIndexed and IndexedParentKey read it.
    ''' </summary>
    Private m_oIndexedParentKeys As New ColumnMapCollection()

#End Region

    Private m_strPrimaryKey As String = ""
    Public ReadOnly Property PrimaryKey() As String
      Get
        Return m_strPrimaryKey
      End Get
    End Property

    Private m_strNaturalKey As String = ""

    ''' <summary>
    ''' Prefers the natural key column and falls back to the natural key link. For example,
    ''' NaturalKey "" and link "Code" give "Code".
    ''' </summary>
    Public ReadOnly Property NaturalKeyName() As String
      Get
        If m_strNaturalKey <> "" Then
          Return m_strNaturalKey
        Else
          Return m_strNaturalKeyLink
        End If
      End Get
    End Property

    Private m_strNaturalKeyLink As String = ""
    Public ReadOnly Property NaturalKey() As String
      Get
        Return m_strNaturalKey
      End Get
    End Property

    Public ReadOnly Property NaturalKeyLink() As String
      Get
        Return m_strNaturalKeyLink
      End Get
    End Property

    Private m_strDisplayStatusColumn As String
    Public Property DisplayStatusColumn As String
      Get
        Return m_strDisplayStatusColumn
      End Get
      Set(ByVal Value As String)
        m_strDisplayStatusColumn = Value
      End Set
    End Property

    Private m_strReadOnly As String = ""
    Public ReadOnly Property ReadOnlyColumnName() As String
      Get
        Return m_strReadOnly
      End Get
    End Property

    Private m_oNaturalParentQueryColumns As New ColumnMapCollection()
    Public ReadOnly Property NaturalParentQueryColumns() As ColumnMapCollection
      Get
        Return m_oNaturalParentQueryColumns
      End Get
    End Property

		Private m_bUsedForTranslate As Boolean
		Public Property UsedForTranslate As Boolean
			Get
				Return m_bUsedForTranslate
			End Get
			Set(value As Boolean)
				m_bUsedForTranslate = value
			End Set
		End Property


		''' <summary>
		''' Keyed by column Name, so adding two columns with the same name throws.
		''' </summary>
		Public Sub AddIndexedParentKey(ByRef oColumn As ColumnMap)
			m_oIndexedParentKeys.Add(oColumn)
		End Sub

		''' <summary>
		''' A column named "Name" (case-insensitive under Option Compare Text) is moved to the front
		''' when other columns already exist. For example, adding A, B and then Name gives Name, A,
		''' B. Any other column is appended.
		''' </summary>
		Public Sub AddColumn(oColumn As ColumnMap)
			If (m_oColumns.Count > 0) And (oColumn.Name = "Name") Then
				Dim oTempCols As ColumnMapCollection = m_oColumns
				m_oColumns = New ColumnMapCollection
				m_oColumns.Add(oColumn)
				' Rebuilds the collection with the Name column first, then re-adds the earlier
				' columns in the order of the old collection's Values.
				For Each oNewColumn As ColumnMap In oTempCols.Values
					m_oColumns.Add(oNewColumn)
				Next
			Else
				m_oColumns.Add(oColumn)
			End If
			' Every added column is also filed into the derived collections and key names.
			UpdateColumn(oColumn)
		End Sub
		''' <summary>
		''' Files a column by its flags. Each derived collection is keyed by name, so calling this
		''' twice for a column that lands in one of them throws on the duplicate key.
		''' </summary>
		Public Sub UpdateColumn(ByRef oColumn As ColumnMap)
			If Len(oColumn.ParentKeyTable) > 0 Then
				m_oParentQueryColumns.Add(oColumn)
			End If
			If oColumn.OrderBy Then
				m_oOrderByColumns.Add(oColumn)
			End If
			If oColumn.NaturalKey Then
				If oColumn.HasParentKey() Then
					m_oNaturalParentQueryColumns.Add(oColumn)
				Else
          ' Only one natural key without a parent key is allowed per table. A second one raises an
          ' error, even if it has the same name.
          If Len(m_strNaturalKey) > 0 Then RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrDupNatural, "(" & oColumn.Name & ")")
          m_strNaturalKey = oColumn.Name
        End If
      End If
      If oColumn.NaturalKeyLink Then
        If Len(m_strNaturalKeyLink) > 0 Then RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrDupNatural, "(" & oColumn.Name & ")")
        m_strNaturalKeyLink = oColumn.Name
      End If
      If oColumn.IsReadOnly Then
        ' A repeated call for the same read-only column is accepted; only a different column name
        ' raises an error.
        If (Len(m_strReadOnly) > 0) And (m_strReadOnly <> oColumn.Name) Then
          RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrDupReadOnly, "(" & oColumn.Name & ")")
        End If
        m_strReadOnly = oColumn.Name
      End If
      If oColumn.PrimaryKey Or oColumn.PreservePrimaryKey Then
        ' Any second primary key raises an error, including the same column registered again.
        If Len(m_strPrimaryKey) > 0 Then
          RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrDupPrimary, "(" & oColumn.Name & ")")
        End If
        m_strPrimaryKey = oColumn.Name
      End If
      If oColumn.IsPubBatchDefIdColumn() Then
        m_oPubBatchDefIdColumn = oColumn
        ' Setting FilterRoutine makes this column's IgnoreExternal return False, even though
        ' Ignore is also set.
        oColumn.FilterRoutine = True
        oColumn.Ignore = True
      End If
      If oColumn.IsBatchIdColumn() Then
        m_oBatchIdColumn = oColumn
      End If

    End Sub

    Public Sub AddChild(ByRef strChild As String)
      m_oChildren.Add(strChild)
    End Sub

    ''' <summary>
    ''' True only when a natural key without a parent exists and no natural key depends on a parent
    ''' key. For example, NaturalKey "Code" with an empty NaturalParentQueryColumns gives True.
    ''' </summary>
    Public Function LocatableByNaturalKey() As Boolean
      Dim bLocatableByNaturalKey As Boolean = True
      If (NaturalParentQueryColumns.Count > 0) Or (Len(NaturalKey) = 0) Then
        bLocatableByNaturalKey = False
      End If
      Return bLocatableByNaturalKey
    End Function

    Public Function DoesColumnExist(strColName As String) As Boolean
      ' The lookup goes through the dictionary's ordinal comparer, so it is case-sensitive, unlike
      ' the "=" comparisons elsewhere in this file.
      Return m_oColumns.ContainsKey(strColName)
      End Function
	End Class 'TableMap
#End Region

#Region "Table Map Collection"
	''' <summary>
	''' Table collection keyed by each table's Name, which must be set before the table is added.
	''' </summary>
	Friend Class TableMapCollection
		Inherits OrderedCollection(Of TableMap)

		Public Sub New()
			MyBase.New()
		End Sub

		Public Shadows Sub Add(ByVal oTableMap As TableMap)
			MyBase.Add(oTableMap.Name, oTableMap)
		End Sub
	End Class
#End Region

#End Region

End Namespace
