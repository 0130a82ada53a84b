' Builds a fixed list of macro entry names once, when the object is constructed, then answers
' indexing, count and enumeration from that list.
Imports System.Collections.Generic
Imports Galtarix.IValvoNia
Imports Galtarix.MacroInfo

Public Class VarNames
    Implements IVarNames

    Dim mCol As New List(Of System.String)

    Public Sub New()
        'List Maintenance 
        '=============================
        InitNames()
    End Sub

    Private Sub InitNames()
        Dim mi As New Galtarix.MacroInfo.MacroInfo
        ' Names keep the order in which the Values collection enumerates them, and duplicate names
        ' are kept rather than merged.
        For Each me1 As MacroEntry In mi.EntryCollection.Values
            mCol.Add(me1.Name)
        Next
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As String Implements Galtarix.IValvoNia.IVarNames.Item
        Get
            ' An index outside 0 to Count-1 makes the list throw ArgumentOutOfRangeException.
            Return mCol(index)
        End Get
    End Property


    Public ReadOnly Property Count As Integer Implements IVarNames.Count
        Get
            Return mCol.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IVarNames.GetEnumerator
        Return mCol.GetEnumerator
    End Function
End Class
