''' <summary>
''' Holds one Boolean checked flag in a private field and exposes it through the ICheck property.
''' </summary>
Friend Class Check
    Implements ICheck

    Private _IsChecked As Boolean
    Public Property IsChecked() As Boolean Implements ICheck.IsChecked
        Get
            Return _IsChecked
        End Get
        Set(value As Boolean)
            _IsChecked = value
        End Set
    End Property
End Class
