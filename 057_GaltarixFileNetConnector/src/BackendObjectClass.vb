' Describes a backend object class by its kind and its symbolic and display names, and loads the
' class's property definitions from the Connector only when they are first asked for, then keeps
' the list for later reads. PropertyClasses and HasUnsupportedRequired share that one load, so
' whichever is read first fetches the list. NameId reads the cached list without loading it, so it
' expects one of those two to have been read first. A companion collection holds these classes in
' insertion order and finds them by symbolic name or by one-based position.
Imports Galtarix.FileNet.ConnectorInterface

#Region " BackendObjectClass "

''' <summary>
''' Exposed to COM; the names and kind stay fixed after construction, and only the property list is
''' filled in later.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BackendObjectClass : Implements IBackendObjectClass

  Private _displayName As String
  Private _symbolicName As String
  Private _hasUnsupportedRequired As Boolean
  Private _hasUnsupportedRequiredInit As Boolean
  ''' <summary>
  ''' Stays Nothing until the first read of PropertyClasses or HasUnsupportedRequired; Nothing is
  ''' what tells both getters that the load has not run yet.
  ''' </summary>
  Private _propertyClasses As List(Of IBackendPropertyClass)
  Private _connector As Connector
  Private _objectClassType As IBackendObjectClass.ObjectClassType

  Sub New(ByVal objectClassType As IBackendObjectClass.ObjectClassType, _
          ByVal displayName As String, _
          ByVal symbolicName As String, _
          ByVal connector As Connector)

    _objectClassType = objectClassType
    _displayName = displayName
    _symbolicName = symbolicName
    _connector = connector

  End Sub

  Public ReadOnly Property DisplayName() As String Implements IBackendObjectClass.DisplayName
    Get
      Return _displayName
    End Get
  End Property

  Public ReadOnly Property PropertyClasses() As List(Of IBackendPropertyClass) Implements IBackendObjectClass.PropertyClasses
    Get
      If _propertyClasses Is Nothing Then
        ' The flag field goes to the same call that builds the list, and nothing else in this
        ' class assigns it.
        _propertyClasses = _connector.GetPropertiesForClass(_symbolicName, _hasUnsupportedRequired)
      End If
      Return _propertyClasses
    End Get
  End Property

  Public ReadOnly Property SymbolicName() As String Implements IBackendObjectClass.SymbolicName
    Get
      Return _symbolicName
    End Get
  End Property

  Public ReadOnly Property HasUnsupportedRequired() As Boolean Implements IBackendObjectClass.HasUnsupportedRequired
    Get
      ' Triggers the same load as PropertyClasses, so the flag is never returned before the list
      ' has been requested.
      If _propertyClasses Is Nothing Then
        _propertyClasses = _connector.GetPropertiesForClass(_symbolicName, _hasUnsupportedRequired)
      End If
      Return _hasUnsupportedRequired
    End Get
  End Property

  Public ReadOnly Property NameId() As String Implements IBackendObjectClass.NameId
    Get
      ' Reads the field directly, without the lazy load; an empty list gives an empty string
      ' rather than an error.
      If _propertyClasses.Count > 0 Then
        Return _propertyClasses.Item(0).DisplayName
      Else
        Return String.Empty
      End If
    End Get
  End Property
End Class

#End Region

#Region " BackendObjectClassCollection "

''' <summary>
''' Add makes no duplicate check, so if two classes share a symbolic name, a lookup by name always
''' returns the one added first.
''' </summary>
Public Class BackendObjectClassCollection : Implements IBackendObjectClassCollection

  Private _list As System.Collections.ArrayList

  Sub New()
    _list = New System.Collections.ArrayList
  End Sub

  Public Sub Add(ByVal objectClass As IBackendObjectClass) Implements IBackendObjectClassCollection.Add
    _list.Add(objectClass)
  End Sub

  Public ReadOnly Property Count() As Integer Implements IBackendObjectClassCollection.Count
    Get
      Return _list.Count
    End Get
  End Property

  Public Function GetEnumerator() As System.Collections.IEnumerator Implements IBackendObjectClassCollection.GetEnumerator
    Return _list.GetEnumerator
  End Function

  Public ReadOnly Property Item(ByVal key As Object) As IBackendObjectClass Implements IBackendObjectClassCollection.Item
    Get
      Return FindByNameOrIndex(key)
    End Get
  End Property

  ''' <summary>
  ''' A key that matches nothing makes this a no-op rather than an error; a key of an unsupported
  ''' type still throws from the lookup.
  ''' </summary>
  Public Sub Remove(ByVal key As Object) Implements IBackendObjectClassCollection.Remove
    Dim objClass As IBackendObjectClass
    objClass = FindByNameOrIndex(key)
    If objClass Is Nothing Then Exit Sub

    _list.Remove(objClass)
  End Sub

  Public Sub RemoveAll() Implements IBackendObjectClassCollection.RemoveAll
    _list.Clear()
  End Sub

  Private Function FindByName(ByVal name As String) As IBackendObjectClass
    For Each item As IBackendObjectClass In _list
      If item.SymbolicName = name Then
        Return item
      End If
    Next
    Return Nothing
  End Function

  ''' <summary>
  ''' Strings are matched against SymbolicName; Integer, Long or Short keys are one-based positions,
  ''' so key 1 returns the first item and key 0 or Count + 1 returns Nothing. Any other type,
  ''' including a Nothing key, throws.
  ''' </summary>
  Private Function FindByNameOrIndex(ByVal Key As Object) As IBackendObjectClass
    Dim item As IBackendObjectClass
    If TypeOf (Key) Is String Then
      item = FindByName(CType(Key, String))

    ElseIf TypeOf (Key) Is Integer _
    Or TypeOf (Key) Is Long _
    Or TypeOf (Key) Is Short Then
      Dim keyLong As Long
      keyLong = CType(Key, Long)
      ' A Long above Integer.MaxValue cannot index the list. Debug.Assert stops only debug builds,
      ' so release callers just get Nothing.
      If keyLong > Integer.MaxValue Then
        Debug.Assert(False, "Key index is too large for an integer.")
        Return Nothing
      End If
      Dim keyInt As Integer
      keyInt = CType(keyLong, Integer)
      ' Shifts the one-based key to the list's zero-based index, e.g. key 3 reads _list.Item(2).
      keyInt -= 1
      If keyInt < 0 Or keyInt >= _list.Count Then
        Debug.Assert(False, "Index out of range.")
        Return Nothing
      End If
      item = CType(_list.Item(keyInt), IBackendObjectClass)

    Else
      Throw New Exception(My.Resources.ExceptionUnexpectedType)

    End If

    Return item
  End Function
End Class

#End Region
