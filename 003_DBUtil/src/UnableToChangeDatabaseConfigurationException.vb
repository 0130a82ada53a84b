' Exception whose parameterless constructor takes its message from the InProgressBatchesInSql
' resource, while the other two constructors pass their arguments straight to Exception.
Imports Galtarix.RENLETEC.Error

Friend Class UnableToChangeDatabaseConfigurationException
    Inherits Exception

    Public Sub New()
        MyBase.New(My.Resources.InProgressBatchesInSql)
    End Sub


    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub


    Public Sub New(ByVal message As String, ByVal innerException As Exception)
        MyBase.New(message, innerException)
    End Sub
End Class
