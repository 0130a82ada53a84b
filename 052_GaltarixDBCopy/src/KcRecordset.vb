' Wraps a recordset behind the same recordset interface, forwarding navigation, editing, field
' access and the indexed parent/child calls to one held object. Disposal differs from the database
' wrapper: it first closes the held recordset and only then releases its COM reference. Recordsets
' returned by the indexed open calls come back as raw library objects, not new KcRecordset
' instances, so their lifetime is separate from this wrapper's.
Option Compare Text
Option Strict On
Option Explicit On
Option Infer Off

Imports Galtarix.IKdoLib

''' <summary>
''' Because it implements the interface it wraps, a KcRecordset can be passed wherever that
''' interface is expected, including to another KcRecordset's constructor.
''' </summary>
Public Class KcRecordset
    Implements IKdoRecordset, IDisposable

    ''' <summary>
    ''' The held recordset. It is Nothing after a completed Dispose, after which every forwarding
    ''' member raises NullReferenceException.
    ''' </summary>
    Private m_oRecordset As IKdoRecordset
    Private m_bDisposed As Boolean

#Region "IDisposable"
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not m_bDisposed Then
            If disposing Then
                ' Any managed resources go here...
            End If
            ' Any common unmanaged resources go here...
            If (m_oRecordset IsNot Nothing) Then
                ' Close runs before the reference is released, even when Close was already called
                ' through this wrapper, so in that case the held recordset receives a second
                ' Close.
                m_oRecordset.Close()
                ' Only a runtime-callable wrapper is released. A managed implementation such as
                ' another KcRecordset is simply dropped, and its own Dispose is not called.
                If System.Runtime.InteropServices.Marshal.IsComObject(m_oRecordset) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oRecordset)
                m_oRecordset = Nothing
            End If
            ' If Close or the release raises an exception, control leaves before this line, so the
            ' flag stays False and a later Dispose repeats the attempt.
            m_bDisposed = True
        End If
    End Sub
#End Region

#Region "Constructors"

    ''' <summary>
    ''' The ByRef parameter is only read, so the caller's variable is unchanged. A Nothing argument
    ''' still disposes without error, because Dispose skips Close and release when the field is
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByRef oRecordset As IKdoLib.IKdoRecordset)
        m_oRecordset = oRecordset
    End Sub

    Public Sub New(ByRef oRecordset As IKdoLib.KdoRecordset)
        m_oRecordset = oRecordset
    End Sub

#End Region

#Region "IKdoLib.IKdoRecordset Interface"

    Public Sub AddNew() Implements IKdoLib.IKdoRecordset.AddNew
        m_oRecordset.AddNew()
    End Sub

    Public Property Blob(ByVal bstrField As String) As String Implements IKdoLib.IKdoRecordset.Blob

        Get
            Blob = m_oRecordset.Blob(bstrField)
        End Get
        Set(ByVal value As String)
            m_oRecordset.Blob(bstrField) = value
        End Set

    End Property

    Public ReadOnly Property BOF() As Boolean Implements IKdoLib.IKdoRecordset.BOF
        Get
            BOF = m_oRecordset.BOF
        End Get
    End Property


    Public Property Bookmark() As IKdoLib.KdoBookmark Implements IKdoLib.IKdoRecordset.Bookmark
        Get
            ' The temporary adds no step: the bookmark from the held recordset is returned as is,
            ' and a bookmark that is set goes straight back to it.
            Dim bmTemp As KdoBookmark
            bmTemp = m_oRecordset.Bookmark
            Bookmark = bmTemp
        End Get
        Set(value As KdoBookmark)
            m_oRecordset.Bookmark = value
        End Set
    End Property

    Public Sub CancelUpdate() Implements IKdoLib.IKdoRecordset.CancelUpdate
        m_oRecordset.CancelUpdate()
    End Sub

    ''' <summary>
    ''' Closing here neither clears the field nor marks the wrapper disposed, so Dispose still calls
    ''' Close on the held recordset afterwards.
    ''' </summary>
    Public Sub Close() Implements IKdoLib.IKdoRecordset.Close
        m_oRecordset.Close()
    End Sub

    Public Sub Delete() Implements IKdoLib.IKdoRecordset.Delete
        m_oRecordset.Delete()
    End Sub

    Public Sub Edit() Implements IKdoLib.IKdoRecordset.Edit
        m_oRecordset.Edit()
    End Sub

    Public ReadOnly Property EOF() As Boolean Implements IKdoLib.IKdoRecordset.EOF
        Get
            EOF = m_oRecordset.EOF
        End Get
    End Property

    Public ReadOnly Property FieldCount() As Integer Implements IKdoLib.IKdoRecordset.FieldCount
        Get
            FieldCount = m_oRecordset.FieldCount
        End Get
    End Property

    ''' <summary>
    ''' varField is passed through as an untyped Object; how a field name or position is resolved is
    ''' up to the held recordset.
    ''' </summary>
    Public Property FieldValue(ByVal varField As Object) As Object Implements IKdoLib.IKdoRecordset.FieldValue
        Get
            FieldValue = m_oRecordset.FieldValue(varField)
        End Get
        Set(ByVal varValue As Object)
            m_oRecordset.FieldValue(varField) = varValue
        End Set
    End Property

    ''' <summary>
    ''' The typed getters differ from FieldValue only in their declared return type, and each
    ''' forwards to its own member on the held recordset.
    ''' </summary>
    Public ReadOnly Property FieldValueLong(ByVal varField As Object) As Integer Implements IKdoLib.IKdoRecordset.FieldValueLong
        Get
            FieldValueLong = m_oRecordset.FieldValueLong(varField)
        End Get
    End Property

    Public ReadOnly Property FieldValueShort(ByVal varField As Object) As Short Implements IKdoLib.IKdoRecordset.FieldValueShort
        Get
            FieldValueShort = m_oRecordset.FieldValueShort(varField)
        End Get
    End Property

    Public ReadOnly Property FieldValueString(ByVal varField As Object) As String Implements IKdoLib.IKdoRecordset.FieldValueString
        Get
            FieldValueString = m_oRecordset.FieldValueString(varField)
        End Get
    End Property

    Public ReadOnly Property ParentIDFieldName() As String Implements IKdoLib.IKdoRecordset.ParentIDFieldName
        Get
            Dim bstrTemp As String
            bstrTemp = m_oRecordset.ParentIDFieldName
            ParentIDFieldName = bstrTemp
        End Get
    End Property

    Public Sub Index(ByVal bstrIDFieldName As String, ByVal bstrPIDFieldName As String, ByVal bstrOrderNumFieldName As String) Implements IKdoLib.IKdoRecordset.Index
        m_oRecordset.Index(bstrIDFieldName, bstrPIDFieldName, bstrOrderNumFieldName)
    End Sub

    ''' <summary>
    ''' The temporary adds no step; the Integer from the held recordset is returned unchanged.
    ''' </summary>
    Public Function IndexedDeleteChildren(ByVal lParentID As Integer) As Integer Implements IKdoLib.IKdoRecordset.IndexedDeleteChildren
        Dim lIndexTemp As Integer
        lIndexTemp = m_oRecordset.IndexedDeleteChildren(lParentID)
        IndexedDeleteChildren = lIndexTemp
    End Function

    Public Function IndexedGetChildCount(ByVal lParentID As Integer) As Integer Implements IKdoLib.IKdoRecordset.IndexedGetChildCount
        Dim lIndexTemp As Integer
        lIndexTemp = m_oRecordset.IndexedGetChildCount(lParentID)
        IndexedGetChildCount = lIndexTemp
    End Function

    Public Sub IndexedMoveChildTo(ByVal lParentID As Integer, ByVal lOrderNumber As Integer) Implements IKdoLib.IKdoRecordset.IndexedMoveChildTo
        m_oRecordset.IndexedMoveChildTo(lParentID, lOrderNumber)
    End Sub

    ''' <summary>
    ''' Returns the held recordset's result as the raw coclass type, unwrapped, so disposing this
    ''' KcRecordset neither closes nor releases it.
    ''' </summary>
    Public Function IndexedOpenChildRecordset(ByVal lParentID As Integer) As IKdoLib.KdoRecordset Implements IKdoLib.IKdoRecordset.IndexedOpenChildRecordset
        Dim oRecordsetTemp As KdoRecordset
        oRecordsetTemp = m_oRecordset.IndexedOpenChildRecordset(lParentID)
        IndexedOpenChildRecordset = oRecordsetTemp
    End Function

    Public Function IndexedOpenIDRecordset(ByVal lID As Integer) As IKdoLib.KdoRecordset Implements IKdoLib.IKdoRecordset.IndexedOpenIDRecordset
        Dim oRecordsetTemp As KdoRecordset
        oRecordsetTemp = m_oRecordset.IndexedOpenIDRecordset(lID)
        IndexedOpenIDRecordset = oRecordsetTemp
    End Function

    Public Function IndexedOpenRecursiveRecordset(ByVal lParentID As Integer) As IKdoLib.KdoRecordset Implements IKdoLib.IKdoRecordset.IndexedOpenRecursiveRecordset
        Dim oRecordsetTemp As KdoRecordset
        oRecordsetTemp = m_oRecordset.IndexedOpenRecursiveRecordset(lParentID)
        IndexedOpenRecursiveRecordset = oRecordsetTemp
    End Function

    Public Sub MoveFirst() Implements IKdoLib.IKdoRecordset.MoveFirst
        m_oRecordset.MoveFirst()
    End Sub

    Public Sub MoveLast() Implements IKdoLib.IKdoRecordset.MoveLast
        m_oRecordset.MoveLast()
    End Sub

    Public Sub MoveNext() Implements IKdoLib.IKdoRecordset.MoveNext
        m_oRecordset.MoveNext()
    End Sub

    Public Sub MovePrevious() Implements IKdoLib.IKdoRecordset.MovePrevious
        m_oRecordset.MovePrevious()
    End Sub
    ''' <summary>
    ''' The source is typed as the coclass, and it is forwarded exactly as passed.
    ''' </summary>
    Public Sub Paste(ByVal pRecordsetSource As IKdoLib.KdoRecordset) Implements IKdoLib.IKdoRecordset.Paste
        m_oRecordset.Paste(pRecordsetSource)
    End Sub

    Public ReadOnly Property RowCount() As Integer Implements IKdoLib.IKdoRecordset.RowCount
        Get
            RowCount = m_oRecordset.RowCount
        End Get
    End Property

    Public Sub RuntimeCopy(ByVal pRecordsetSource As IKdoLib.KdoRecordset) Implements IKdoLib.IKdoRecordset.RuntimeCopy
        m_oRecordset.RuntimeCopy(pRecordsetSource)
    End Sub

    ''' <summary>
    ''' Forwards the ByRef argument by reference to the held recordset; this wrapper's own field is
    ''' not replaced by the call.
    ''' </summary>
    Public Sub SetKdoRecordset(ByRef pKdoRecordset As Object) Implements IKdoLib.IKdoRecordset.SetKdoRecordset
        m_oRecordset.SetKdoRecordset(pKdoRecordset)
    End Sub

    Public Property Table() As String Implements IKdoLib.IKdoRecordset.Table
        Get
            Table = m_oRecordset.Table
        End Get
        Set(ByVal Value As String)
            m_oRecordset.Table = Value
        End Set
    End Property


    Public Sub Update() Implements IKdoLib.IKdoRecordset.Update
        m_oRecordset.Update()
    End Sub

#End Region


End Class
