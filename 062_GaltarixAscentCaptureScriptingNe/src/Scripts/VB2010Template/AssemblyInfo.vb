Imports System.Reflection
Imports System.Runtime.InteropServices

<Assembly: AssemblyTitle("%SCRIPT_NAME%")>
<Assembly: AssemblyCopyright("Copyright %YEAR%")>
<Assembly: Guid("%ASSEMBLY_GUID%")>
<Assembly: AssemblyVersion("1.0.0.0")>
