' Reads one mapped table from an XmlDocument, treating each selected XML element as a row and its
' attributes as column values. OpenChild builds an XPath query from the table map, runs it against
' the document or against the current row, and hands the resulting node list to a new reader; the
' RowList setter then positions it on the first node. MoveNext advances an index into that list
' until Item returns Nothing, which IsEOF reports as end of data. Value lookups try the column's
' external name, then its old name, and fall back to the column default; the ImportExportEngine,
' when set, controls cleanup for older database versions.
Option Compare Text

Imports Galtarix.DBCopy.Schema
Imports Galtarix.IKdoLib
Imports System.Xml

Namespace IO

Partial Friend Class XmlReadTable
    Inherits IBaseTable

    Public Sub New()
        MyBase.New()
        ' Without an engine, ExternalValue skips the old-version line-break cleanup.
        m_oImportExportEngine = Nothing
    End Sub


    Public Property ImportExportEngine() As ImportExportEngine
        Get
            Return m_oImportExportEngine
        End Get
        Set(ByVal value As ImportExportEngine)
            m_oImportExportEngine = value
        End Set
    End Property

    WriteOnly Property RowList() As XmlNodeList
        Set(ByVal Value As XmlNodeList)
            m_oXRowList = Value
            ' An empty list leaves Row unset, so a new reader starts at end of data; a Nothing
            ' list leaves the row index untouched.
            If (Not m_oXRowList Is Nothing) Then
                If (m_oXRowList.Count > 0) Then
                    Row = m_oXRowList.Item(0)
                End If
                m_lRowNumber = 0
            End If
        End Set
    End Property

    WriteOnly Property Row() As XmlNode
        Set(ByVal Value As XmlNode)
            m_oXRow = Value
            ' m_oXElement follows the current row and is cleared at end of data, which makes
            ' ExternalValue return column defaults.
            If (Not m_oXRow Is Nothing) Then
                m_oXElement = m_oXRow
            Else
                If (Not m_oXElement Is Nothing) Then
                    m_oXElement = Nothing
                End If
            End If
        End Set
    End Property

    WriteOnly Property Document() As XmlDocument
        Set(ByVal Value As XmlDocument)
            m_oXDocument = Value
        End Set
    End Property

    Public Overrides ReadOnly Property RecordCount() As Integer
        Get
            If (m_oXRowList Is Nothing) Then
                RecordCount = 0
            Else
                RecordCount = m_oXRowList.Count
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property IsExternal() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Property TableMap() As TableMap
        Get
            Return m_oTableMap
        End Get
        Set(ByVal Value As TableMap)
            m_oTableMap = Value
        End Set
    End Property

    Default Public Overrides Property Value(ByVal strName As String) As String
        Get
            Return ExternalValue(m_oTableMap.Columns.Item(strName))
        End Get
        Set(ByVal Value As String)
            ExternalValue(m_oTableMap.Columns.Item(strName)) = Value
        End Set
    End Property

    Public Overrides Property ColumnValue(ByVal oColumn As ColumnMap) As String
        Get
            Dim strValue As String
            Dim nYear As Integer
            Dim nMonth As Integer
            Dim nDay As Integer
            Dim nHour As Short
            Dim nMinute As Short
            Dim nSecond As Short

            strValue = ExternalValue(oColumn)

            If (oColumn.ColumnType() = KfxDataType.kfxTYPE_TIME) Then
                ' Only the 21-character form with # at both ends is converted: year at positions 2
                ' to 5, month 7 to 8, day 10 to 11, hour 13 to 14, minute 16 to 17 and second 19
                ' to 20, with single separators between them; other strings are returned
                ' unchanged.
                If (Len(strValue) = 21) Then
                    If (Left(strValue, 1) = "#" And Right(strValue, 1) = "#") Then

                        nYear = CInt(Mid(strValue, 2, 4))
                        nMonth = CInt(Mid(strValue, 7, 2))
                        nDay = CInt(Mid(strValue, 10, 2))
                        nHour = CShort(Mid(strValue, 13, 2))
                        nMinute = CShort(Mid(strValue, 16, 2))
                        nSecond = CShort(Mid(strValue, 19, 2))

                        ' The date and time parts are added as OLE Automation day values and
                        ' turned back into a DateTime, then into text in the current culture's
                        ' default format.
                        strValue = CStr(System.DateTime.FromOADate(DateSerial(nYear, nMonth, nDay).ToOADate + TimeSerial(nHour, nMinute, nSecond).ToOADate))
                    End If
                End If
            End If

            Return strValue
        End Get
        Set(ByVal Value As String)
            ExternalValue(oColumn) = Value
        End Set
    End Property

    Public Overrides ReadOnly Property ColumnValueIsNull(ByVal oColumn As ColumnMap) As Boolean
        Get
            Dim oNamedItem As XmlNode
            ' And binds tighter than Or, so only string, blob and large-text columns without a
            ' database default can be null; all other columns report False.
            If (oColumn.HasDbDefault Or oColumn.ColumnType() <> KfxDataType.kfxTYPE_STRING And oColumn.ColumnType() <> KfxDataType.kfxTYPE_BLOB And oColumn.ColumnType() <> KfxDataType.kfxTYPE_ALFA_LARGE) Then
                Return False
            End If

            oNamedItem = m_oXElement.Attributes.GetNamedItem(oColumn.ExtName())
            If (oNamedItem Is Nothing And oColumn.HasOldNames()) Then oNamedItem = m_oXElement.Attributes.GetNamedItem(oColumn.OldExtName())
            ' A missing attribute under either name counts as null; a present one is null only if
            ' it was not specified in the document, as with a value supplied by a DTD default.
            If (oNamedItem Is Nothing) Then Return True
            ColumnValueIsNull = Not CType(oNamedItem, XmlAttribute).Specified
        End Get
    End Property

    Private Property ExternalValue(ByVal oColumn As ColumnMap) As String
        Get
            Dim strValue As String

            If (Not m_oXElement Is Nothing) Then
                If (m_oXElement.HasAttribute(oColumn.ExtName())) Then
                    strValue = m_oXElement.GetAttribute(oColumn.ExtName())
                    ' Ta bort vagnretur innan 3.0 eftersom CR hamnat först i tabellen'
                    If (Not Me.ImportExportEngine Is Nothing AndAlso Me.ImportExportEngine.OldDbVersion < 30) Then Return strValue.Replace(vbCr, "").TrimEnd(vbLf)
                    Return strValue
                ElseIf (oColumn.HasOldNames() AndAlso m_oXElement.HasAttribute(oColumn.OldExtName())) Then
                    strValue = m_oXElement.GetAttribute(oColumn.OldExtName())
                    ' Ta bort vagnretur innan 3.0 eftersom CR hamnat först i tabellen'
                    If (Not Me.ImportExportEngine Is Nothing AndAlso Me.ImportExportEngine.OldDbVersion < 30) Then Return strValue.Replace(vbCr, "").TrimEnd(vbLf)
                    Return strValue
                End If
            End If
            ' Reached when no row is current or when neither name is present as an attribute, so
            ' an absent attribute reads as the column default.
            Return oColumn.DefaultValue
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Public Overrides Sub SetColumnValue(ByRef oColumn As ColumnMap, ByVal strValue As String, ByRef bValueIsNull As Boolean)
        ColumnValue(oColumn) = strValue
    End Sub

    Public Overrides Sub SetColumnValueNull(ByRef oColumn As ColumnMap)
    End Sub

    Public Overrides Sub MoveNext()
        ' At end of data MoveNext does nothing; otherwise Item with an index past the last node
        ' returns Nothing, which ends iteration.
        If (m_oXRow Is Nothing) Then
            Return
        End If
        m_lRowNumber += 1
        Row = m_oXRowList.Item(m_lRowNumber)
    End Sub

    Public Overrides Function IsEOF() As Boolean
        IsEOF = (m_oXRow Is Nothing)
    End Function

    Public Overrides Function OpenChild(ByRef oTable As TableMap, ByVal strQuery As String, ByRef oParentKey As IndexedParentKeyData) As IBaseTable
        KfxAssert(oParentKey Is Nothing, "")

        Dim oXRead As XmlReadTable = New XmlReadTable()
        Dim strXQuery As String

        oXRead.TableMap = oTable
        oXRead.Document = m_oXDocument
        oXRead.ImportExportEngine = Me.ImportExportEngine

        ' A caller-supplied query is used as given. Otherwise the query is the external name,
        ' prefixed by the collection name when there is one, so collection Items and name Item
        ' give Items/Item; with no current row this becomes //Items/Item, which matches anywhere
        ' in the document.
        If (strQuery <> "") Then
            strXQuery = strQuery
        Else
            strXQuery = oTable.ExtName
            If (oTable.ExtCollectionName <> "") Then
                strXQuery = oTable.ExtCollectionName & "/" & strXQuery
            End If

            If (m_oXRow Is Nothing) Then
                strXQuery = "//" & strXQuery
            End If
        End If

        ' With a current row the query is relative to that row, so children are read only from
        ' inside the parent element.
        If (m_oXRow Is Nothing) Then
            oXRead.RowList = m_oXDocument.SelectNodes(strXQuery)
        Else
            oXRead.RowList = m_oXRow.SelectNodes(strXQuery)
            ' Falls back to the old names only when a row is current, no explicit query was given,
            ' nothing matched, and the table has an old name or an old external name.
            If (Not ((oTable.OldName() = "" And oTable.OldExtName() = "") Or oXRead.RecordCount() <> 0 Or strQuery <> "")) Then
                strXQuery = oTable.OldExtName()
                If (oTable.OldExtCollectionName = "") Then
                Else
                    strXQuery = oTable.OldExtCollectionName() & "/" & strXQuery
                End If

                oXRead.RowList = m_oXRow.SelectNodes(strXQuery)
            End If
        End If

        OpenChild = oXRead
    End Function

    Public Overrides Function SupportsJoins() As Boolean
        Return False
    End Function

    Public Overrides ReadOnly Property DBVersion() As Integer
        Get
            ' Reads the attribute through ExternalValue, so no date conversion applies, and relies
            ' on implicit conversion of the text to Integer.
            Return Value("DatabaseVersion")
        End Get
    End Property
End Class
End Namespace
