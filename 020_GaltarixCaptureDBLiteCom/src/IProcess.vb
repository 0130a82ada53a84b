' Declares the read-only dual COM view of one process definition: its ID, name, version,
' description, filter name, runtime and setup programs with their command-line parameters, image
' index and unique ID.
Imports System.Runtime.InteropServices

<InterfaceType(ComInterfaceType.InterfaceIsDual)> _
<Guid("6b942ea5-5d79-48ca-bb93-232c5853994d")> _
<ComVisible(True)> _
Public Interface IProcess
   ReadOnly Property ProcessID() As Integer
   ReadOnly Property Name() As String
   ReadOnly Property VersionNumber() As Integer
   ReadOnly Property Description() As String
   ReadOnly Property FilterName() As String
   ReadOnly Property Program() As String
   ReadOnly Property CommandLineParameters() As String
   ReadOnly Property SetupCommandLineParameters() As String
   ReadOnly Property SetupProgram() As String
   ReadOnly Property ImageIndex() As Integer
   ReadOnly Property UniqueID() As String
End Interface
