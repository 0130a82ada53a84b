' Loads process records from the batch-class database client into a keyed VB Collection and
' exposes them through IProcessCollection. The constructor opens the database immediately, so a
' database that cannot be opened makes construction fail. Refresh replaces the whole collection
' with one Process per row from GetProcesses. Item, Count and GetEnumerator only see what the last
' Refresh loaded, and they see nothing before the first call. Dispose releases the client and sets
' it to Nothing, so a Refresh after Dispose fails at the null client.
Option Strict On
Option Explicit On
Imports System.Collections.ObjectModel
Imports Galtarix.RENLETEC.Interop
Imports Galtarix.Capture.SDK.CustomModule

Public Class ProcessCollection
  Implements IProcessCollection, IDisposable

#Region "Declarations"
  Private Const THIS_FILE As String = "ProcessCollection"
  Private Const absSELECT_ALL As Short = 2
  Private m_Col As Microsoft.VisualBasic.Collection
  Private m_oBatchCatDBCom As BCDBCom.BatchCatDBClient
  Private m_oRuntimeSession As IRuntimeSession
  Private disposedValue As Boolean = False
#End Region

#Region "Constructors / Destructors"
  Protected Friend Sub New()
    MyBase.New()
    m_Col = New Microsoft.VisualBasic.Collection
    m_oRuntimeSession = Nothing

    m_oBatchCatDBCom = New BCDBCom.BatchCatDBClient
    ' Any exception from OpenDatabase propagates out of the constructor, so no collection is
    ' created.
    m_oBatchCatDBCom.OpenDatabase()
  End Sub

#Region "IDisposable Support"
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        ' The null check and the reset to Nothing let a second Dispose skip the client instead of
        ' disposing it twice.
        If m_oBatchCatDBCom IsNot Nothing Then
          m_oBatchCatDBCom.Dispose()
          m_oBatchCatDBCom = Nothing
        End If
        If m_oRuntimeSession IsNot Nothing Then
          m_oRuntimeSession = Nothing
        End If
      End If
    End If
    Me.disposedValue = True
  End Sub

  ' This code added by Visual Basic to correctly implement the disposable pattern.
  Public Sub Dispose() Implements IDisposable.Dispose
    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

  ' IDisposable
#End Region
#End Region

#Region "Properties"

  Public WriteOnly Property RuntimeSession() As IRuntimeSession Implements IProcessCollection.RuntimeSession
    Set(ByVal Value As IRuntimeSession)
      m_oRuntimeSession = Value
    End Set
  End Property

  ' SUMMARY: Returns the Process corresponding to the passed vntIndexKey.
  Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IProcess Implements IProcessCollection.Item
    Get
      ' Accepts either a 1-based Integer position or a String key. Keys are process IDs as
      ' strings, so Item("12") finds ID 12, while Item(12) returns the twelfth item. A key or
      ' position that is not present throws.
      Return CType(m_Col.Item(vntIndexKey), IProcess)
    End Get
  End Property

  ' SUMMARY: Returns the number of items in this collection
  Public ReadOnly Property Count() As Integer Implements IProcessCollection.Count
    Get
      Return m_Col.Count
    End Get
  End Property
#End Region

#Region "Methods"
  Public Function GetEnumerator() As System.Collections.IEnumerator _
    Implements IProcessCollection.GetEnumerator
    ' The enumerator walks the collection object that exists now. A later Refresh swaps in a new
    ' object, so an enumeration already in progress keeps the old items.
    Return m_Col.GetEnumerator
  End Function

  ' SUMMARY: Fills the Collection with objects of type Process
  Public Sub Refresh() Implements IProcessCollection.Refresh
    ' Assigns a fresh collection rather than clearing the old one, so enumerators obtained earlier
    ' are not disturbed.
    m_Col = Nothing
    m_Col = New Microsoft.VisualBasic.Collection

    Dim coll As Galtarix.Collection.IKfxCollection = m_oBatchCatDBCom.GetProcesses()
    ' The Using block disposes the ComDisposer wrapped around coll when the loop finishes or
    ' throws.
    Using New ComDisposer(coll)
      For Each ProcRow As BCDBCom.ProcessRow In coll
        Dim ProcCur As New Process
        ProcCur.ProcessRow = ProcRow
        ' Adding a second row with the same ProcessID throws on the duplicate key. Refresh then
        ' stops and leaves the rows loaded so far in the collection.
        m_Col.Add(ProcCur, CStr(ProcCur.ProcessID))
      Next ProcRow
    End Using
  End Sub
#End Region
End Class
