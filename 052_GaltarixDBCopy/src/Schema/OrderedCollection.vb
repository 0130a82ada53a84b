' Keeps values reachable both by string name and by insertion position. A Dictionary maps names to
' values, and a parallel List of names records the order of Add calls. Add and Remove update both
' stores so they stay in step. ItemByIndex resolves a position through the list and then the
' dictionary, while enumeration, Values and Keys come straight from the dictionary.
Option Compare Text
Option Explicit On
Namespace Schema
  Public Class OrderedCollection(Of t)
    Implements Generic.IEnumerable(Of t)

    Private m_oDictionary As Dictionary(Of String, t)
    Private m_oList As List(Of String)

    Public Sub New()
      MyBase.New()
      m_oDictionary = New Dictionary(Of String, t)
      m_oList = New List(Of String)
    End Sub

    Public ReadOnly Property Count() As Integer
      Get
        Return m_oDictionary.Count
      End Get
    End Property

    Public Sub Add(ByVal strName As String, ByVal obj As t)
      ' Dictionary.Add throws on a duplicate key before the list is touched, so a failed Add
      ' leaves both stores unchanged. Keys use the default ordinal comparer, so Option Compare
      ' Text does not make them case-insensitive.
      m_oDictionary.Add(strName, obj)
      m_oList.Add(strName)
    End Sub
    Public Sub Remove(ByVal strName As String)
      ' Removing a name that was never added is ignored by both List.Remove and Dictionary.Remove.
      m_oList.Remove(strName)
      m_oDictionary.Remove(strName)
    End Sub

    Default Public ReadOnly Property Item(ByVal strName As String) As t
      Get
        Return m_oDictionary.Item(strName)
      End Get
    End Property
    Public ReadOnly Property ItemByIndex(ByVal i As Integer) As t
      Get
        ' An index outside 0 to Count-1 throws from the list indexer.
        Return m_oDictionary.Item(m_oList(i))
      End Get
    End Property

    Public ReadOnly Property IndexOf(ByVal strName As String) As Integer
      Get
        ' Returns -1 when the name is not in the list.
        Return m_oList.IndexOf(strName)
      End Get
    End Property


    Public Function ContainsKey(ByVal strName As String) As Boolean
      Return m_oDictionary.ContainsKey(strName)
    End Function

    Public ReadOnly Property Values() As Dictionary(Of String, t).ValueCollection
      Get
        Return m_oDictionary.Values
      End Get

    End Property

    Public ReadOnly Property Keys() As Dictionary(Of String, t).KeyCollection
      Get
        Return m_oDictionary.Keys
      End Get
    End Property


    Public Function GetTypedEnumerator() As IEnumerator(Of t)
      Return m_oDictionary.Values.GetEnumerator
    End Function

    Private Function GetGenericEnumerator() As IEnumerator(Of t) Implements Generic.IEnumerable(Of t).GetEnumerator
      Return GetTypedEnumerator()
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
      Return GetTypedEnumerator()
    End Function


  End Class


End Namespace
