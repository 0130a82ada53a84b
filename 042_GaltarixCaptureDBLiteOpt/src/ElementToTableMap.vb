' Builds case-insensitive lookup tables over the fields of one table wrapper, so that callers can
' find a column by its attribute name. Init must run before any property is read, because it
' stores the table and fills the attribute, order-by, full-attribute and indexed-parent
' collections in one pass through InitColumns. MandatoryColumns and PrimaryKeyField are worked out
' on first read and cached. Recordsets stored per parent column through the default property stay
' in this object until Dispose releases them.
Option Compare Text
Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports Galtarix.CaptureDataObjects

Friend Class ElementToTableMap
    Implements IDisposable

#Region "Member variables"
    Private m_oKfxTable As KfxTableWrapper = Nothing
    ''' <summary>
    ''' Holds every field of the table, keyed by ExternalName when it is non-empty and by Name
    ''' otherwise; a later field with the same key replaces an earlier one.
    ''' </summary>
    Private m_oAttributeToColumnMap As Dictionary(Of String, KfxFieldWrapper) = Nothing
    ''' <summary>
    ''' Filled by InitColumns with the fields that are not primary keys, not ignored and not linked
    ''' to a parent table, plus every field that has an external name.
    ''' </summary>
    Private m_oFullAttrColl As Dictionary(Of String, KfxFieldWrapper) = Nothing

    ''' <summary>
    ''' Stays Nothing until MandatoryColumns is first read, and is reset to Nothing if building it
    ''' fails.
    ''' </summary>
    Private m_oMandatoryColl As Dictionary(Of String, KfxFieldWrapper)
    Private m_oOrderByColl As Dictionary(Of String, KfxFieldWrapper)
    ''' <summary>
    ''' Cached only once a match is found; while it is Nothing, every read of PrimaryKeyField
    ''' searches the fields again.
    ''' </summary>
    Private m_oPrimaryKeyField As KfxFieldWrapper
    ''' <summary>
    ''' Stays Nothing unless at least one field is flagged IndexedParentKey, which is what Indexed
    ''' reports.
    ''' </summary>
    Private m_oIndexedParentColumns As List(Of KfxFieldWrapper)
    ''' <summary>
    ''' Keyed by the parent column's Name and created on the first assignment through the default
    ''' property.
    ''' </summary>
    Private m_oIndexedRecordsets As Dictionary(Of String, IKdoLib.IKdoRecordset)
#End Region


#Region "Constructors/Destructors"
    ''' <summary>
    ''' Leaves every collection empty; Init must follow before the map is used.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Overloads Sub Init(ByRef oKfxTable As KfxTableWrapper)
        m_oKfxTable = oKfxTable
        ' Created before InitColumns runs, because InitColumns writes every field into this map.
        m_oAttributeToColumnMap = New Dictionary(Of String, KfxFieldWrapper)(System.StringComparer.OrdinalIgnoreCase)

        InitColumns()
    End Sub

#End Region

#Region "Properties"
    Public ReadOnly Property KfxTable() As KfxTableWrapper
        Get
            Return m_oKfxTable
        End Get
    End Property

    ''' <summary>
    ''' Returns the live dictionary, so any change a caller makes is seen by every other user of
    ''' this map.
    ''' </summary>
    Public ReadOnly Property AttributeToColumnMap() As Dictionary(Of String, KfxFieldWrapper)
        Get
            Return m_oAttributeToColumnMap
        End Get
    End Property

    Public ReadOnly Property OrderByColumns() As Dictionary(Of String, KfxFieldWrapper)
        Get
            Return m_oOrderByColl
        End Get
    End Property

    ''' <summary>
    ''' Built on first read: for BatchPage it holds the four color and extension columns, for
    ''' BatchDocument only FormDefID, and for any other table it stays empty. Each key must exist in
    ''' the attribute map. For example, a BatchPage table with no "Extension" column throws from
    ''' AddMandatoryColumn, the Catch drops the partial result, and the next read tries again.
    ''' </summary>
    Public ReadOnly Property MandatoryColumns() As Dictionary(Of String, KfxFieldWrapper)
        Get
            Dim strKey As String

            If Not (m_oMandatoryColl Is Nothing) Then
                Return m_oMandatoryColl
            End If

            m_oMandatoryColl = New Dictionary(Of String, KfxFieldWrapper)(System.StringComparer.OrdinalIgnoreCase)
            Try
            Select Case (m_oKfxTable.TableNameEnum)
                Case CustomTableName.BatchPage
                    strKey = "ColorImage"
                    AddMandatoryColumn(strKey)

                    strKey = "ColorProcessed"
                    AddMandatoryColumn(strKey)

                    strKey = "ColorThresholded"
                    AddMandatoryColumn(strKey)

                    strKey = "Extension"
                    AddMandatoryColumn(strKey)

                Case CustomTableName.BatchDocument
                    strKey = "FormDefID"
                    AddMandatoryColumn(strKey)
            End Select
            Catch
                ' Drop the partly built collection so the next read builds it again.
                m_oMandatoryColl = Nothing
                Throw
            End Try

            Return m_oMandatoryColl

        End Get
    End Property


    ''' <summary>
    ''' Picks the first field flagged PrimaryKey or PreservePrimaryKey. If there is none, it hands
    ''' the first field with CustomFilterRoutine set to IdentityRoutine and keeps whatever that
    ''' returns. If the result is still Nothing and the table is BatchField, it falls back to the
    ''' BatchFieldID field.
    ''' </summary>
    Public ReadOnly Property PrimaryKeyField() As KfxFieldWrapper
        Get
            Dim oField As KfxFieldWrapper
            Dim nIndex As Integer
            Dim oCDR As ACDataCustomRoutines

            If m_oPrimaryKeyField Is Nothing Then
                ' A table with no fields throws error 11001 before any search runs.
                If (m_oKfxTable.FieldCount = 0) Then
                    Dim strMsg As String = GetErrorMessage(11001, "No fields found in PrimaryKeyField")
                    Throw New Galtarix.Capture.SDK.Data.OptimizedCustomModuleException(strMsg, CType(11001, Galtarix.Capture.SDK.Data.ACDataElementErrorValue))
                End If

                For nIndex = 0 To m_oKfxTable.FieldCount - 1
                    oField = m_oKfxTable.Field(nIndex)
                    If (oField.PrimaryKey OrElse oField.PreservePrimaryKey) Then
                        m_oPrimaryKeyField = oField
                        Exit For
                    End If
                Next

                oCDR = New ACDataCustomRoutines
                If (m_oPrimaryKeyField Is Nothing) Then
                    For nIndex = 0 To m_oKfxTable.FieldCount - 1
                        oField = m_oKfxTable.Field(nIndex)
                        If oField.CustomFilterRoutine Then
                            ' The routine's result becomes the key as it is returned; if it is
                            ' Nothing, the BatchField fallback below still gets its turn.
                            m_oPrimaryKeyField = oCDR.IdentityRoutine(m_oKfxTable.TableNameEnum, oField)
                            oCDR = Nothing
                            Exit For
                        End If
                    Next
                End If

                ' BatchField is a special case that doesn't have a primary key, yet the BatchFieldID field needs
                ' to be treated as a PrimaryKey field as if it were (to identify existing rows).
                If m_oPrimaryKeyField Is Nothing And m_oKfxTable.TableNameEnum = CustomTableName.BatchField Then
                    For nIndex = 0 To m_oKfxTable.FieldCount - 1
                        oField = m_oKfxTable.Field(nIndex)
                        If oField.FieldNameEnum = CustomFieldName.BatchFieldID Then
                            m_oPrimaryKeyField = oField
                            Exit For
                        End If
                    Next
                End If
            End If

            Return m_oPrimaryKeyField

        End Get

    End Property


    Public ReadOnly Property FullAttributeList() As Dictionary(Of String, KfxFieldWrapper)
        Get
            Return m_oFullAttrColl
        End Get
    End Property


    Public ReadOnly Property Indexed() As Boolean
        Get
            Return m_oIndexedParentColumns IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' The parent column is resolved first, so the rules of IndexedParentColumn apply. The getter
    ''' returns Nothing when no recordset has been stored for that column. Call this only when
    ''' Indexed is True, because the parent column list is read without a null check.
    ''' </summary>
    Default Public Property IndexedRecordset(ByVal strParentTableName As String) As IKdoLib.IKdoRecordset
        Get
            Dim oParentColumn As KfxFieldWrapper

            oParentColumn = IndexedParentColumn(strParentTableName)
            If (Not IsNothing(m_oIndexedRecordsets)) AndAlso (m_oIndexedRecordsets.ContainsKey(oParentColumn.Name)) Then
                Return m_oIndexedRecordsets(oParentColumn.Name)
            End If

            Return Nothing
        End Get

        Set(ByVal value As IKdoLib.IKdoRecordset)
            Dim oParentColumn As KfxFieldWrapper
            oParentColumn = IndexedParentColumn(strParentTableName)

            If (m_oIndexedRecordsets Is Nothing) Then
                m_oIndexedRecordsets = New Dictionary(Of String, IKdoLib.IKdoRecordset)(System.StringComparer.OrdinalIgnoreCase)
            End If

            ' Assigning again for the same parent column replaces the earlier entry.
            m_oIndexedRecordsets(oParentColumn.Name) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the first order-by column that the dictionary enumerates, or Nothing when no field
    ''' is flagged OrderBy.
    ''' </summary>
    Public ReadOnly Property IndexedOrderColumn() As KfxFieldWrapper
        Get
            If OrderByColumns.Count > 0 Then
                Return OrderByColumns.Values(0)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' With exactly one indexed parent column, that column is returned whatever table name is
    ''' passed. Otherwise the column whose ParentKeyTable equals the name is returned, compared
    ''' case-insensitively because of Option Compare Text. For example, with columns for "Batch" and
    ''' "BatchDocument", asking for "batchdocument" returns the second column, and asking for
    ''' "Folder" throws 11001.
    ''' </summary>
    Public ReadOnly Property IndexedParentColumn(ByVal strParentTableName As String) As KfxFieldWrapper
        Get
            Dim oParentColumn As KfxFieldWrapper

            If m_oIndexedParentColumns.Count = 1 Then
                Return m_oIndexedParentColumns(0)
            End If

            For Each oParentColumn In m_oIndexedParentColumns
                If oParentColumn.ParentKeyTable = strParentTableName Then
                    Return oParentColumn
                End If
            Next
            Dim strMsg As String = GetErrorMessage(11001, "Can't find parent field for parent table " + strParentTableName)
            Throw New Galtarix.Capture.SDK.Data.OptimizedCustomModuleException(strMsg, CType(11001, Galtarix.Capture.SDK.Data.ACDataElementErrorValue))

        End Get
    End Property
#End Region


#Region "Private Methods"
    ''' <summary>
    ''' The dictionary indexer throws when the column key is missing, and Add throws when the key is
    ''' already present.
    ''' </summary>
    Private Sub AddMandatoryColumn(ByRef strColumnKey As String)
        m_oMandatoryColl.Add(strColumnKey, m_oAttributeToColumnMap(strColumnKey))
    End Sub

    ''' <summary>
    ''' Walks the fields in table order. Each field gets a key, is added to the attribute map and,
    ''' if its flags allow, to the order-by, full-attribute and indexed-parent collections.
    ''' </summary>
    Private Sub InitColumns()
        Dim nFieldCount As Integer
        Dim oColumn As KfxFieldWrapper
        Dim strColumnKey As String

        m_oOrderByColl = New Dictionary(Of String, KfxFieldWrapper)(System.StringComparer.OrdinalIgnoreCase)
        m_oFullAttrColl = New Dictionary(Of String, KfxFieldWrapper)(System.StringComparer.OrdinalIgnoreCase)
        nFieldCount = m_oKfxTable.FieldCount

        For nIndex As Integer = 1 To nFieldCount
            oColumn = m_oKfxTable.Field(nIndex - 1)
            strColumnKey = oColumn.Name

            If oColumn.ExternalName <> "" Then
                strColumnKey = oColumn.ExternalName
            End If
            m_oAttributeToColumnMap(strColumnKey) = oColumn
            If (oColumn.OrderBy) Then
                m_oOrderByColl(strColumnKey) = oColumn
            End If

            ' A field is left out only when it is a primary key, ignored, or parent-linked and
            ' also has no external name; a primary-key field with ExternalName "DocId" is still
            ' listed under "DocId".
            If ((oColumn.PrimaryKey Or oColumn.Ignore Or (oColumn.ParentKeyTable <> "")) = False) Or
               (oColumn.ExternalName <> "") Then
                m_oFullAttrColl(strColumnKey) = oColumn
            End If
            If (oColumn.IndexedParentKey) Then
                ' The list is created only when the first indexed parent field turns up, so
                ' Indexed stays False for tables without one.
                If (m_oIndexedParentColumns Is Nothing) Then
                    m_oIndexedParentColumns = New List(Of KfxFieldWrapper)
                End If

                m_oIndexedParentColumns.Add(oColumn)
            End If
        Next
    End Sub
#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' To detect redundant calls


    ''' <summary>
    ''' Runs its cleanup once, because disposedValue stops repeat calls. Stored recordsets are
    ''' released only when disposing is True, and the dictionary is then cleared.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Need to release the recordsets.
                If (Not m_oIndexedRecordsets Is Nothing) Then
                    If (m_oIndexedRecordsets.Count > 0) Then
                        For Each rs As IKdoLib.KdoRecordset In m_oIndexedRecordsets.Values
                            ' Only entries that are COM objects are released; any other entry is
                            ' just dropped by the Clear below.
                            If Marshal.IsComObject(rs) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(rs)
                        Next
                        m_oIndexedRecordsets.Clear()
                    End If
                End If
            End If

            ' Prevent further calls to this object
            Me.disposedValue = True
        End If
    End Sub
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(true)
        ' Tells the runtime that no finalizer work remains for this instance.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
