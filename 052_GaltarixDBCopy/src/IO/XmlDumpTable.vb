' Writes one mapped table as XML through a shared XmlDump writer, each row becoming an element and
' each column value an attribute on it. GetNewRow closes the previous row element, opens the
' collection element once and then opens the next row element, so column setters must follow
' GetNewRow to land on that row. The row counter in m_lRecordsAdded records whether a row element
' is still open, and DisposeManaged uses it with m_bDumpedCollection to close the last row and
' then the collection. Child tables share the same writer, so their elements are written inside
' whatever element the parent has open.
Option Compare Text

Imports Galtarix.DBCopy.Schema
Imports Galtarix.IKdoLib
Imports Galtarix.RENLETEC.Xml


Namespace IO

Partial Friend Class XmlDumpTable
    Inherits IBaseTable

    ''' <summary>
    ''' The open row element is ended before its enclosing collection element, the reverse of the
    ''' order GetNewRow opened them.
    ''' </summary>
    Public Overrides Sub DisposeManaged()
        MyBase.DisposeManaged()

        If Not m_oXmlDump Is Nothing Then
            If m_lRecordsAdded > 0 Then m_oXmlDump.EndElement(m_oTableMap.ExtName)   ' This element not yet closed'
            If m_bDumpedCollection Then m_oXmlDump.EndElement(m_oTableMap.ExtCollectionName)
            m_oXmlDump = Nothing
        End If
    End Sub

    Public WriteOnly Property XmlDump() As XmlDump
        Set(ByVal Value As XmlDump)
            m_oXmlDump = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the row counter; setting it to zero or less makes GetNewRow and DisposeManaged skip
    ''' closing a row element.
    ''' </summary>
    Public Overrides Property OrderNumber() As Integer
        Get
            OrderNumber = m_lRecordsAdded
        End Get
        Set(ByVal Value As Integer)
            m_lRecordsAdded = Value
        End Set
    End Property

    Public Overrides ReadOnly Property IsExternal() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Property TableMap() As TableMap
        Get
            TableMap = m_oTableMap
        End Get
        Set(ByVal oMap As TableMap)
            m_oTableMap = oMap
        End Set
    End Property

    Default Public Overrides Property Value(ByVal strName As String) As String
        Get
            Return ""
        End Get
        Set(ByVal strValue As String)
            ' Maps the internal column name to its external name and writes the attribute
            ' directly, so unlike ColumnValue no boolean or time conversion or default check is
            ' applied.
            ExternalValue(m_oTableMap.Columns.Item(strName).ExtName()) = strValue
        End Set
    End Property

    Public Overrides Property ColumnValue(ByVal oColumn As ColumnMap) As String
        Get
            Return ""
        End Get
        Set(ByVal Value As String)
            Dim oDate As Date
            Dim fCHAR As Char

            Select Case oColumn.ColumnType()
                Case KfxDataType.kfxTYPE_BOOL
                    ' True is compared as its string form under text comparison, so "true" or
                    ' "TRUE" becomes 1 and "false" becomes 0; any other text is written unchanged.
                    If StrComp(Value, True, CompareMethod.Text) = 0 Then
                        Value = CStr(1)
                    ElseIf StrComp(Value, False, CompareMethod.Text) = 0 Then
                        Value = CStr(0)
                    End If
                Case KfxDataType.kfxTYPE_TIME
                    If Len(Value) > 0 Then
                        ' Values already containing # are left as they are; otherwise a particular
                        ' character followed by a period is removed before parsing, and the date
                        ' is rewritten in the format from DataElement.GetDateFormat.
                        If InStr(Value, "#") = 0 Then
                            fCHAR = ChrW(1075)
                            Value = Replace(Value, fCHAR & ".", "")
                            oDate = CDate(Value)
                            Value = oDate.ToString(DataElement.GetDateFormat())
                        End If
                    End If
            End Select

            ' A value equal to the column default is not written; XmlReadTable returns
            ' DefaultValue for a missing attribute, so the value comes back on import. Under
            ' Option Compare Text this equality ignores case.
            If (oColumn.HasDefault() And oColumn.DefaultValue() = Value) Then
                Exit Property
            End If

            ExternalValue(oColumn.ExtName()) = Value
        End Set
    End Property

    Private WriteOnly Property ExternalValue(ByVal strName As String) As String
        Set(ByVal Value As String)
            m_oXmlDump.AddAttribute(strName, Value)
        End Set
    End Property

    Public Overrides ReadOnly Property ColumnValueIsNull(ByVal oColumn As ColumnMap) As Boolean
        Get
            ColumnValueIsNull = False
        End Get
    End Property

    Public Overrides Sub SetColumnValue(ByRef oColumn As ColumnMap, ByVal strValue As String, ByRef bValueIsNull As Boolean)
        ColumnValue(oColumn) = strValue
    End Sub

    Public Overrides Sub SetColumnValueNull(ByRef oColumn As ColumnMap)
    End Sub

    Public Overrides Function GetNewRow(ByVal strPreserveValue As String) As Boolean
        Dim strElement As String

        ' The previous row is closed here rather than after its values were set, which leaves it
        ' open while child tables write into it.
        If m_lRecordsAdded > 0 Then m_oXmlDump.EndElement(m_oTableMap.ExtName)
        m_lRecordsAdded += 1

        If m_bDumpedCollection = False Then
            strElement = m_oTableMap.ExtCollectionName
            ' With an empty collection name no wrapper element is written, and this check repeats
            ' on every row.
            If Len(strElement) > 0 Then
                m_oXmlDump.StartElement(strElement)
                m_bDumpedCollection = True
            End If
        End If

        m_oXmlDump.StartElement(m_oTableMap.ExtName)
        Return True
    End Function

    Public Overrides Sub Update()
    End Sub

    Public Overrides Function OpenChild(ByRef oTable As TableMap, ByVal strQuery As String, ByRef oParentKey As IndexedParentKeyData) As IBaseTable
        KfxAssert(oParentKey Is Nothing, "")

        Dim oChildTable As XmlDumpTable = New XmlDumpTable()
        oChildTable.TableMap = oTable
        oChildTable.XmlDump = m_oXmlDump
        Return oChildTable
    End Function

    Public Overrides Function SupportsJoins() As Boolean
        Return False
    End Function

    Public Overrides ReadOnly Property DBVersion() As Integer
        Get
            ' The Value getter here always returns an empty string, so Val yields 0.
            Return CInt(Val(Value("DatabaseVersion")))
        End Get
    End Property
End Class
End Namespace
