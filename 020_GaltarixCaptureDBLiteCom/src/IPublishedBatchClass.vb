' Declares the dual COM interface that exposes one published batch class through its read-write
' Name.
Imports System.Runtime.InteropServices

<InterfaceType(ComInterfaceType.InterfaceIsDual)> _
<Guid("6359ef99-6362-40af-8da4-64540cdc4f51")> _
<ComVisible(True)> _
Public Interface IPublishedBatchClass
   Property Name() As String
End Interface
