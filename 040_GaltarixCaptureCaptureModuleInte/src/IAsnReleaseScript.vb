Imports System.Runtime.InteropServices

''' <summary>
''' Dual COM interface, fixed by its GUID, that exposes a release script's name and script name, its
''' order number, and its custom properties with their count.
''' </summary>
<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DCA7-EB60-11E1-9374-005056C00008")> _
Public Interface IAsnReleaseScript
    ReadOnly Property Name() As String
    ReadOnly Property ReleaseScriptName() As String
    ReadOnly Property OrderNumber() As Integer
    ReadOnly Property CustomPropertyCount() As Integer
    ReadOnly Property CustomProperties() As ICustomProperties
End Interface
