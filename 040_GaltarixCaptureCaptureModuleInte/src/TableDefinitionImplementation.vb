' Wraps tables and table definitions for COM clients as a tree of thin objects. Tables gives Table
' objects, each Table gives its TableRows, and each TableRow gives its IndexFields;
' TableDefinitions gives TableDefinition objects that hold a name and a label. Every class owns an
' Implementation, bound through a Friend ApiInterface setter, and reads values by numeric id.
' Child wrappers are created on each access from an object the Implementation returns, and are
' Nothing when that object does not convert to an API interface. Table also adds and deletes rows
' by passing row API objects back through numbered methods. After Dispose, public members throw
' ObjectDisposedException.
Imports System.Runtime.InteropServices
#Region "Table Definitions object"

#Region "Table Row object"
''' <exclude />
''' <summary>
''' This is the table row object.
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.None)> _
<ProgId("CaptureModule.TableRow")> <Guid("F797DC83-EB60-11E1-9374-005056C00008")> _
Public Class TableRow
    Implements ITableRow, System.IDisposable

    ''' <summary>
    ''' This row owns the Implementation: it is created in the constructor and disposed along with
    ''' the row.
    ''' </summary>
    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False

    ''' <summary>
    ''' This constructor is Friend, so rows come only from TableRows.Item and Table.AddTableRow,
    ''' which bind the API interface straight after.
    ''' </summary>
    Friend Sub New()
        m_oImplementation = New Implementation
    End Sub

    ''' <exclude />
    Friend Property ApiInterface() As Galtarix.Kacui.IOleApiBase
        Set(ByVal value As Galtarix.Kacui.IOleApiBase)
            m_oImplementation.ApiInterface = value
        End Set
        Get
            ' Unlike in the other wrappers, this property can be read, so Table can pass a row's
            ' API object back in AddTableRow and DeleteTableRow.
            Return m_oImplementation.ApiInterface
        End Get
    End Property

    ''' <exclude />
    Public ReadOnly Property RowNumber() As Integer Implements ITableRow.RowNumber
        Get
            ThrowErrorIfDisposed()
            ' Reads id 900 through the default indexer. CInt throws if the value is not numeric.
            Return CInt(m_oImplementation(900))
        End Get
    End Property

    ''' <exclude />
    Public ReadOnly Property IndexFields() As IIndexFields Implements ITableRow.IndexFields
        Get
            ThrowErrorIfDisposed()
            Dim oIFlds As IndexFields = Nothing
            Dim oApis As Galtarix.Kacui.IOleApiBase
            oApis = Nothing
            Dim oProp As Object
            ' This child object is fetched with RefValue rather than the indexer, using id 901;
            ' Table fetches TableRows with the same kind of call.
            oProp = m_oImplementation.RefValue(901)
            ' A value that does not convert leaves oIFlds as Nothing, and the caller receives
            ' Nothing.
            If m_oImplementation.ConvertObjectToOleApiBase(oProp, oApis, False) = True Then
                oIFlds = New IndexFields
                ' IndexFields builds a new wrapper on each read, so two reads give two separate
                ' wrapper objects.
                CType(oIFlds, IndexFields).ApiInterface = oApis
            End If
            Return oIFlds
        End Get
    End Property

#Region "Dispose implementation for TableRow "
    Private Sub ThrowErrorIfDisposed()
        If (m_bDisposed) Then
            Throw New ObjectDisposedException("TableRow")
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If (Not m_bDisposed) Then
            Dispose(True)
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Private Sub Dispose(ByVal bDisposing As Boolean)
        If (Not m_bDisposed) Then
            If (bDisposing) Then
                If Not (IsNothing(m_oImplementation)) Then
                    ' The empty Using disposes the Implementation before the field is cleared.
                    Using m_oImplementation
                    End Using
                End If
                m_oImplementation = Nothing
            End If
        End If
        ' The flag is set after any call, so a second Dispose does nothing.
        m_bDisposed = True
    End Sub
#End Region

End Class
#End Region

#Region "Table Row collection object"
''' <exclude />
''' <summary>
''' This is the table row collection object.
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.None)> _
<ProgId("CaptureModule.TableRows")> <Guid("F797DC85-EB60-11E1-9374-005056C00008")> _
Public Class TableRows
    Implements ITableRows, System.Collections.IEnumerable, System.IDisposable

    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False

    Friend Sub New()
        m_oImplementation = New Implementation
    End Sub

    ''' <exclude />
    Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
        Set(ByVal value As Galtarix.Kacui.IOleApiBase)
            m_oImplementation.ApiInterface = value
        End Set
    End Property

    ''' <exclude />
    Public Overloads Function GetEnumerator() As System.Collections.IEnumerator Implements ITableRows.GetEnumerator, System.Collections.IEnumerable.GetEnumerator

        Dim x As Integer
        ' Builds a snapshot enumerator. Count is read once, and rows 1 through Count are fetched
        ' and stored in a VB Collection, so a row added or deleted after this call does not show
        ' up.
        ThrowErrorIfDisposed()
        Dim colEnum As New Microsoft.VisualBasic.Collection
        Dim nCount As Integer = Me.Count
        For x = 1 To nCount
            ' Item is called with the boxed Integer, so the Implementation receives a number; for
            ' a Count of 3 the keys are 1, 2 and 3.
            Dim oItem As ITableRow = Me.Item(x)
            colEnum.Add(oItem)
        Next x
        Return colEnum.GetEnumerator

    End Function

    ''' <exclude />
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As ITableRow Implements ITableRows.Item
        Get
            ThrowErrorIfDisposed()
            Dim oRow As TableRow = Nothing
            Dim oProp As Object
            ' The key is passed through as an Object, so a number or a string reaches the
            ' Implementation unchanged.
            oProp = m_oImplementation.Item(vntIndexKey)
            Dim oApis As Galtarix.Kacui.IOleApiBase
            oApis = Nothing
            ' A row that does not convert comes back as Nothing instead of raising an error.
            If m_oImplementation.ConvertObjectToOleApiBase(oProp, oApis, False) = True Then
                oRow = New TableRow
                ' Each access builds a new TableRow bound to the converted API object. Nothing
                ' here keeps that row, so disposing it is up to the caller.
                DirectCast(oRow, TableRow).ApiInterface = oApis
            End If
            Return oRow
        End Get
    End Property

    ''' <exclude />
    Public ReadOnly Property Count() As Integer Implements ITableRows.Count
        Get
            ThrowErrorIfDisposed()
            ' Count is read from the source on each call, unlike the enumerator, which takes its
            ' snapshot once.
            Return m_oImplementation.Count
        End Get
    End Property

#Region "Disposal implementation for TableRows"
    Private Sub ThrowErrorIfDisposed()
        If (m_bDisposed) Then
            Throw New ObjectDisposedException("TableRows")
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If (Not m_bDisposed) Then
            Dispose(True)
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Private Sub Dispose(ByVal bDisposing As Boolean)
        ' Only the first call with bDisposing True releases the Implementation; the flag set below
        ' blocks repeats.
        If (Not m_bDisposed) Then
            If (bDisposing) Then
                If Not (IsNothing(m_oImplementation)) Then
                    Using m_oImplementation
                    End Using
                End If
                m_oImplementation = Nothing
            End If
        End If
        m_bDisposed = True
    End Sub
#End Region

End Class
#End Region

#Region "Table object"
''' <exclude />
''' <summary>
''' This is the table object.
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.None)> _
<ProgId("CaptureModule.Table")> <Guid("F797DC7D-EB60-11E1-9374-005056C00008")> _
Public Class Table
    Implements ITable, System.IDisposable

    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False

    Friend Sub New()
        m_oImplementation = New Implementation
    End Sub

    ''' <exclude />
    Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
        Set(ByVal value As Galtarix.Kacui.IOleApiBase)
            m_oImplementation.ApiInterface = value
        End Set
    End Property

    ''' <exclude />
    Public ReadOnly Property Name() As String Implements ITable.Name
        Get
            ThrowErrorIfDisposed()
            ' Name comes from id 860 and the display label from id 861, and both are converted
            ' with CStr.
            Return CStr(m_oImplementation(860))
        End Get
    End Property

    ''' <exclude />
    Public ReadOnly Property DisplayLabel() As String Implements ITable.DisplayLabel
        Get
            ThrowErrorIfDisposed()
            Return CStr(m_oImplementation(861))
        End Get
    End Property

    ''' <exclude />
    Public ReadOnly Property TableRows() As ITableRows Implements ITable.TableRows
        Get
            ThrowErrorIfDisposed()
            Dim oRows As TableRows = Nothing
            Dim oApis As Galtarix.Kacui.IOleApiBase
            oApis = Nothing
            Dim oProp As Object = Nothing
            ' Fetches the rows object by reference with id 862. A new TableRows wrapper is built
            ' on each read, or Nothing is returned if the object does not convert.
            oProp = m_oImplementation.RefValue(862)
            If m_oImplementation.ConvertObjectToOleApiBase(oProp, oApis, False) = True Then
                oRows = New TableRows
                DirectCast(oRows, TableRows).ApiInterface = oApis
            End If
            Return oRows
        End Get
    End Property
    ''' <exclude />
    Public Function AddTableRow(Optional ByRef oPrevRow As ITableRow = Nothing) As ITableRow Implements ITable.AddTableRow
        ' Adds a row by running method 880 with the previous row's API object, or with a null
        ' dispatch when no previous row is given, and then wraps the row that comes back.
        ThrowErrorIfDisposed()
        Dim oPrevApi As Object = Nothing
        Dim oRow As TableRow = Nothing
        If (Not oPrevRow Is Nothing) Then
            ' The cast needs a TableRow from this library; any other ITableRow implementation
            ' makes CType throw InvalidCastException.
            oPrevApi = CType(oPrevRow, TableRow).ApiInterface
        Else
            ' With no previous row, a DispatchWrapper around Nothing makes the argument marshal as
            ' a null IDispatch rather than as an empty variant.
            oPrevApi = New DispatchWrapper(Nothing)
        End If
        ' The Using scope disposes the ComDisposer once the call and the wrapping finish, whether
        ' or not they throw.
        Dim disposer As ComDisposer = New ComDisposer(oPrevApi)
        Using (disposer)
            Dim aryParams(2) As Object
            Dim oApis As Galtarix.Kacui.IOleApiBase
            ' Slot 0 is unused. Slot 1 starts at 0 and is read back as the new row, and slot 2
            ' holds the previous-row argument.
            aryParams(1) = 0
            aryParams(2) = oPrevApi
            m_oImplementation.RunMethodRef(880, aryParams)
            oApis = Nothing
            If m_oImplementation.ConvertObjectToOleApiBase(aryParams(1), oApis, False) = True Then
                oRow = New TableRow
                ' The new wrapper is bound to the API object read back from slot 1 after
                ' RunMethodRef.
                oRow.ApiInterface = oApis
            End If
        End Using
        ' Returns Nothing if the row in slot 1 did not convert, even though method 880 has already
        ' run.
        Return oRow
    End Function

    ''' <exclude />
    Public Sub DeleteTableRow(ByRef oRow As ITableRow) Implements ITable.DeleteTableRow
        ' Deletes a row through method 881. A Nothing row makes this do nothing, and the caller's
        ' reference is left as it was even though it is passed ByRef.
        ThrowErrorIfDisposed()
        Dim oApi As Galtarix.Kacui.IOleApiBase = Nothing
        If (Not oRow Is Nothing) Then
            ' The same cast rule applies as in AddTableRow: the row must be a TableRow from this
            ' library.
            oApi = CType(oRow, TableRow).ApiInterface
            Dim disposer As ComDisposer = New ComDisposer(oApi)
            Using (disposer)
                Dim aryParams(2) As Object
                aryParams(1) = 0
                aryParams(2) = oApi
                ' Plain RunMethod is used here, since nothing is read back from the array after
                ' the call. Slot 2 carries the row's API object.
                m_oImplementation.RunMethod(881, aryParams)
            End Using
        End If
    End Sub

#Region "Dispose implementation for Table"
    Private Sub ThrowErrorIfDisposed()
        If (m_bDisposed) Then
            Throw New ObjectDisposedException("Table")
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If (Not m_bDisposed) Then
            Dispose(True)
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Private Sub Dispose(ByVal bDisposing As Boolean)
        If (Not m_bDisposed) Then
            If (bDisposing) Then
                ' Releases the Implementation only when disposal is explicit; a call with
                ' bDisposing False just sets the flag.
                If Not (IsNothing(m_oImplementation)) Then
                    Using m_oImplementation
                    End Using
                End If
                m_oImplementation = Nothing
            End If
        End If
        m_bDisposed = True
    End Sub
#End Region

End Class
#End Region

#Region "Table Definition object"
''' <exclude />
''' <summary>
''' This is the table definition object.
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.None)> _
<ProgId("CaptureModule.TableDefinition")> <Guid("F797DC7F-EB60-11E1-9374-005056C00008")> _
Public Class TableDefinition
    Implements ITableDefinition, System.IDisposable

    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False

    Friend Sub New()
        ' This constructor is Friend, so definitions come only from TableDefinitions.Item.
        m_oImplementation = New Implementation
    End Sub

    ''' <exclude />
    Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
        Set(ByVal value As Galtarix.Kacui.IOleApiBase)
            ' Bound once, straight after construction, by TableDefinitions.Item; this class never
            ' reads it back.
            m_oImplementation.ApiInterface = value
        End Set
    End Property

    ''' <exclude />
    Public ReadOnly Property Name() As String Implements ITableDefinition.Name
        Get
            ThrowErrorIfDisposed()
            ' Ids 5600 and 5601 give the name and the display label as strings through CStr.
            Return CStr(m_oImplementation(5600))
        End Get
    End Property

    ''' <exclude />
    Public ReadOnly Property DisplayLabel() As String Implements ITableDefinition.DisplayLabel
        Get
            ThrowErrorIfDisposed()
            Return CStr(m_oImplementation(5601))
        End Get
    End Property

#Region "Dispose implementation for TableDefinition"
    Private Sub ThrowErrorIfDisposed()
        If (m_bDisposed) Then
            Throw New ObjectDisposedException("TableDefinition")
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If (Not m_bDisposed) Then
            Dispose(True)
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Private Sub Dispose(ByVal bDisposing As Boolean)
        If (Not m_bDisposed) Then
            If (bDisposing) Then
                If Not (IsNothing(m_oImplementation)) Then
                    Using m_oImplementation
                    End Using
                End If
                m_oImplementation = Nothing
            End If
        End If
        m_bDisposed = True
    End Sub
#End Region

End Class
#End Region

#Region "Table Definitions collection object"
''' <exclude />
''' <summary>
''' This is the table definitions collection object.
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.None)> _
<ProgId("CaptureModule.TableDefinitions")> <Guid("F797DC81-EB60-11E1-9374-005056C00008")> _
Public Class TableDefinitions
    Implements ITableDefinitions, System.Collections.IEnumerable, System.IDisposable

    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False

    Friend Sub New()
        m_oImplementation = New Implementation
    End Sub

    ''' <exclude />
    Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
        Set(ByVal value As Galtarix.Kacui.IOleApiBase)
            m_oImplementation.ApiInterface = value
        End Set
    End Property

    ''' <exclude />
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As ITableDefinition
        Get
            ThrowErrorIfDisposed()
            Dim oDef As TableDefinition = Nothing
            Dim oApis As Galtarix.Kacui.IOleApiBase
            Dim oProp As Object
            ' Fetches the entry by index or key and wraps it in a new TableDefinition, or returns
            ' Nothing when it does not convert.
            oProp = m_oImplementation.Item(vntIndexKey)
            oApis = Nothing
            If m_oImplementation.ConvertObjectToOleApiBase(oProp, oApis, False) = True Then
                oDef = New TableDefinition
                oDef.ApiInterface = oApis
            End If
            Return oDef
        End Get
    End Property

    ''' <exclude />
    Public ReadOnly Property Count() As Integer Implements ITableDefinitions.Count
        Get
            ThrowErrorIfDisposed()
            Return m_oImplementation.Count
        End Get
    End Property

    ''' <exclude />
    Public Overloads Function GetEnumerator() As System.Collections.IEnumerator Implements ITableDefinitions.GetEnumerator, System.Collections.IEnumerable.GetEnumerator
        Dim x As Integer
        ThrowErrorIfDisposed()
        ' Takes a snapshot, like the other collections: definitions 1 through Count are read into
        ' a VB Collection before enumeration begins, so an empty collection gives an empty
        ' enumerator.
        Dim colEnum As New Microsoft.VisualBasic.Collection
        Dim nCount As Integer = Me.Count
        For x = 1 To nCount
            Dim oItem As ITableDefinition = Me.Item(x)
            colEnum.Add(oItem)
        Next x
        Return colEnum.GetEnumerator
    End Function

#Region "Dispose implementation for TableDefinitions"
    Private Sub ThrowErrorIfDisposed()
        If (m_bDisposed) Then
            Throw New ObjectDisposedException("TableDefinitions")
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If (Not m_bDisposed) Then
            Dispose(True)
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Private Sub Dispose(ByVal bDisposing As Boolean)
        If (Not m_bDisposed) Then
            If (bDisposing) Then
                If Not (IsNothing(m_oImplementation)) Then
                    Using m_oImplementation
                    End Using
                End If
                m_oImplementation = Nothing
            End If
        End If
        m_bDisposed = True
    End Sub
#End Region

End Class
#End Region

#Region "Tables collection object"
''' <exclude />
''' <Summary>
''' This is the tables collection object.
''' </Summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.None)> _
<ProgId("CaptureModule.Tables")> <Guid("F797DC87-EB60-11E1-9374-005056C00008")> _
Public Class Tables
    Implements ITables, System.Collections.IEnumerable, System.IDisposable

    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False

    Friend Sub New()
        m_oImplementation = New Implementation
    End Sub

    ''' <exclude />
    Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
        Set(ByVal value As Galtarix.Kacui.IOleApiBase)
            m_oImplementation.ApiInterface = value
        End Set
    End Property

    ''' <exclude />
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As ITable Implements ITables.Item
        Get
            ThrowErrorIfDisposed()
            Dim oTable As Table = Nothing
            Dim oProp As Object = Nothing
            ' Follows the same pattern as TableDefinitions.Item: fetch by index or key, convert,
            ' then wrap the result in a new Table or return Nothing.
            oProp = m_oImplementation.Item(vntIndexKey)
            Dim oApis As Galtarix.Kacui.IOleApiBase
            oApis = Nothing
            If m_oImplementation.ConvertObjectToOleApiBase(oProp, oApis, False) = True Then
                oTable = New Table
                oTable.ApiInterface = oApis
            End If
            Return oTable
        End Get
    End Property

    ''' <exclude />
    Public ReadOnly Property Count() As Integer Implements ITables.Count
        Get
            ThrowErrorIfDisposed()
            Return m_oImplementation.Count
        End Get
    End Property

    ''' <exclude />
    Public Overloads Function GetEnumerator() As System.Collections.IEnumerator Implements ITables.GetEnumerator, System.Collections.IEnumerable.GetEnumerator
        Dim x As Integer
        ThrowErrorIfDisposed()
        ' Each Table is created during this loop, so enumerating twice makes two sets of wrappers.
        Dim colEnum As New Microsoft.VisualBasic.Collection
        Dim nCount As Integer = Me.Count
        For x = 1 To nCount
            Dim oItem As ITable = Me.Item(x)
            colEnum.Add(oItem)
        Next x
        Return colEnum.GetEnumerator
    End Function

#Region "Dispose implementation for Tables collection"
    Private Sub ThrowErrorIfDisposed()
        If (m_bDisposed) Then
            Throw New ObjectDisposedException("Tables")
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If (Not m_bDisposed) Then
            Dispose(True)
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Private Sub Dispose(ByVal bDisposing As Boolean)
        If (Not m_bDisposed) Then
            If (bDisposing) Then
                ' Managed cleanup is moved into FreeManagedMembers, which does the same work the
                ' other wrappers do inline.
                FreeManagedMembers()
            End If
        End If
        m_bDisposed = True
    End Sub

    Private Sub FreeManagedMembers()
        If Not (IsNothing(m_oImplementation)) Then
            ' An empty Using disposes the Implementation, and the field is then cleared even if it
            ' was already Nothing.
            Using m_oImplementation
            End Using
        End If
        m_oImplementation = Nothing
    End Sub
#End Region

End Class
#End Region

#End Region
