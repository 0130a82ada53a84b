''' <summary>
''' Dual COM interface for a field type. Its name and Numeric flag are read-only, while description,
''' dictionary, SQL type, precision, length, scale and the suggested-value matching flags are
''' writable. Suggested values are created and deleted by string, alongside the read-only
''' SuggestedValues collection.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True),
 System.Runtime.InteropServices.Guid("638D0003-A63C-11E1-B6C6-005056C00008"),
 System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)>
Public Interface IFieldType
   ReadOnly Property Name() As String
   Property Description() As String
   Property Dictionary() As String
   Property SqlType() As Int32
   ReadOnly Property Numeric() As Boolean
   Property NumericPrecision() As Int32
   Property Length() As Int32
   Property NumericScale() As Int32
   Property SuggestedValuesForceMatch() As Boolean
   Property SuggestedValuesForceMatchCaseSensitive() As Boolean
   ReadOnly Property SuggestedValues() As ISuggestedValues
   Sub CreateSuggestedValue(ByVal strValue As String)
   Sub DeleteSuggestedValue(ByVal strValue As String)

End Interface
