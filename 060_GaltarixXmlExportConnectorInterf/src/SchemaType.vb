''' <summary>
''' Picks the document's XML export schema mode; zero, the default, means XSD.
''' </summary>
Public Enum SchemaType
    XSD = 0
    DTD = 1
End Enum
