''' <summary>
''' Declares one read-write Boolean flag telling whether something is checked.
''' </summary>
Friend Interface ICheck
    Property IsChecked() As Boolean
End Interface
