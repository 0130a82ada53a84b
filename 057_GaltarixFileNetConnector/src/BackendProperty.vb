' Holds one property's values together with its names, data type and flags, all of which the
' caller can set, and gathers such properties in a collection. The values live in a StringList
' created with the object; Value hands out that same list, so callers add or change values in
' place rather than replacing it. HasMultiValues is a plain flag, and nothing here checks it
' against how many entries the list holds. The collection finds a property by symbolic name or by
' one-based position and returns Nothing on a miss.
Imports Galtarix.FileNet.ConnectorInterface

#Region " BackendProperty "

Public Class BackendProperty : Implements IBackendProperty

  Private _displayName As String = ""
  Private _symbolicName As String = ""
  ''' <summary>
  ''' Starts at -1 until DataType is assigned.
  ''' </summary>
  Private _dataType As IBackendObjectClass.DataType = -1
  Private _hasMultiValues As Boolean
  ''' <summary>
  ''' Created once per property and never replaced; Value returns this instance.
  ''' </summary>
  Private _valueStringList As StringList = New StringList
  Private _isSearchable As Boolean = False

  Public Property DisplayName() As String Implements IBackendProperty.DisplayName
    Get
      Return _displayName
    End Get
    Set(ByVal Value As String)
      _displayName = Value
    End Set
  End Property

  Public Property SymbolicName() As String Implements IBackendProperty.SymbolicName
    Get
      Return _symbolicName
    End Get
    Set(ByVal Value As String)
      _symbolicName = Value
    End Set
  End Property

  Public Property DataType() As IBackendObjectClass.DataType Implements IBackendProperty.DataType
    Get
      Return _dataType
    End Get
    Set(ByVal Value As IBackendObjectClass.DataType)
      _dataType = Value
    End Set
  End Property
  ''' <summary>
  ''' Read-only, so the list itself cannot be swapped out; its contents change through the returned
  ''' IStringList.
  ''' </summary>
  Public ReadOnly Property Value() As IStringList Implements IBackendProperty.Value
    Get
      Return _valueStringList
    End Get
  End Property

  Public Property HasMultiValues() As Boolean Implements IBackendProperty.HasMultiValues
    Get
      Return _hasMultiValues
    End Get
    Set(ByVal Value As Boolean)
      _hasMultiValues = Value
    End Set
  End Property

  Public Property IsSearchable() As Boolean Implements IBackendProperty.IsSearchable
    Get
      Return _isSearchable
    End Get
    Set(ByVal Value As Boolean)
      _isSearchable = Value
    End Set
  End Property
End Class

#End Region

#Region " BackendPropertyCollection "

Public Class BackendPropertyCollection : Implements IBackendPropertyCollection

  Private _list As System.Collections.ArrayList

  Sub New()
    _list = New System.Collections.ArrayList
  End Sub

  Public Sub Add(ByVal prop As IBackendProperty) Implements IBackendPropertyCollection.Add
    _list.Add(prop)
  End Sub

  Public ReadOnly Property Count() As Integer Implements IBackendPropertyCollection.Count
    Get
      Return _list.Count
    End Get
  End Property

  Public Function GetEnumerator() As System.Collections.IEnumerator Implements IBackendPropertyCollection.GetEnumerator
    Return _list.GetEnumerator
  End Function

  Public ReadOnly Property Item(ByVal key As Object) As IBackendProperty Implements IBackendPropertyCollection.Item
    Get
      Return FindByNameOrIndex(key)
    End Get
  End Property

  Public Sub Remove(ByVal key As Object) Implements IBackendPropertyCollection.Remove
    Dim objProp As IBackendProperty
    objProp = FindByNameOrIndex(key)
    If objProp Is Nothing Then Exit Sub

    _list.Remove(objProp)
  End Sub

  Public Sub RemoveAll() Implements IBackendPropertyCollection.RemoveAll
    _list.Clear()
  End Sub

  Private Function FindByName(ByVal name As String) As IBackendProperty
    For Each item As IBackendProperty In _list
      If item.SymbolicName = name Then
        Return item
      End If
    Next
    Return Nothing
  End Function

  ''' <summary>
  ''' String keys return the first property whose SymbolicName matches; numeric keys are one-based,
  ''' e.g. with 4 properties, key 4 returns the last one and key 5 returns Nothing.
  ''' </summary>
  Private Function FindByNameOrIndex(ByVal Key As Object) As IBackendProperty
    Dim item As IBackendProperty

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
      ' For keys that passed the check above, converting Key directly gives the same number as
      ' converting the widened Long.
      KeyInt = CType(Key, Integer)
      KeyInt -= 1
      If KeyInt < 0 Or KeyInt >= _list.Count Then
        Debug.Assert(False, "Index out of range.")
        Return Nothing
      End If
      item = CType(_list.Item(KeyInt), IBackendProperty)

    Else
      ' Reached for keys such as Byte, Double or Nothing; the message comes from the project's
      ' resources.
      Throw New Exception(My.Resources.ExceptionUnexpectedType)

    End If

    Return item
  End Function
End Class

#End Region
