' Writes an HTML page that documents a table map and all the tables beneath it. Export writes the
' page head and the localized headings. ExportTableSchema then walks the tables depth first
' through the shared TableMapCollection. For each table it emits a heading and description, a list
' of child elements, a table of its columns, and then the children's own sections. Each piece is
' appended to HtmlFile as soon as it is built, and the closing tags go last. Export uses HtmlFile,
' TableMapCollection and CallStack as set beforehand.
Option Compare Text
Imports Galtarix.DBCopy.My.Resources
Imports Galtarix.RENLETEC.Error
Imports Galtarix.RENLETEC.Interop

Imports Galtarix.KfxFileSys

Namespace IO
Friend Class HtmlDump
 
   ' Property-backing data storage
   Private m_oTableMapCollection As Schema.TableMapCollection
   Private m_strHtmlFile As String
   Private m_oCallStack As Galtarix.DBCopy.CallStack
   ''' <summary>
   ''' Names of the tables already described in this export. List.Contains compares names exactly,
   ''' without Option Compare Text, so names that differ only in letter case count as different.
   ''' </summary>
   Private m_oTableNameList As List(Of String)

   ''' <summary>
   ''' Localized labels, read from the project resources when the object is created.
   ''' </summary>
   Private m_strDescription As String = str6000
   Private m_strChildElements As String = str6001
   Private m_strAttributes As String = str6002
   Private m_strAttributeName As String = str6003
   Private m_strAttributeDefault As String = str6004
   Private m_strAttributeType As String = str6005
   Private m_strAttributeDesc As String = str6006
   ''' <summary>
   ''' Format string filled with the resolved column's name as {0} and the translation table's
   ''' external name as {1}.
   ''' </summary>
   Private m_strTrans1 As String = str6007
   ''' <summary>
   ''' Format string filled with the member table's external name as {0}.
   ''' </summary>
   Private m_strCollDesc1 As String = str6010

   ''' <summary>
   ''' Product tokens are replaced only in the first two headings.
   ''' </summary>
   Private m_strHeading1 As String = KfxResourceManager.ReplaceProductTokens(str6012)
   Private m_strHeading2 As String = KfxResourceManager.ReplaceProductTokens(str6013)
   Private m_strHeading3 As String = str6014
   Private m_strHeading4 As String = str6015

   ''' <summary>
   ''' Labels for the Type column. These are fixed English text, not resources.
   ''' </summary>
   Private m_strTypeLong As String = "Integer (Long)"
   Private m_strTypeShort As String = "Integer (Short)"
   Private m_strTypeFloat As String = "Float"
   Private m_strTypeDateTime As String = "DateTime"
   Private m_strtypeBLOB As String = "Binary"
   Private m_strTypeBoolean As String = "Boolean"
   Private m_strTypeString As String = "String"

   Public WriteOnly Property TableMapCollection() As Schema.TableMapCollection
      Set(ByVal value As Schema.TableMapCollection)
         m_oTableMapCollection = value
      End Set
   End Property

   WriteOnly Property HtmlFile() As String
      Set(ByVal strHtmlFileValue As String)
         m_strHtmlFile = strHtmlFileValue
      End Set
   End Property

   WriteOnly Property CallStack() As CallStack
      Set(ByVal oValue As CallStack)
         m_oCallStack = oValue
      End Set
   End Property

   Public Sub Export(ByRef oTable As Schema.TableMap)
      ' Any error jumps to ErrHandler, which pops one CallStack level and re-raises the error with
      ' its number, source and description.
      On Error GoTo ErrHandler

      Dim oKfxFileSys As KfxRobustFilesystem
      Dim strHtml As String = "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 3.2//EN"">" & vbCrLf & _
                               "<HTML>" & vbCrLf & _
                               "<Head>" & vbCrLf & _
                               "   <TITLE>" & oTable.ExtName & "</Title>" & vbCrLf & _
                               "<Body>" & vbCrLf

      oKfxFileSys = New KfxRobustFilesystem
      Using oDisposer As New ComDisposer(oKfxFileSys)
         ' WriteFile starts the file with the head, and every later piece is added with
         ' AppendStringToFile.
         oKfxFileSys.WriteFile(m_strHtmlFile, strHtml)

         m_oCallStack.EnterTable("ExportHTML")
         ExportHeading()

         ' A new list on each Export, so tables described in an earlier call are described again.
         m_oTableNameList = New List(Of String)
         ExportTableSchema(oTable)
         strHtml = vbCrLf & "</Body>" & vbCrLf & _
                             "</HTML>" & vbCrLf

         oKfxFileSys.AppendStringToFile(m_strHtmlFile, strHtml)
         m_oCallStack.ExitTable()
         ' Return ends the normal path before the handler label is reached, and leaving the Using
         ' block disposes the ComDisposer.
         Return
      End Using

ErrHandler:
      m_oCallStack.ExitTable()
      Err.Raise(Err.Number, Err.Source, Err.Description)

   End Sub

   Private Sub ExportHeading()
      Const kfxParagraph As String = "<P>"

      Dim strHtml As String
      Dim oKfxFileSys As KfxRobustFilesystem

      ' Heading 1 goes in H1, and headings 2 to 4 each follow a paragraph tag.
      strHtml = "<H1>" & m_strHeading1 & "</H1>" & vbCrLf & _
                kfxParagraph & vbCrLf & _
                m_strHeading2 & vbCrLf & _
                kfxParagraph & vbCrLf & _
                m_strHeading3 & vbCrLf & _
                kfxParagraph & vbCrLf & _
                m_strHeading4 & vbCrLf

      oKfxFileSys = New KfxRobustFilesystem
      Using (New ComDisposer(oKfxFileSys))
         oKfxFileSys.AppendStringToFile(m_strHtmlFile, strHtml)
      End Using

   End Sub

   Private Sub ExportTableSchema(ByRef oTable As Schema.TableMap)
      Dim strHtml As String
      Dim oKfxFileSys As KfxRobustFilesystem

      m_oCallStack.EnterTable(oTable.ExtName)

      strHtml = String.Empty
      ' The skip also ends recursion when child lists lead back to an ancestor. The ExitTable in
      ' the skip branch balances the EnterTable above.
      If (m_oTableNameList.Contains(oTable.ExtName)) Then
         ' Somewhere, this table is being used more than once.
         ' We've already described it, so there's no point in doing it again.
         m_oCallStack.ExitTable()
         Exit Sub
      End If

      m_oTableNameList.Add(oTable.ExtName)

      ' A table with a collection name first gets a section for the collection. That section
      ' describes it with m_strCollDesc1 and lists the table as its only child element.
      If (oTable.ExtCollectionName <> "") Then
         strHtml = "<P>&nbsp<P>&nbsp<H2>" & oTable.ExtCollectionName & "</H2>" & _
                   m_strDescription & String.Format(m_strCollDesc1, oTable.ExtName) & _
                   "<H3>" & m_strChildElements & "</H3>" & oTable.ExtName
      End If

      strHtml = strHtml & _
                "<P>&nbsp<P>&nbsp<H2>" & oTable.ExtName & "</H2>" & _
                m_strDescription & oTable.Description

      oKfxFileSys = New KfxRobustFilesystem
      Using (New ComDisposer(oKfxFileSys))
         oKfxFileSys.AppendStringToFile(m_strHtmlFile, strHtml)
      End Using

      ' The page order is child list, then column table, then each child's full section, so
      ' sections appear depth first.
      ExportChildStructure(oTable)
      ExportColumnDefinitions(oTable)
      ExportChildDefinitions(oTable)

      m_oCallStack.ExitTable()

   End Sub

   Private Sub ExportColumnDefinitions(ByRef oTable As Schema.TableMap)
      Dim strHeading As String
      Dim strHtml As String
      Dim oColumnMap As Schema.ColumnMap
      Dim oKfxFileSys As KfxRobustFilesystem
      Dim oDisposer As ComDisposer

      ' table and attribute names (columns)
      strHeading = vbCrLf & "<H3>" & m_strAttributes & "</H3>" & vbCrLf & _
                   "<TABLE BORDER=1>" & vbCrLf & _
                   "   <TR BGCOLOR=""#EEEEEE"">" & vbCrLf & _
                   "      <TH>" & m_strAttributeName & "</TH>" & vbCrLf & _
                   "      <TH>" & m_strAttributeType & "</TH>" & vbCrLf & _
                   "      <TH>" & m_strAttributeDefault & "</TH>" & vbCrLf & _
                   "      <TH>" & m_strAttributeDesc & "</TH>" & vbCrLf

      oKfxFileSys = New KfxRobustFilesystem
      oDisposer = New ComDisposer(oKfxFileSys)
      Using (oDisposer)
         ' Output the table and attribute names (columns)
         oKfxFileSys.AppendStringToFile(m_strHtmlFile, strHeading)

         ' For each column:
         For Each oColumnMap In oTable.Columns
            m_oCallStack.Column = oColumnMap.ExtName
            ' Only IgnoreExternal filters columns here, unlike the DTD, which also applies the
            ' IsPubBatchDefIdColumn and primary-key rules. Each cell ends in &nbsp so it is never
            ' empty, and the description cell is left open for a translation note.
            If Not oColumnMap.IgnoreExternal Then
               ' Attribute name
               strHtml = "   <TR>" & vbCrLf & _
                         "       <TD>" & oColumnMap.ExtName & _
                             "&nbsp</TD>" & vbCrLf & _
                         "       <TD>" & GetColumnType(oColumnMap) & _
                             "&nbsp</TD>" & vbCrLf & _
                         "       <TD>" & oColumnMap.DefaultValue & _
                             "&nbsp</TD>" & vbCrLf & _
                         "       <TD>" & oColumnMap.Description & _
                             "&nbsp" & vbCrLf

               ' Adds a paragraph naming the column this one resolves to and the translation table
               ' it comes from.
               If (oColumnMap.IsTranslated) Then
                  strHtml = strHtml & "<P>" & _
                  String.Format(m_strTrans1, GetTranslatedColumn(oColumnMap).ExtName, m_oTableMapCollection.Item(oColumnMap.TranslateTable).ExtName)
               End If

               strHtml = strHtml & "       </TD>" & vbCrLf & _
                         "   </TR>" & vbCrLf

               oKfxFileSys.AppendStringToFile(m_strHtmlFile, strHtml)
            End If
         Next ' column

         ' The closing tag is written even when no column passed the filter, leaving only the
         ' header row.
         oKfxFileSys.AppendStringToFile(m_strHtmlFile, "</Table>" & vbCrLf)
      End Using
   End Sub

   ' GetColumnType - Get the standard column type to return
   Private Function GetColumnType(ByRef oColumn As Schema.ColumnMap) As String
      Dim kdt As Galtarix.IKdoLib.KfxDataType

      ' A translated column shows the type of its final resolved column. For example, a kdtLong
      ' column that resolves to a kdtString natural key is shown as String.
      If oColumn.IsTranslated Then
         kdt = GetTranslatedColumn(oColumn).ColumnType
      Else
         kdt = oColumn.ColumnType
      End If

      Select Case (kdt)
         Case Galtarix.IKdoLib.KfxDataType.kdtBool
            Return m_strTypeBoolean

         ' Byte and long types are reported as Integer (Long). Character types, and any type not
         ' listed, fall to String.
         Case Galtarix.IKdoLib.KfxDataType.kdtByte, Galtarix.IKdoLib.KfxDataType.kdtLong
            Return m_strTypeLong

         ' For example, kdtUShort shows as Integer (Short), and kdtDouble below shows as Float.
         Case Galtarix.IKdoLib.KfxDataType.kdtShort, Galtarix.IKdoLib.KfxDataType.kdtUShort
            Return m_strTypeShort

         Case Galtarix.IKdoLib.KfxDataType.kdtFloat, Galtarix.IKdoLib.KfxDataType.kdtDouble
            Return m_strTypeFloat

         Case Galtarix.IKdoLib.KfxDataType.kdtDateTime
            Return m_strTypeDateTime

         Case Galtarix.IKdoLib.KfxDataType.kdtBlob
            Return m_strtypeBLOB

         Case Else
            Return m_strTypeString
      End Select

   End Function

   ' ExportChildDefinitions - Loops through children of olwTable, and calls ExportTableSchema for each

   Private Sub ExportChildDefinitions(ByRef oTable As Schema.TableMap)
      Dim colChildren As List(Of String)
      Dim oTableMap As Schema.TableMap
      Dim strChild As String

      colChildren = oTable.Children

      If colChildren.Count > 0 Then
         For Each strChild In colChildren

            oTableMap = m_oTableMapCollection.Item(strChild)
            ExportTableSchema(oTableMap)
         Next
      End If
   End Sub

   ''' <summary>
   ''' Lists each child by its collection name when it has one, otherwise by its own name, matching
   ''' the element used in the DTD. A table with no children gets neither the heading nor the list.
   ''' </summary>
   Private Sub ExportChildStructure(ByRef oTable As Schema.TableMap)
      Dim oChildTableMap As Schema.TableMap
      Dim strHtml As String
      Dim strLinkElement As String
      Dim colChildren As List(Of String)
      Dim strChild As String
      Dim oKfxFileSys As KfxRobustFilesystem
      Dim oDisposer As ComDisposer

      colChildren = oTable.Children

      If colChildren.Count > 0 Then

         strHtml = vbCrLf & _
                   "<H3>" & m_strChildElements & "</H3>"
         oKfxFileSys = New KfxRobustFilesystem
         oDisposer = New ComDisposer(oKfxFileSys)

         Using (oDisposer)
            oKfxFileSys.AppendStringToFile(m_strHtmlFile, strHtml)

            For Each strChild In colChildren
               oChildTableMap = m_oTableMapCollection.Item(strChild)

               If oChildTableMap.ExtCollectionName <> "" Then
                  strLinkElement = oChildTableMap.ExtCollectionName
               Else
                  strLinkElement = oChildTableMap.ExtName
               End If

               oKfxFileSys.AppendStringToFile(m_strHtmlFile, "<P>" & strLinkElement & vbCrLf)
            Next
         End Using
      End If
   End Sub

   Private Function GetTranslatedColumn(ByRef oColumn As Schema.ColumnMap) As Schema.ColumnMap
      Dim oTableMap As Schema.TableMap

      ' Looks in TranslateTable for its NaturalKey column, or the NaturalKeyLink column when
      ' NaturalKey is empty, and recurses while that column is itself translated. An untranslated
      ' column gives Nothing.
      If oColumn.IsTranslated Then
         Dim oColumnMap As Schema.ColumnMap
         oTableMap = m_oTableMapCollection.Item(oColumn.TranslateTable)
         If (Len(oTableMap.NaturalKey) > 0) Then
            oColumnMap = oTableMap.Columns.Item(oTableMap.NaturalKey)
         Else
            oColumnMap = oTableMap.Columns.Item(oTableMap.NaturalKeyLink)
         End If
         If (oColumnMap.IsTranslated) Then
            oColumnMap = GetTranslatedColumn(oColumnMap)
         End If
         Return oColumnMap
      Else
         Return Nothing
      End If
   End Function
End Class
End Namespace
