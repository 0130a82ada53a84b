' The synchronization agent that runs a pass over these classes is not in the repository: its start
' (examples/ACISync) and the tests reach the Friend classes and members it calls.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("ACISyncExample")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("047_GaltarixACIClient.Tests")>
