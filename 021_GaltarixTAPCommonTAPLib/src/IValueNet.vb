' Read-only, disposable view of one link value: source name and type, destination and value.
Imports Galtarix.ReleaseLib

Public Interface IValueNet
       Inherits IDisposable

       ReadOnly Property SourceName As String
       ReadOnly Property Destination As String
       ReadOnly Property Value As String
       ReadOnly Property SourceType As KfxLinkSourceType
   End Interface
