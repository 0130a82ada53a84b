Imports BCDBCom
Imports Galtarix.Collection

Public Class RightItemColl : Inherits System.Collections.Generic.List(Of RightItem)

    ''' <summary>
    ''' Adds one new RightItem per row, appending after any existing items. The list is not cleared
    ''' first.
    ''' </summary>
    Friend Sub CopyRightsRows(ByRef oRightsRows As IKfxCollection)
        Dim oRightsRow As RightsRow
        Dim oNewItem As New RightItem

        For Each oRightsRow In oRightsRows
            oNewItem = New RightItem
            oNewItem.CopyRightsRow(oRightsRow)
            Add(oNewItem)
        Next

    End Sub
End Class
