''' <summary>
''' Holds the identifying details of one batch, such as its IDs, name, definition, rescan location,
''' creating site and whether it was recalled.
''' </summary>
Friend Structure BatchInfo
    Public BatchID As Integer
    Public BatchGuid As String
    Public BatchName As String
    Public BatchDefID As Integer
    Public RescanLocation As Short
    Public CreationSiteGUID As String
    Public CreationSiteName As String
    Public Recalled As Boolean

End Structure
