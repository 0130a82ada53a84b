' Builds a DTD that describes one table map and every table beneath it. DtdDump walks the tables
' depth first, starting from the table passed to Export. It uses the shared TableMapCollection to
' turn child and translation table names into maps. For each table it drives a DtdWriter to
' declare an optional collection wrapper element, the table's element, its attributes and
' comments, and then the children. DtdWriter collects all of this as one string in memory.
' WriteToFile saves that string in a single write at the end, and Export uses DtdFile and
' CallStack as set beforehand.
Option Compare Text
Option Strict On
Imports Galtarix.RENLETEC.Interop
Imports Galtarix.KfxFileSys

Namespace IO
Friend Class DtdDump

   Private m_oTableMapCollection As Schema.TableMapCollection
   Private m_oDtd As DtdWriter
   Private m_strDtdFile As String
   ''' <summary>
   ''' Names of the tables already declared in this export, compared case-insensitively under Option
   ''' Compare Text. A table reached again, through a second parent or through an ancestor, is
   ''' skipped. This way each element is declared once and the recursion stops.
   ''' </summary>
   Private m_oTableList As List(Of String)
   Private m_oCallStack As Galtarix.DBCopy.CallStack
   ''' <summary>
   ''' When True, primary-key columns become attributes even if they are marked IgnoreExternal or
   ''' IsPubBatchDefIdColumn.
   ''' </summary>
   Private m_bExportPriKeys As Boolean

   Public WriteOnly Property TableMapCollection() As Schema.TableMapCollection
      Set(ByVal value As Schema.TableMapCollection)
         m_oTableMapCollection = value
      End Set
   End Property

   WriteOnly Property DtdFile() As String
      Set(ByVal strDtdFileValue As String)
         m_strDtdFile = strDtdFileValue
      End Set
   End Property

   WriteOnly Property CallStack() As CallStack
      Set(ByVal oValue As CallStack)
         m_oCallStack = oValue
      End Set
   End Property

   Public Property ExportPrimaryKeys() As Boolean
      Get
         Return m_bExportPriKeys
      End Get
      Set(ByVal bValue As Boolean)
         m_bExportPriKeys = bValue
      End Set
   End Property

   Public Sub Export(ByRef oTable As Schema.TableMap)

      m_oCallStack.EnterTable("ExportDtd")
      ' A new list and writer on each call, so each Export starts from empty state and writes its
      ' own file.
      m_oTableList = New List(Of String)
      m_oDtd = New DtdWriter()
      m_oDtd.OpenDtd(m_strDtdFile)

      ExportTableDefinition(oTable)

      m_oDtd.WriteToFile()
      m_oCallStack.ExitTable()
      Return

   End Sub
   Private Sub ExportTableDefinition(ByRef oTable As Schema.TableMap)
      Dim strTable As String

      m_oCallStack.EnterTable(oTable.ExtName)

      For Each strTable In m_oTableList
         If (strTable = oTable.ExtName) Then
            ' Calling ExitTable before the early exit keeps it paired with the EnterTable above.
            m_oCallStack.ExitTable()
            Exit Sub
         End If
      Next

      m_oTableList.Add(oTable.ExtName)
      If Not (oTable.ExtCollectionName = "") Then
         ' Export a little extra element for the collection:
         m_oDtd.StartElement(oTable.ExtCollectionName)
         m_oDtd.AddChild(oTable.ExtName)
         m_oDtd.EndElement()
      End If
      ExportTableElement(oTable)
      ExportAttributeList(oTable)
      ExportChildDefinitions(oTable)

      m_oCallStack.ExitTable()

   End Sub

   Private Sub ExportTableElement(ByRef oTable As Schema.TableMap)
      Dim strTable As String
      Dim oChildTable As Schema.TableMap

      ' A child is listed by its collection name when it has one, because that wrapper element is
      ' what sits inside the parent. For example, children A and B, where B has the collection
      ' name Bs, give <!ELEMENT T (A*,Bs*)>.
      m_oDtd.StartElement(oTable.ExtName)
      For Each strTable In oTable.Children
         oChildTable = m_oTableMapCollection.Item(strTable)
         If Not (oChildTable.ExtCollectionName = "") Then
            m_oDtd.AddChild(oChildTable.ExtCollectionName)
         Else
            m_oDtd.AddChild(oChildTable.ExtName)
         End If
      Next
      m_oDtd.EndElement()
      If Len(oTable.Description) > 0 Then
         m_oDtd.AddComment(oTable.Description)
      End If
   End Sub

   Private Sub ExportAttributeList(ByRef oTable As Schema.TableMap)
      Dim strDefault As String
      Dim iColumn As Schema.ColumnMap

      For Each iColumn In oTable.Columns
         m_oCallStack.Column = iColumn.ExtName
         ' A column is written unless it is IgnoreExternal or IsPubBatchDefIdColumn. A primary key
         ' is written anyway when ExportPrimaryKeys is True.
         If (((Not iColumn.IgnoreExternal) And (Not iColumn.IsPubBatchDefIdColumn)) _
         Or (iColumn.PrimaryKey And ExportPrimaryKeys)) Then
            strDefault = ""
            If (iColumn.HasDefault = True) Then
               strDefault = iColumn.DefaultValue
            End If
            m_oDtd.AddAttribute(iColumn.ExtName, ExportColumnType(iColumn), strDefault)
            If Len(iColumn.Description) > 0 Then
               m_oDtd.AddComment(iColumn.ExtName & ": " & iColumn.Description)
            End If
         End If
      Next

   End Sub

   Private Function ExportColumnType(ByRef oColumn As Schema.ColumnMap) As String
      Dim kdt As Galtarix.IKdoLib.KfxDataType

      ' A translated column takes the type of the column it resolves to. Only boolean becomes the
      ' enumeration (0|1); every other type is CDATA.
      If oColumn.IsTranslated Then
         kdt = GetTranslatedColumn(oColumn).ColumnType
      Else
         kdt = oColumn.ColumnType
      End If

      Select Case (kdt)
         Case Galtarix.IKdoLib.KfxDataType.kdtBool
            Return "(0|1)"

         Case Else
            Return "CDATA"
      End Select

   End Function

   Private Sub ExportChildDefinitions(ByRef oTable As Schema.TableMap)
      Dim strTable As String
      Dim oChildTable As Schema.TableMap

      For Each strTable In oTable.Children
         oChildTable = m_oTableMapCollection.Item(strTable)
         ExportTableDefinition(oChildTable)
      Next

   End Sub

   Private Function GetTranslatedColumn(ByRef oColumn As Schema.ColumnMap) As Schema.ColumnMap
      Dim oColumnMap As Schema.ColumnMap = Nothing
      Dim oTableMap As Schema.TableMap

      ' In TranslateTable, takes the NaturalKey column, or the NaturalKeyLink column when
      ' NaturalKey is empty. It recurses while the found column is itself translated. An
      ' untranslated column gives Nothing.
      If oColumn.IsTranslated Then
         oTableMap = m_oTableMapCollection.Item(oColumn.TranslateTable)
         If (Len(oTableMap.NaturalKey) > 0) Then
            oColumnMap = oTableMap.Columns.Item(oTableMap.NaturalKey)
         Else
            oColumnMap = oTableMap.Columns.Item(oTableMap.NaturalKeyLink)
         End If
         If (oColumnMap.IsTranslated) Then
            oColumnMap = GetTranslatedColumn(oColumnMap)
         End If
      End If

      Return oColumnMap

   End Function

End Class


Friend Class DtdWriter

   Private m_nTab As Integer = 0
   Private m_strTab As String = vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab
   Private m_strElement As String = ""
   Private m_strChildren As String = ""
   Private m_strDtdCache As String
   Private m_strFileName As String

   Public Sub OpenDtd(ByVal strFile As String)
      m_strFileName = strFile
   End Sub

   Public Sub WriteToFile()
      Dim oKfxFileSys As KfxRobustFilesystem
      oKfxFileSys = New KfxRobustFilesystem
      Using (New ComDisposer(oKfxFileSys))
         oKfxFileSys.WriteFile(m_strFileName, m_strDtdCache)
      End Using
   End Sub

   ''' <summary>
   ''' Only records the name, and EndElement writes the line. The name stays current afterwards, so
   ''' the AddAttribute calls that follow attach to this element.
   ''' </summary>
   Public Sub StartElement(ByRef strElement As String)
      m_strElement = strElement
   End Sub

   Public Sub AddChild(ByRef strChild As String)
      If Len(m_strChildren) > 0 Then
         m_strChildren = m_strChildren & ","
      End If
      ' Each child gets a trailing * and children are separated by commas. For example,
      ' AddChild(A) followed by AddChild(B) builds A*,B*.
      m_strChildren = m_strChildren & strChild & "*"
   End Sub

   Public Sub EndElement()
      ' With no children the element is declared EMPTY. The child list is cleared afterwards so
      ' the next element starts with none.
      If Len(m_strChildren) > 0 Then
         AddLine("<!ELEMENT " & m_strElement & " (" & m_strChildren & ")>")
         m_strChildren = ""
      Else
         AddLine("<!ELEMENT " & m_strElement & " EMPTY>")
      End If
   End Sub

   Public Sub AddAttribute(ByRef strAttribute As String, ByRef strType As String, ByRef strDefault As String)
      ' An attribute named xmlns, in any letter case, is skipped. An empty default gives #IMPLIED;
      ' any other default is quoted, as in <!ATTLIST T Flag (0|1) "0">. Attribute lines are
      ' indented one extra tab.
      If StrComp(strAttribute, "xmlns", CompareMethod.Text) <> 0 Then
         TabRight()
         If StrComp(strDefault, "", CompareMethod.Text) = 0 Then
            AddLine("<!ATTLIST " & m_strElement & " " & strAttribute & " " & strType & " #IMPLIED>")
         Else
            AddLine("<!ATTLIST " & m_strElement & " " & strAttribute & " " & strType & " " & """" & strDefault & """>")
         End If
         TabLeft()
      End If
   End Sub

   Public Sub AddComment(ByRef strComment As String)
      ' Comment text is wrapped by WrapLine at width 80, and each continuation line starts with
      ' two tabs.
      AddLine(vbTab & "<!-- " & WrapLine(strComment, 80, vbCrLf & vbTab & vbTab) & " -->")
   End Sub

   Private Sub AddLine(ByVal strLine As String)
      Dim i As Integer

      ' One tab for each indent level, and every line ends in CRLF.
      For i = 1 To m_nTab
         m_strDtdCache = m_strDtdCache & vbTab
      Next

      m_strDtdCache = m_strDtdCache & strLine & vbCrLf
   End Sub

   Private Sub TabRight()
      m_nTab = m_nTab + 1
   End Sub

   Private Sub TabLeft()
      m_nTab = m_nTab - 1
   End Sub

End Class
End Namespace
