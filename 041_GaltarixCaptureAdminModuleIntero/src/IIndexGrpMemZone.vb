''' <summary>
''' Dual COM interface for a member zone of an index group. It has a read-only field name, a
''' writable rectangle, index field and recognition profile, and a dialog call taking a BatchClass
''' ByRef.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True),
 System.Runtime.InteropServices.Guid("638D0025-A63C-11E1-B6C6-005056C00008"),
 System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)>
Public Interface IIndexGrpMemZone

   ReadOnly Property Field() As String
   Property ZoneLeft() As Int32
   Property ZoneTop() As Int32
   Property ZoneWidth() As Int32
   Property ZoneHeight() As Int32
   Property IndexField() As IIndexField
   Property RecognitionProf() As IRecognitionProf
   Function ShowPropertiesDialog(ByRef oBatchClass As BatchClass) As Boolean

End Interface
