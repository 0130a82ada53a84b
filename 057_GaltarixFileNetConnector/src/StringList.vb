' Keeps strings in an untyped ArrayList behind IStringList and converts items back to String on
' read. Indexes are zero-based, and an out-of-range index throws ArgumentOutOfRangeException.
Imports System.Collections
Imports Galtarix.FileNet.ConnectorInterface

Public Class StringList
    Implements IStringList


    Public Sub New()
      _list = New ArrayList()
    End Sub

    Private _list As ArrayList

    Public Sub Add(ByVal item As String) Implements IStringList.Add
      _list.Add(item)
    End Sub

    Public Sub Clear() Implements IStringList.Clear
      _list.Clear()
    End Sub

    Public ReadOnly Property Count() As Integer Implements IStringList.Count
      Get
        Return _list.Count
      End Get
    End Property

    ''' <summary>
    ''' Items come out as Object, and adding or removing while enumerating makes the enumerator
    ''' throw.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator Implements IStringList.GetEnumerator
      Return _list.GetEnumerator
    End Function

    Default Public Property Item(ByVal index As Integer) As String Implements IStringList.Item
      Get
        Return CStr(_list(index))

      End Get
      Set(ByVal Value As String)
        _list(index) = Value
      End Set
    End Property

    Public Sub Remove(ByVal index As Integer) Implements IStringList.Remove
      _list.RemoveAt(index)
    End Sub

    ''' <summary>
    ''' Linear scan using VB string equality, which follows the project's Option Compare setting and
    ''' treats Nothing as equal to an empty string. So Contains(Nothing) returns True when an empty
    ''' string is stored.
    ''' </summary>
    Public Function Contains(ByVal item As String) As Boolean Implements IStringList.Contains
      For i As Integer = 0 To _list.Count - 1
        If item = CType(_list(i), String) Then
          Return True
        End If
      Next
      Return False

    End Function

  End Class
