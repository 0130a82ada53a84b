Imports Galtarix.ReleaseLib

Namespace Mockup
''' <summary>
''' Test double for IValuesNet whose Item takes a one-based index or a destination name.
''' </summary>
Public Class ValuesMock
  Implements IValuesNet
  Private _list As New List(Of IValueNet)

  Public Sub Add(ByVal sourceName As String, ByVal destination As String, ByVal value As String, ByVal sourceType As KfxLinkSourceType)
    _list.Add(New ValueMock(sourceName, destination, value, sourceType))
  End Sub

  Public ReadOnly Property Count() As Integer Implements IValuesNet.Count
    Get
      Return _list.Count
    End Get
  End Property

  Public Function GetEnumerator() As IEnumerator Implements IValuesNet.GetEnumerator
    Return CType(_list.GetEnumerator, IEnumerator)
  End Function

  ''' <summary>
  ''' Throws ArgumentException for an absent name or an out-of-range index; an unsupported key type
  ''' throws from FindByNameOrIndex instead.
  ''' </summary>
  Public ReadOnly Property Item(ByVal key As Object) As IValueNet
    Get
      ' Try and find the item by name or index based on which type key is.
      Dim thing As IValueNet = FindByNameOrIndex(key)
      If thing Is Nothing Then
        Throw New ArgumentException("Key not found in collection", "Key")
      End If

      Return thing
    End Get
  End Property

  Public Sub RemoveAll()
    _list.Clear()
  End Sub

  ' Find a specific item by key (property name)
  Private Function FindByName(ByVal name As String) As IValueNet
    For Each valueItem As IValueNet In _list
      ' Matches on Destination, not on source name; with duplicate destinations the first one
      ' added wins.
      If valueItem.Destination = name Then
        Return valueItem
      End If
    Next

    Return Nothing
  End Function

  ' Find a specific item by item name or index.
  Private Function FindByNameOrIndex(ByVal key As Object) As IValueNet
    ' Byte, Decimal and other types fall through to the generic Exception below.
    If TypeOf (key) Is String Then
      ' key is String
      Dim name As String = key
      Return FindByName(name)
    ElseIf TypeOf (key) Is Int32 _
    Or TypeOf (key) Is Int64 _
    Or TypeOf (key) Is Int16 _
    Or TypeOf (key) Is UInt64 _
    Or TypeOf (key) Is UInt32 _
    Or TypeOf (key) Is UInt16 Then
      ' key is integer type
      Dim nKey As Decimal = CType(key, Decimal)
      ' Values above Int32.MaxValue or below 1 cannot index the list, so they count as not found.
      If nKey > Int32.MaxValue Or nKey < 1 Then
        Return Nothing
      Else
        Dim keyi As Integer = CType(key, Integer)
        ' Adjust index to base-0 to work with list.
        keyi -= 1
        ' Key 0 becomes -1 and is rejected; key 3 reads _list.Item(2).
        If keyi < 0 Or keyi >= _list.Count Then
          Return Nothing
        Else
          Return CType(_list.Item(keyi), IValueNet)
        End If
      End If
    Else
      ' key is unknown type
      Throw New Exception("Unexpected type in FindByNameOrIndex")
    End If
  End Function
End Class
End Namespace
