''' <summary>
''' How the connector's service context sends content to the repository's web services.
''' </summary>
Public Enum TransferMode
    BASE64 = 0
    MTOM = 1
    UCF = 2
End Enum
