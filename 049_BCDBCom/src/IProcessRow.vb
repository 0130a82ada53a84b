' Exposes one process definition record to COM clients as a dual interface whose members are all
' get-only. It holds naming and version data, program and setup program strings with their CLP
' strings, and icon and splash files. It also holds integer ordering values and Boolean capability
' flags.
Imports System.Runtime.InteropServices

< _
 Guid("1C8DE7B4-0710-41A6-8A8D-236A772F1402"), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 ComVisible(True) _
 > _
Public Interface IProcessRow

    ReadOnly Property ProcessID() As Integer
    ReadOnly Property Name() As String
    ReadOnly Property VersionNumber() As Integer
    ReadOnly Property Description() As String
    ReadOnly Property FilterName() As String
    ReadOnly Property Program() As String
    ReadOnly Property CLP() As String
    ReadOnly Property SetupProgram() As String
    ReadOnly Property SetupCLP() As String
    ''' <summary>
    ''' Readonly spelled this way is the same keyword as ReadOnly, because Visual Basic ignores
    ''' case, so this member is get-only too.
    ''' </summary>
    Readonly Property ImageIndex() As Integer
    ReadOnly Property UniqueID() As String
    ReadOnly Property VersionString() As String
    ReadOnly Property IconFile() As String
    ''' <summary>
    ''' Before and After are plain integers and are not validated here.
    ''' </summary>
    ReadOnly Property Before() As Integer
    ReadOnly Property After() As Integer
    Readonly Property Custom() As Boolean
    Readonly Property Deleted() As Boolean
    ReadOnly Property SupportsNonImageFiles() As Boolean
    ''' <summary>
    ''' The workflow agent is named by a ProgID string, and the next flag tells whether to skip it
    ''' when it cannot be loaded.
    ''' </summary>
    ReadOnly Property WorkflowAgentProgID() As String
    ReadOnly Property WorkflowAgentSkipIfCantLoad() As Boolean
    ReadOnly Property SupportsTableFields() As Boolean
    ReadOnly Property SplashScreenFile() As String
    ReadOnly Property SuppressPanels() As Integer
    ReadOnly Property UsesExtRecogInfo() As Boolean
    ReadOnly Property AutoSignOut() As Boolean
    ReadOnly Property Managed() As Boolean
End Interface
