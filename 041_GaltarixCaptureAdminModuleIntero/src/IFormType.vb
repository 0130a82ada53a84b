''' <summary>
''' Dual COM interface for a form type. Its name, description, DPI pair and sample pages are
''' read-only, its fixed page count is writable, and sample pages are imported by name and deleted
''' ByRef.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True),
 System.Runtime.InteropServices.Guid("638D000F-A63C-11E1-B6C6-005056C00008"),
 System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)>
Public Interface IFormType

   ReadOnly Property Name() As String
   ReadOnly Property Description() As String
   ReadOnly Property SamplePages() As ISamplePages
   Property FixedPageCount() As Int32
   ReadOnly Property HorizontalDPI() As Int32
   ReadOnly Property VerticalDPI() As Int32
   Sub ImportSamplePage(ByVal strName As String)
   Sub DeleteSamplePage(ByRef oSamplePage As ISamplePage)

End Interface
