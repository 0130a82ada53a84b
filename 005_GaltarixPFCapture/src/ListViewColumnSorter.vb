Public Class ListViewColumnSorter
    Implements System.Collections.IComparer

    '// Specifies the column to be sorted
    Private ColumnToSort As Integer
    '// Specifies the order in which to sort (i.e. 'Ascending').
    Private OrderOfSort As System.Windows.Forms.SortOrder
    '// Case insensitive comparer object
    Private ObjectCompare As System.Collections.CaseInsensitiveComparer

    '// Class constructor.  Initializes various elements
    Public Sub New()
        '// Initialize the column to '0'
        ColumnToSort = 0

        '// Initialize the sort order to 'Ascending'
        OrderOfSort = System.Windows.Forms.SortOrder.Ascending

        '// Initialize the CaseInsensitiveComparer object
        ObjectCompare = New System.Collections.CaseInsensitiveComparer
    End Sub

    '// This method is inherited from the IComparer interface.  It compares the two objects passed using a case insensitive comparison.
    '// x : First object to be compared
    '// y : Second object to be compared
    '// The result of the comparison. "0" if equal, negative if 'x' is less than 'y' and positive if 'x' is greater than 'y'
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        ' Items compare by sub-item text only, so numbers sort as text: "10" comes before "9". A
        ' column index past an item's sub-items throws. Case-insensitivity follows the culture
        ' current when the sorter was created.
        Dim compareResult As Integer
        Dim listviewX As System.Windows.Forms.ListViewItem
        Dim listviewY As System.Windows.Forms.ListViewItem

        '// Cast the objects to be compared to ListViewItem objects
        listviewX = CType(x, System.Windows.Forms.ListViewItem)
        ' Both arguments must be ListViewItems, or the cast throws.
        listviewY = CType(y, System.Windows.Forms.ListViewItem)

        '// Compare the two items
        compareResult = ObjectCompare.Compare(listviewX.SubItems(ColumnToSort).Text, listviewY.SubItems(ColumnToSort).Text)

        '// Calculate correct return value based on object comparison
        If OrderOfSort = Windows.Forms.SortOrder.Ascending Then
            '// Ascending sort is selected, return normal result of compare operation
            Return compareResult
        ElseIf OrderOfSort = Windows.Forms.SortOrder.Descending Then
            '// Descending sort is selected, return negative result of compare operation
            Return (-compareResult)
        Else
            '// Return '0' to indicate they are equal
            Return 0
        End If
    End Function

    '// Gets or sets the number of the column to which to apply the sorting operation (Defaults to '0').
    Public Property SortColumn() As Integer
        Get
            Return ColumnToSort
        End Get
        Set(ByVal Value As Integer)
            ' Changing the column or order does not re-sort; the ListView must be sorted again.
            ColumnToSort = Value
        End Set
    End Property
    '// Gets or sets the order of sorting to apply (for example, 'Ascending' or 'Descending')
    Public Property Order() As System.Windows.Forms.SortOrder
        Get
            ' With SortOrder.None every pair compares equal, so the resulting order is not
            ' defined.
            Return OrderOfSort
        End Get
        Set(ByVal Value As System.Windows.Forms.SortOrder)
            OrderOfSort = Value
        End Set
    End Property
End Class
