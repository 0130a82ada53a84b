' Represents an object store as a fixed pair of symbolic and display names, and gathers such
' stores in a collection. The collection keeps insertion order and resolves a key either as a
' symbolic name, by a linear search that returns the first match, or as a one-based position. A
' lookup that misses returns Nothing instead of throwing, while a key of any other type throws.
Imports Galtarix.FileNet.ConnectorInterface

#Region " BackendObjectStore "

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BackendObjectStore : Implements IBackendObjectStore

  Private _displayName As String = ""
  Private _symbolicName As String = ""

  Public Sub New(ByVal symbolicName As String, ByVal displayName As String)

    ' Both names are expected to be non-empty; the asserts check this only in debug builds, and
    ' release builds store whatever is passed.
    Debug.Assert(symbolicName <> "")
    Debug.Assert(displayName <> "")

    _symbolicName = symbolicName
    _displayName = displayName
  End Sub

  Public ReadOnly Property DisplayName() As String Implements IBackendObjectStore.DisplayName
    Get
      Return _displayName
    End Get
  End Property

  Public ReadOnly Property SymbolicName() As String Implements IBackendObjectStore.SymbolicName
    Get
      Return _symbolicName
    End Get
  End Property
End Class

#End Region

#Region " BackendObjectStoreCollection "

Public Class BackendObjectStoreCollection : Implements IBackendObjectStoreCollection

  Private _list As System.Collections.ArrayList

  Sub New()
    _list = New System.Collections.ArrayList
  End Sub

  Public Sub Add(ByVal objectStore As IBackendObjectStore) Implements IBackendObjectStoreCollection.Add
    _list.Add(objectStore)
  End Sub

  Public ReadOnly Property Count() As Integer Implements IBackendObjectStoreCollection.Count
    Get
      Return _list.Count
    End Get
  End Property

  Public Function GetEnumerator() As System.Collections.IEnumerator Implements IBackendObjectStoreCollection.GetEnumerator
    Return _list.GetEnumerator
  End Function

  Public ReadOnly Property Item(ByVal key As Object) As IBackendObjectStore Implements IBackendObjectStoreCollection.Item
    Get
      Return FindByNameOrIndex(key)
    End Get
  End Property

  Public Sub Remove(ByVal key As Object) Implements IBackendObjectStoreCollection.Remove
    Dim objStore As IBackendObjectStore
    objStore = FindByNameOrIndex(key)
    If objStore Is Nothing Then Exit Sub

    ' ArrayList.Remove drops the first entry equal to the store the lookup found.
    _list.Remove(objStore)
  End Sub

  Public Sub RemoveAll() Implements IBackendObjectStoreCollection.RemoveAll
    _list.Clear()
  End Sub

  Private Function FindByName(ByVal name As String) As IBackendObjectStore
    For Each item As IBackendObjectStore In _list
      If item.SymbolicName = name Then
        Return item
      End If
    Next
    Return Nothing
  End Function

  ''' <summary>
  ''' Short and Long keys are first widened to Long, so one range check against Integer.MaxValue
  ''' covers all three integer types before the key is shifted to a zero-based index.
  ''' </summary>
  Private Function FindByNameOrIndex(ByVal Key As Object) As IBackendObjectStore
    Dim item As IBackendObjectStore
    If TypeOf (Key) Is String Then
      item = FindByName(CType(Key, String))

    ElseIf TypeOf (Key) Is Integer Or TypeOf (Key) Is Long Or TypeOf (Key) Is Short Then
      Dim KeyLong As Long
      KeyLong = CType(Key, Long)
      If KeyLong > Integer.MaxValue Then
        Debug.Assert(False, "Key index is too large for an integer.")
        Return Nothing
      End If
      Dim KeyInt As Integer
      KeyInt = CType(KeyLong, Integer)
      KeyInt -= 1
      ' After the shift, valid indexes run from 0 to Count - 1; e.g. with 2 stores, keys 1 and 2
      ' succeed, and key 3 gives Nothing.
      If KeyInt < 0 Or KeyInt >= _list.Count Then
        Debug.Assert(False, "Index out of range.")
        Return Nothing
      End If
      item = CType(_list.Item(KeyInt), IBackendObjectStore)

    Else
      Throw New Exception(My.Resources.ExceptionUnexpectedType)

    End If

    Return item
  End Function
End Class

#End Region
