''' <summary>
''' Subclasses ProfileAttributeDestination without adding or overriding any members, so it behaves
''' exactly like its base.
''' </summary>
Public Class DocumentAttributeDestination
    Inherits ProfileAttributeDestination
   
End Class
