' Describes a property definition of a backend class: its data type, its names, whether it takes
' several values and whether it is required. Only code in this assembly can create one, through
' the Friend constructor. Afterward the type, the symbolic name and the multi-value and required
' flags stay fixed, while DisplayName and IsSearchable can still be changed. A collection keeps
' these definitions in insertion order and finds them by symbolic name or by one-based position,
' returning Nothing on a miss.
Imports Galtarix.FileNet.ConnectorInterface

#Region " BackendPropertyClass "

''' <summary>
''' Exposed to COM, where outside callers can read it but cannot construct it, because the
''' constructor is Friend.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BackendPropertyClass : Implements IBackendPropertyClass

  Private _dataType As IBackendObjectClass.DataType
  Private _displayName As String
  Private _symbolicName As String
  Private _hasMultiValues As Boolean
  Private _required As Boolean
  ''' <summary>
  ''' Not a constructor parameter, so it stays False until IsSearchable is set.
  ''' </summary>
  Private _isSearchable As Boolean = False

  Friend Sub New(ByVal dataType As IBackendObjectClass.DataType, _
                  ByVal displayName As String, ByVal symbolicName As String, _
                  ByVal hasMultiValues As Boolean, ByVal required As Boolean)
    _dataType = dataType
    _displayName = displayName
    _symbolicName = symbolicName
    _hasMultiValues = hasMultiValues
    _required = required
  End Sub

  Public ReadOnly Property DataType() As IBackendObjectClass.DataType Implements IBackendPropertyClass.DataType
    Get
      Return _dataType
    End Get
  End Property

  Public Property DisplayName() As String Implements IBackendPropertyClass.DisplayName
    Get
      Return _displayName
    End Get
    Set(ByVal Value As String)
      _displayName = Value
    End Set
  End Property
  Public ReadOnly Property HasMultiValues() As Boolean Implements IBackendPropertyClass.HasMultiValues
    Get
      Return _hasMultiValues
    End Get
  End Property

  Public ReadOnly Property SymbolicName() As String Implements IBackendPropertyClass.SymbolicName
    Get
      Return _symbolicName
    End Get
  End Property

  Public ReadOnly Property Required() As Boolean Implements IBackendPropertyClass.Required
    Get
      Return _required
    End Get
  End Property

  Public Property IsSearchable() As Boolean Implements IBackendPropertyClass.IsSearchable
    Get
      Return _isSearchable
    End Get
    Set(ByVal Value As Boolean)
      _isSearchable = Value
    End Set
  End Property
End Class

#End Region

#Region " BackendPropertyClassCollection "

''' <summary>
''' Add does not check for a repeated symbolic name; a second definition with the same name is
''' stored, but a lookup by name finds only the first.
''' </summary>
Public Class BackendPropertyClassCollection : Implements IBackendPropertyClassCollection

  Private _list As System.Collections.ArrayList

  Sub New()
    _list = New System.Collections.ArrayList
  End Sub

  Public Sub Add(ByVal propertyClass As IBackendPropertyClass) Implements IBackendPropertyClassCollection.Add
    _list.Add(propertyClass)
  End Sub

  Public ReadOnly Property Count() As Integer Implements IBackendPropertyClassCollection.Count
    Get
      Return _list.Count
    End Get
  End Property

  Public Function GetEnumerator() As System.Collections.IEnumerator Implements IBackendPropertyClassCollection.GetEnumerator
    Return _list.GetEnumerator
  End Function

  Public ReadOnly Property Item(ByVal key As Object) As IBackendPropertyClass Implements IBackendPropertyClassCollection.Item
    Get
      Return FindByNameOrIndex(key)
    End Get
  End Property

  ''' <summary>
  ''' Removing by a missing name or an out-of-range position does nothing; in debug builds, an
  ''' out-of-range position also trips the assert in the lookup.
  ''' </summary>
  Public Sub Remove(ByVal key As Object) Implements IBackendPropertyClassCollection.Remove
    Dim objProp As IBackendPropertyClass
    objProp = FindByNameOrIndex(key)
    If objProp Is Nothing Then Exit Sub

    _list.Remove(objProp)
  End Sub

  Public Sub RemoveAll() Implements IBackendPropertyClassCollection.RemoveAll
    _list.Clear()
  End Sub

  Private Function FindByName(ByVal name As String) As IBackendPropertyClass
    For Each item As IBackendPropertyClass In _list
      If item.SymbolicName = name Then
        Return item
      End If
    Next
    Return Nothing
  End Function

  Private Function FindByNameOrIndex(ByVal Key As Object) As IBackendPropertyClass
    Dim item As IBackendPropertyClass

    ' Only a key that is exactly a String takes the name path; a Char or other text-like value
    ' falls through to the throw below.
    If TypeOf (Key) Is String Then
      item = FindByName(CType(Key, String))

    ElseIf TypeOf (Key) Is Integer Or TypeOf (Key) Is Long Or TypeOf (Key) Is Short Then
      Dim KeyLong As Long
      KeyLong = CType(Key, Long)
      ' Guards the narrowing below; e.g. a Long of 3000000000 returns Nothing instead of
      ' overflowing.
      If KeyLong > Integer.MaxValue Then
        Debug.Assert(False, "Key index is too large for an integer.")
        Return Nothing
      End If
      Dim KeyInt As Integer
      KeyInt = CType(KeyLong, Integer)
      KeyInt -= 1
      ' Zero or negative keys end up below 0 after the shift, e.g. key 0 becomes -1, and are
      ' rejected just like keys past Count.
      If KeyInt < 0 Or KeyInt >= _list.Count Then
        Debug.Assert(False, "Index out of range.")
        Return Nothing
      End If
      item = CType(_list.Item(KeyInt), IBackendPropertyClass)

    Else
      Throw New Exception(My.Resources.ExceptionUnexpectedType)

    End If

    Return item
  End Function
End Class

#End Region
