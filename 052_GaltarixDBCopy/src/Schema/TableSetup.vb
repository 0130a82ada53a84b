' Builds a TableMapCollection from the mapping schema, starting at a named root table and walking
' its child tables depth-first. LoadTable copies each table's properties into a TableMap and calls
' CreateColumns, which copies each field into a ColumnMap. The table is then added to the
' collection before its children are visited, so parents come before children. MappingSchema and
' CallStack must both be set before GenerateTableMapCollection is called. Option Compare Text
' makes every string comparison here case-insensitive, including the checks for child table names.
Option Compare Text

Imports Galtarix.IKdoLib
Imports IKfxDb
Imports KfxDb
Imports Galtarix.DBCopy.States

Namespace Schema
	Friend Class TableSetup

		''' <summary>
		''' Schema that every table is looked up in, both the root and each child found during the
		''' walk.
		''' </summary>
		Private m_oMappingSchema As KfxSchema
		''' <summary>
		''' Tracks the table and column being processed: LoadTable enters and exits each table, and
		''' CreateColumns sets the current column name.
		''' </summary>
		Private m_oCallStack As CallStack

		Public WriteOnly Property MappingSchema() As KfxSchema
			Set(ByVal oValue As KfxSchema)
				m_oMappingSchema = oValue
			End Set
		End Property

		Public WriteOnly Property CallStack() As CallStack
			Set(ByVal oValue As CallStack)
				m_oCallStack = oValue
			End Set
		End Property

		Public Sub GenerateTableMapCollection(ByVal strRoot As String, ByRef oTableMapCol As TableMapCollection)
			' An already-loaded root adds nothing, so one collection can be filled from several
			' roots without duplicates.
			If oTableMapCol.ContainsKey(strRoot) Then
				Exit Sub
			End If
			LoadTable(m_oMappingSchema.Table(strRoot), oTableMapCol)
		End Sub	' GenerateTableMapCollection
		'-------------------------------------------
		Private Sub LoadTable(ByRef oSchemaTable As KfxTable, ByRef oTableMapCollection As TableMapCollection)
			' - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - 
			Dim nIndex As Integer
			Dim oTableMap As TableMap
			Dim strChild As String
			Dim eRootType As KfxTableRootType

			oTableMap = New TableMap
			oTableMap.Name = oSchemaTable.Name
			oTableMap.DisplayStatusColumn = oSchemaTable.StatusDisplayColumnName
			oTableMap.ExtName = oSchemaTable.ExternalName
			oTableMap.ExtCollectionName = oSchemaTable.ExtCollectionName
			oTableMap.Description = oSchemaTable.Description
			' Each boolean setting is read from a separate KfxTableFlag on the schema table.
			oTableMap.Root = oSchemaTable.Flag(KfxTableFlag.KFX_TABLE_ROOT)
			oTableMap.IsBuffered = oSchemaTable.IsBuffered
			oTableMap.DbVersionTable = oSchemaTable.DbVersionTable
			oTableMap.DbVersionColumn = oSchemaTable.DbVersionColumn
			oTableMap.DBVersion = oSchemaTable.DatabaseVersion
			oTableMap.SchemaVersion = oSchemaTable.SchemaVersion
			oTableMap.PreserveKey = oSchemaTable.Flag(KfxTableFlag.KFX_TABLE_PRESERVE_KEY)
			oTableMap.ReplaceAll = oSchemaTable.Flag(KfxTableFlag.KFX_TABLE_REPLACE_ALL)
			oTableMap.ReadOnlyTable = oSchemaTable.Flag(KfxTableFlag.KFX_TABLE_READONLY)
			oTableMap.ImportRoutine = oSchemaTable.Flag(KfxTableFlag.KFX_TABLE_EDDM_IMPORT)
			oTableMap.ExportRoutine = oSchemaTable.Flag(KfxTableFlag.KFX_TABLE_EDDM_EXPORT)
			oTableMap.ConvertRoutine = oSchemaTable.Flag(KfxTableFlag.KFX_TABLE_EDDM_CONVERT)
			oTableMap.NewRowRoutine = oSchemaTable.Flag(KfxTableFlag.KFX_TABLE_EDDM_NEWROW)
			oTableMap.MemoryOnlyTable = oSchemaTable.Flag(KfxTableFlag.KFX_TABLE_MEMORY_ONLY)
			oTableMap.OldName = oSchemaTable.OldName
			oTableMap.OldExtName = oSchemaTable.OldExtName
			oTableMap.OldExtCollectionName = oSchemaTable.OldExtCollectionName

			' Empty external names fall back to the internal name, so a table "Batch" with no
			' external name gets ExtName "Batch"; OldExtName falls back to OldName the same way.
			If oTableMap.ExtName = "" Then
				oTableMap.ExtName = oTableMap.Name
			End If
			If oTableMap.OldExtName = "" Then
				oTableMap.OldExtName = oTableMap.OldName
			End If

			' Entered before the columns are read so each column is recorded under this table; the
			' ExitTable call after the child loop pairs with it.
			m_oCallStack.EnterTable((oTableMap.ExtName))

			' - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - 
			CreateColumns(oSchemaTable, oTableMap, oTableMapCollection)
			' Adding the table after its columns but before its children places it ahead of any
			' child it loads. Its key is then already present, so reaching the same table again
			' through another path is caught by ContainsKey instead of loading it twice.
			oTableMapCollection.Add(oTableMap)
			' - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -    
			eRootType = oSchemaTable.CurrentRootType
			' Each child is looked up with this table's current root type, so the whole subtree
			' shares one root type.
			For nIndex = 0 To oSchemaTable.ChildCount - 1
				strChild = oSchemaTable.Child(nIndex)
				oTableMap.AddChild(strChild)
				If Not oTableMapCollection.ContainsKey(strChild) Then
					LoadTable(m_oMappingSchema.TableWithRootType(strChild, eRootType), oTableMapCollection)
				Else
					' These shared tables may already be loaded under an earlier parent. They are
					' moved, with their descendants, to the end of the collection so they also
					' come after this parent.
					If strChild = "IndexField" _
					  Or strChild = "AcisCOptions" _
					  Or strChild = "AcisCProfile" _
					  Or strChild = "AcisCSite" _
					  Or strChild = "AcisCBatchClass" _
					  Or strChild = "AcisCProcess" _
					  Or strChild = "AcisCLicense" _
					  Or strChild = "AcisCVolLicenseLimit" _
					  Or strChild = "Relationships" _
					  Then

						MoveToEndOfTableMaps(strChild, oTableMapCollection)
					End If
				End If
			Next
			m_oCallStack.ExitTable()

		End Sub		'----------------------------------------------------------------

		Private Sub CreateColumns(ByRef oSchemaTable As KfxTable, ByRef oTable As TableMap, ByRef oTableMapCollection As TableMapCollection)
			Dim nIndex As Integer
			Dim oField As KfxField
			Dim oTransTable As TableMap
			Dim strTransTable As String
			Dim oColumn As ColumnMap
			Dim bBool As Boolean
			For nIndex = 0 To oSchemaTable.FieldCount - 1
				oField = oSchemaTable.Field(nIndex)
				oColumn = New ColumnMap
				oColumn.Table = oSchemaTable.Name
				oColumn.Name = oField.Name
				m_oCallStack.Column = oColumn.Name
				' Nothing or DBNull leaves DbDefault unset; an empty value sets it to ""; boolean
				' and other values are converted below.
				If (oField.DefaultValue Is Nothing) Then
					' no default value: the column takes none
				Else
					If Not IsDBNull(oField.DefaultValue) Then
						If (Len(oField.DefaultValue) = 0) Then
							oColumn.DbDefault = ""
						ElseIf (oField.DataType = KfxDataType.KBooleanType) Then
							Dim value As String
							value = oField.DefaultValue.ToString
							' Boolean defaults become "1" or "0": "1" or "-1" gives "1", "0" gives
							' "0", and "True" or "false" go through Boolean.TryParse. An
							' unparseable value such as "yes" gives "0".
							Select Case value
								Case "0"
									bBool = False
								Case "1", "-1"
									bBool = True
								Case Else
									If Not Boolean.TryParse(value, bBool) Then
										bBool = False
									End If
							End Select
							If bBool Then
								oColumn.DbDefault = "1"
							Else
								oColumn.DbDefault = "0"
							End If
						Else
							oColumn.DbDefault = oField.DefaultValue.ToString
						End If
					End If
				End If
				' try to set the column default value, use the value that the 
				' db supports first, then try to use the xml default supplied
				' by the ext schema
				If Len(oField.XmlDefault) = 0 Then
					' The XML default from the external schema wins over the database default. For
					' example, DbDefault "0" with XmlDefault "N" gives DefaultValue "N".
					If oColumn.HasDbDefault Then
						oColumn.DefaultValue = oColumn.DbDefault
					End If
				Else
					oColumn.DefaultValue = oField.XmlDefault
				End If

				oColumn.ColumnType = oField.DataType
				oColumn.AllowZeroLength = (oField.GetNullType = KfxNullType.KFX_NULLTYPE_ZEROLENGTH)
				oColumn.ColumnSize = oField.DataDefinition.Length
				oColumn.Fake = oField.IsFake

				' A column named ReadOnly is always read-only, whatever its field flag says.
				If oColumn.Name = "ReadOnly" Then
					oColumn.IsReadOnly = True
				Else
					oColumn.IsReadOnly = oField.Flag(KfxFieldFlag.KFX_FIELD_READONLY)
				End If

				oColumn.ExtName = oField.ExternalName
				oColumn.Ignore = oField.Flag(KfxFieldFlag.KFX_FIELD_IGNORE)
				oColumn.OrderNumber = oField.OrderNumber
				oColumn.OrderBy = oField.Flag(KfxFieldFlag.KFX_FIELD_ORDERBY)
				oColumn.PrimaryKey = oField.Flag(KfxFieldFlag.KFX_FIELD_PRIMARY_KEY)
				oColumn.PreservePrimaryKey = oField.Flag(KfxFieldFlag.KFX_FIELD_PRESERVE_PK)
				oColumn.NaturalKey = oField.Flag(KfxFieldFlag.KFX_FIELD_NATURAL_KEY)
				oColumn.NaturalKeyLink = oField.Flag(KfxFieldFlag.KFX_FIELD_NATURAL_KEY_LINK)
				oColumn.IndexedParentKey = oField.Flag(KfxFieldFlag.KFX_FIELD_INDEXED_PARENT)

				' Indexed parent key columns are also registered on the table itself as well as
				' being added as ordinary columns.
				If (oColumn.IndexedParentKey) Then
					oTable.AddIndexedParentKey(oColumn)
				End If

				oColumn.ParentKeyTable = oField.ParentKeyTable
				oColumn.NotUpdatable = oField.Flag(KfxFieldFlag.KFX_FIELD_NOT_UPDATABLE)

				strTransTable = oField.TranslateTable
				oColumn.TranslateTable = strTransTable
				' the table that this column translates to must know
				' that it is being used as a translate table in order
				' to add the key column when the table is added
				If strTransTable <> "" AndAlso oTableMapCollection.ContainsKey(strTransTable) Then
					oTransTable = oTableMapCollection.Item(strTransTable)
					oTransTable.UsedForTranslate = True
				End If

				oColumn.FilterRoutine = oField.Flag(KfxFieldFlag.KFX_FIELD_EDDM_FILTER)
				oColumn.Description = oField.Description
				oColumn.OldName = oField.OldName
				oColumn.OldExtName = oField.OldExtName

				' Same fallback as for tables: an empty external name becomes the internal name,
				' and OldExtName becomes OldName.
				If oColumn.ExtName = "" Then
					oColumn.ExtName = oColumn.Name
				End If

				If oColumn.OldExtName = "" Then
					oColumn.OldExtName = oColumn.OldName
				End If

				oTable.AddColumn(oColumn)
			Next
		End Sub	' CreateColumns
		'-----------------------------------------------
		Private Function TestTableOrder(ByRef oTableMapCollection As TableMapCollection) As Boolean
			Dim i As Integer
			Dim nFDIndex As Integer
			' Returns False when any non-root table sits after one of its own children; root
			' tables are exempt.
			Dim testOK As Boolean = True
			' Positions are looked up in a copy built by index, so this check leaves the order of
			' the original collection unchanged.
			Dim sortedTbls As New TableMapCollection
			For i = 1 To oTableMapCollection.Count
				sortedTbls.Add(oTableMapCollection.ItemByIndex(i - 1))
			Next
			For Each tbl As TableMap In oTableMapCollection
				For Each Child As String In tbl.Children
					nFDIndex = sortedTbls.IndexOf(Child)
					If sortedTbls.IndexOf(tbl.Name) > nFDIndex And tbl.Root = False Then
						Dim flag As Boolean
						If Not flag Then
							flag = True
						End If
						testOK = False
					End If
				Next
			Next
			Return testOK
		End Function	' TestTableOrder
		'-----------------------------------------------
		Private Sub MoveToEndOfTableMaps(ByRef strTable As String, ByRef oTableMapCollection As TableMapCollection)
			Dim strChild As String
			' Removing the table and adding it again places it last. Recursing into its children
			' then moves each descendant behind it, so parents still come before children.
			Dim oTab As TableMap = oTableMapCollection(strTable)

			oTableMapCollection.Remove(strTable)
			oTableMapCollection.Add(oTab)
			For Each strChild In oTab.Children
				MoveToEndOfTableMaps(strChild, oTableMapCollection)
			Next
		End Sub	' MoveToEndOfTableMaps
	End Class	' TableSetup 
End Namespace
