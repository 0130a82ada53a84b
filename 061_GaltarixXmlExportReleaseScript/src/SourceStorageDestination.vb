''' <summary>
''' Pairs a link's source string with its deserialized StorageDestination so both can be read from
''' one object; the constructor and properties store the values with no checks.
''' TabDefaultStorage.LoadData uses it to choose the folder text.
''' </summary>
Public Class SourceStorageDestination
    Private _strSource As String = String.Empty
    Private _oStorageDestination As StorageDestination = Nothing

    Public Property Source() As String
        Get
            Return _strSource
        End Get
        Set(ByVal value As String)
            _strSource = value
        End Set
    End Property

    Public Property Destination() As StorageDestination
        Get
            Return _oStorageDestination
        End Get
        Set(ByVal value As StorageDestination)
            _oStorageDestination = value
        End Set
    End Property

    Public Sub New(ByVal strSource As String, ByVal oStorageDestination As StorageDestination)
        Me._strSource = strSource
        Me._oStorageDestination = oStorageDestination
    End Sub
End Class
