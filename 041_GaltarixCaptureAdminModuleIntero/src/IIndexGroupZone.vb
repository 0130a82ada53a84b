''' <summary>
''' Dual COM interface for an index group zone. Its field name and member count are read-only. Its
''' rectangle, index field, validation and pick-best flags, minimum and maximum result set sizes and
''' concatenation character are writable, and its member zones are read-only.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True),
 System.Runtime.InteropServices.Guid("638D0021-A63C-11E1-B6C6-005056C00008"),
 System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)>
Public Interface IIndexGroupZone

   ReadOnly Property Field() As String
   ReadOnly Property Count() As Int32
   Property ZoneLeft() As Int32
   Property ZoneTop() As Int32
   Property ZoneWidth() As Int32
   Property ZoneHeight() As Int32
   Property IndexField() As IIndexField
   ReadOnly Property IndexGrpMemZones() As IIndexGrpMemZones
   Property ValidationDisplay() As Boolean
   Property MinimumResultSet() As Int32
   Property MaximumResultSet() As Int32
   Property PickBest() As Boolean
   Property ConcatenateCharacter() As String
   ''' <summary>
   ''' This takes the BatchClass class, not the IBatchClass interface, ByRef, and returns a Boolean.
   ''' </summary>
   Function ShowPropertiesDialog(ByRef oBatchClass As BatchClass) As Boolean

End Interface
